' Shows a caller-supplied list of column headings as an empty, read-only grid, so the caller can
' preview how those columns will look. The constructor stores the process name and a copy of the
' headings. On Load, InitForm passes the form and local buffers to ClassCommon.All_load, reads the
' "GridPreview" config record with fallback defaults, and looks for a saved column width in
' Ini_Other before building the grid. Two buttons widen or narrow every column in steps of 10
' within 20–300. Closing hands the title and current width back through ClassCommon.All_UNload.
Imports DevClassLib

Public Class GridPreview
    Private Flg_Shown As Boolean = False
    Private R_scale As String = "100"
    ''' <summary>
    ''' Multiplier applied to the configured font size when the grid font is built; InitForm resets
    ''' it to 1.
    ''' </summary>
    Private Grid_Scale As Single = 1.0!

    Private GridPreviewConfig As ClassConfig.TYPE_Config
    Private PreviewColWidth As Integer
    Private PreviewHeadColor As String
    Private Grid_RowHeight As Integer
    Private Grid_FontName As String
    Private Grid_FontSize As Decimal
    Private Form_MinHeight As Integer
    Private Form_MinWidth As Integer
    Private R_Proc As String = ""
    Private R_ColList() As String
    Private R_DisplayOptionMode As String = ""
    Private R_DisplayOptionData As String = ""
    Private Ini_Other As String = ""
    ''' <summary>
    ''' Width given to every grid column: set by Load_IniSetting, changed by ColWidthChange, and
    ''' passed out again in Local_Unload.
    ''' </summary>
    Private INI_ColWidth As Integer = 0

    ''' <summary>
    ''' The heading array is cloned, so later changes to the caller's array do not alter the
    ''' headings shown here.
    ''' </summary>
    Public Sub New(ByVal proc As String, ByVal colList() As String, Optional ByVal optMode As String = "", Optional ByVal optData As String = "")
        InitializeComponent()

        R_Proc = proc
        R_ColList = CType(colList.Clone(), String())
        R_DisplayOptionMode = optMode
        R_DisplayOptionData = optData
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call InitForm()
    End Sub


    ''' <summary>
    ''' Order matters: the config must be read before MinimumSize is set and before Load_IniSetting,
    ''' because both use values it fills in; Load_IniSetting must run before GridMain_Init, because
    ''' the columns take INI_ColWidth. The form stays hidden while this runs.
    ''' </summary>
    Private Sub InitForm()
        Cursor.Current = Cursors.WaitCursor
        Visible = False

        '共通部品クラスの生成
        Dim CC As New ClassCommon()
        Dim wp As String = ""
        Dim WT As String = ""
        Dim Ini_Panel As String = ""
        Dim R_Tanto As String = ""
        Dim Ini_Combo01 As Integer = 0
        Dim Ini_Combo02 As Integer = 0
        Dim Ini_Combo03 As Integer = 0
        Dim Ini_JobMcidx As Integer = 0
        Dim Ini_JinjiMcidx As Integer = 0
        Dim Ini_Combo06 As Integer = 0

        Call CC.All_load(Me, Nothing, wp, Ini_Panel, WT, R_Tanto, Ini_Combo01, Ini_Combo02, Ini_Combo03, Ini_JobMcidx, Ini_JinjiMcidx, Ini_Combo06, Ini_Other)

        ' Only when both coordinates are -1 is the form moved to (2, 2); any other position is
        ' kept.
        If Me.Top = -1 And Me.Left = -1 Then
            Me.Top = 2
            Me.Left = 2
        End If

        Grid_Scale = 1.0
        WT = R_Proc
        ' An empty process name or "部署直設定" gets the fixed title, and anything else is shown in
        ' parentheses; the form caption copies it, and Local_Unload passes that caption on.
        Select Case WT
            Case "部署直設定", ""
                LblTitle.Text = "部署表示順プレビュー"
            Case Else
                LblTitle.Text = "プレビュー（" & R_Proc & "）"
        End Select
        Me.Text = LblTitle.Text

        Select_Config_GridPreview()

        Me.MinimumSize = New System.Drawing.Size(Form_MinWidth, Form_MinHeight)
        Call Load_IniSetting()
        Call GridMain_Init() '初期化処理

        Me.Visible = True
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Ini_Other is searched for a ColWidth entry. The value is used only when it is numeric,
    ''' passes the positive check and is at most 300; otherwise the configured PreviewColWidth
    ''' applies. For example, "ColWidth|180" gives 180, while a missing key or "400" falls back.
    ''' </summary>
    Public Sub Load_IniSetting()
        Dim INI_Proc As String

        INI_Proc = GetSplitData("ColWidth", Ini_Other, "|")
        If (IsNumeric(INI_Proc) AndAlso Val(CDbl(INI_Proc) > 0) <> 0) AndAlso Val(INI_Proc) <= 300 Then
            INI_ColWidth = CInt(INI_Proc)
        Else
            INI_ColWidth = PreviewColWidth
        End If
    End Sub


    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Flg_Shown = True
    End Sub


    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Call Local_Unload()
    End Sub

    ''' <summary>
    ''' Runs from FormClosed. A Left between -100 and 0 (exclusive) is pulled back to 0; positions
    ''' at -100 or further left are kept. The width goes out as "ColWidth|n", the same key|value
    ''' form that Load_IniSetting parses.
    ''' </summary>
    Public Sub Local_Unload()
        Dim CC As New ClassCommon()
        Dim WP_x1 As String = "100|" & Me.Text
        Dim WP_x2 As String = "ColWidth|" & INI_ColWidth

        If Me.Left < 0 And Me.Left > -100 Then
            Me.Left = 0
        End If
        CC.All_UNload(Me, WP_x1, "", "", 0, 0, 0, 0, 0, 0, WP_x2)
    End Sub


    Private Sub GridMain_ReDisp()
        Call GridMain_Disp()

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch with one column per heading and no rows. Because the width
    ''' comes from INI_ColWidth, a rebuild from the menu keeps any width set with the buttons.
    ''' ColorTranslator.FromHtml accepts names such as "Lime" as well as "#RRGGBB".
    ''' </summary>
    Private Sub GridMain_Init()

        With GridMain
            .AllowUserToDeleteRows = False
            .Columns.Clear()
            .Rows.Clear()
            ' 行見出し折り返し表示
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .RowHeadersWidth = 52
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.ColorTranslator.FromHtml(PreviewHeadColor)
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            ' The font size is the config size times Grid_Scale; for example, 12 × 1.0 gives 12
            ' pt.
            .Font = New Font(Grid_FontName, CSng(Grid_FontSize) * Grid_Scale)

            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .ReadOnly = True
            .RowHeadersVisible = False
            .RowCount = 0
            'データ表示
            .ColumnCount = R_ColList.Length
            For i As Integer = 0 To .ColumnCount - 1
                Dim c As DataGridViewColumn = .Columns(i)
                c.HeaderText = R_ColList(i)
                c.Width = INI_ColWidth
                c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next
        End With
        StatusMessage.Text = R_ColList.Length & " 列"
    End Sub

    Private Sub GridMain_Disp(Optional ByVal mode As String = "")
    End Sub
    Private Sub GridMain_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridMain.ColumnHeaderMouseClick
    End Sub
    ''' <summary>
    ''' A right-click on the header row (RowIndex -1) opens the menu with its single "再表示" item.
    ''' </summary>
    Private Sub GridMain_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridMain.CellMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If e.RowIndex < 0 Then   'ヘッダー
                MenuMain.Items.Clear()
                MenuMain.Items.Add("再表示")
                MenuMain.Show(Cursor.Position)
            End If
        End If
    End Sub
    Private Sub GridMain_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GridMain.MouseClick
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A hit type of None means the click landed on empty grid background, outside any cell
            ' or header.
            Select Case dgv.HitTest(e.X, e.Y).Type
                Case DataGridViewHitTestType.None
                    'テーブル化されていないデータグリッドビューの背景の上をクリックした時に実行
                    MenuMain.Items.Clear()
                    MenuMain.Items.Add("再表示")
                    MenuMain.Show(Cursor.Position)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' The menu is hidden first; "再表示" then rebuilds the columns through GridMain_Init.
    ''' </summary>
    Private Sub MenuMain_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuMain.ItemClicked
        Call MenuMain.Hide()

        Dim itemName As String = e.ClickedItem.Text
        Select Case itemName
            Case "再表示"
                Call GridMain_Init() 'データ再表示
        End Select
    End Sub

    ''' <summary>
    ''' Returns "" for Nothing, and also when ToString throws.
    ''' </summary>
    Private Function StrNVL(ByVal src As Object) As String
        Dim ret As String
        Try
            If src Is Nothing Then
                ret = ""
            Else
                ret = src.ToString()
            End If
        Catch ex As Exception
            ret = ""
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Loads the config record named "GridPreview", or clears the structure when the lookup returns
    ''' "NG". Each field that is blank, non-numeric or not positive after conversion gets a default
    ''' (row height 30, font Meiryo UI, size 12, min height 200, min width 600, column width 150,
    ''' header color Lime). For example, a column width of "abc" becomes 150.
    ''' </summary>
    Private Sub Select_Config_GridPreview()
        Dim CFG As New ClassConfig()
        Dim Configname As String = "GridPreview"

        CFG.KeyD_Config.M90_configname = Configname
        If CFG.ConfigSelect(CStr(14), CFG.KeyD_Config, "") = "NG" Then
            Call CFG.ConfigClear(GridPreviewConfig)
        Else
            GridPreviewConfig = CFG.Get_Back_Config()
        End If

        With GridPreviewConfig
            ' Defaults are written back into the structure, so the later CInt or CSng reads see a
            ' valid number; "0.4" passes IsNumeric but converts to 0 and is replaced.
            If Not IsNumeric(.M90_yobi2) OrElse CInt(.M90_yobi2) <= 0 Then .M90_yobi2 = "30"
            Grid_RowHeight = CInt(.M90_yobi2)
            If .M90_yobi3.Trim() = "" Then .M90_yobi3 = "Meiryo UI"
            Grid_FontName = .M90_yobi3.Trim()
            If Not IsNumeric(.M90_yobi4) OrElse CSng(.M90_yobi4) <= 0 Then .M90_yobi4 = "12"
            Grid_FontSize = CDec(CSng(.M90_yobi4))
            If Not IsNumeric(.M90_yobi5) OrElse CInt(.M90_yobi5) <= 0 Then .M90_yobi5 = "200"
            Form_MinHeight = CInt(.M90_yobi5)
            If Not IsNumeric(.M90_yobi6) OrElse CInt(.M90_yobi6) <= 0 Then .M90_yobi6 = "600"
            Form_MinWidth = CInt(.M90_yobi6)
            If Not IsNumeric(.M90_yobi13) OrElse CInt(.M90_yobi13) <= 0 Then .M90_yobi13 = "150"
            PreviewColWidth = CInt(.M90_yobi13)
            If .M90_yobi14.Trim() = "" Then .M90_yobi14 = "Lime"
            PreviewHeadColor = .M90_yobi14.Trim()
        End With 'GridPreviewConfig

        CFG = Nothing
    End Sub
    ''' <summary>
    ''' Treats the text as alternating key|value pairs split on the first character of the
    ''' delimiter, compares keys case-insensitively and returns the first match. For example,
    ''' "A|1|ColWidth|180" with "colwidth" gives "180"; an unpaired trailing element is ignored, and
    ''' an empty source yields "".
    ''' </summary>
    Private Function GetSplitData(ByVal targetKey As String, ByVal srcString As String, Optional ByVal delimiter As String = "|") As String
        Dim ret As String = ""
        Dim spData() As String = srcString.Split(CChar(delimiter))
        Dim dataCnt As Integer = spData.Length \ 2
        If (dataCnt > 0) Then
            For i As Integer = 0 To dataCnt - 1
                If spData(i * 2).ToLower() = targetKey.ToLower() Then
                    ret = spData(i * 2 + 1)
                    Exit For
                End If
            Next
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Returns the element at that position, or "" when the index is past the end or the split
    ''' throws.
    ''' </summary>
    Private Function GetSplitData(ByVal targetIndex As Integer, ByVal srcString As String, Optional ByVal delimiter As String = "|") As String
        Dim ret As String = ""
        Try
            Dim spData() As String = srcString.Split(CChar(delimiter))
            If (targetIndex < spData.Length) Then ret = spData(targetIndex)
        Catch ex As Exception
        End Try
        Return ret
    End Function

    Private Sub GridMain_SetBackColor()
    End Sub

    Private Sub GridMain_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridMain.Sorted
    End Sub

    Private Sub GridMain_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles GridMain.RowPostPaint
    End Sub

    Private Sub BtnWidth1_Click(sender As Object, e As EventArgs) Handles BtnWidth1.Click
        Call ColWidthChange(-10)
    End Sub

    Private Sub BtnWidth2_Click(sender As Object, e As EventArgs) Handles BtnWidth2.Click
        Call ColWidthChange(10)
    End Sub
    ''' <summary>
    ''' The step is applied only when the new width stays within 20–300; otherwise nothing changes.
    ''' For example, 25 - 10 = 15 is rejected and the width stays 25. Layout is suspended so all
    ''' columns resize in one pass.
    ''' </summary>
    Private Sub ColWidthChange(v As Integer)
        Dim nextW As Integer
        With GridMain
            .SuspendLayout()
            nextW = INI_ColWidth + v
            If nextW >= 20 AndAlso nextW <= 300 Then
                For ci As Integer = 0 To .ColumnCount - 1
                    .Columns(ci).Width = nextW
                Next
                INI_ColWidth = nextW
            End If
            .ResumeLayout()
        End With
    End Sub

End Class
