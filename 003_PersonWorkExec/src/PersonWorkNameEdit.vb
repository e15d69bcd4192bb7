' Edits the master records of one name division in a DataGridView; the caller's process name picks
' the division, the column layout and the window title. Records are read into NameRec, and each
' grid row keeps its record index in a trailing hidden column. Cell edits, pastes, deletes, colour
' choices and the default sort numbers are each written back through Save_ChangeRec, a
' parameterised UPDATE that then reloads the cached record. In 部署直 mode the packed fields
' (shortname2, shortname3, yobi1-5) are split into separate columns for display and joined again
' on save; other modes show the raw fields. Select_Config must run before GridMain_Redisp because
' it supplies the row height, font and colours the grid uses, and column widths, fonts and row
' heights scale with the grid's width.
Imports DevClassLib

Public Class PersonWorkNameEdit
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="proc">呼び出し元処理名</param>
    ''' <param name="userCode">ユーザコード</param>
    ''' <param name="optMode">表示オプションモード</param>
    ''' <param name="optData">表示オプションデータ</param>
    ''' <remarks></remarks>
    Public Sub New(proc As String, userCode As String, Optional optMode As String = "", Optional optData As String = "")
        MyBase.New()
        InitializeComponent()
        R_Proc = proc
        R_UserCode = userCode
        ' An empty user code falls back to the Windows login name, so updateid in every UPDATE
        ' this form issues always has a value.
        If R_UserCode = "" Then R_UserCode = Environment.UserName
        R_DisplayOptionMode = optMode
        R_DisplayOptionData = optData
    End Sub

    ''' <summary>
    ''' ドメイン定義
    ''' </summary>
    ''' <remarks></remarks>
    Private HiKg As String
    Private HiKan As String
    ''' <summary>
    ''' Opened by ClassDB.DB_Connect and closed in a Finally block around each write;
    ''' Execute_ParamSql uses it, so it must only be called between those two calls.
    ''' </summary>
    Private Cnn As ADODB.Connection

    ''' <summary>
    ''' Set once the form is first shown; until then resize handling and CmbField's IME switching do
    ''' nothing, so setup work in InitForm does not trigger them.
    ''' </summary>
    Private Flg_Shown As Boolean = False         '初期表示済
    Private R_scale As String = "100"
    ''' <summary>
    ''' Ratio of the grid's current width to its designer width; column widths, row heights, row
    ''' header width and font size are all multiplied by it.
    ''' </summary>
    Private Grid_Scale As Single = 1.0
    Private Grid_OrgWidth As Integer
    ''' <summary>
    ''' 1 after the window was maximized, 2 after it was minimized, 0 otherwise; Me_SizeChanged uses
    ''' it to rescale once when a maximized window is restored.
    ''' </summary>
    Private LastWindowsState As Integer = 0

    ''' <summary>
    ''' Window size captured before ClassCommon.All_load runs; the 標準サイズ menu item restores the form
    ''' to this size.
    ''' </summary>
    Private Form_OrgWidth As Integer
    Private Form_OrgHeight As Integer

    Private PersonWorkNameEditConfig As ClassConfig.TYPE_Config
    Private PersonWorkDisp1D_Config As ClassConfig.TYPE_Config
    Private EditPassword As String = ""
    Private Authenticated As Boolean = False
    Private Color_Search As Color
    Private Color_Back1 As Color
    Private Color_Back2 As Color
    Private Color_ReadOnly As Color
    Private MaskStatus As String = ""

    ''' <summary>
    ''' Offset of the hidden record-index column after the body columns, so its index is BodyCols +
    ''' 0 (14 in 部署直 mode, 9 otherwise).
    ''' </summary>
    Private Const COL_RecIdx As Integer = 0
    Private TargetDivision As String
    Private Enum ECol
        NameCode = 0
        NameName = 1
        ShortName1 = 2
        ShortName2 = 3
        ShortName3 = 4
        LinkDivision1 = 5
        LinkDivision2 = 6
        NameDivision = 7
        Line = 8
    End Enum
    ''' <summary>
    ''' Number of visible-layout columns for the current mode; the grid gets BodyCols + 1 columns,
    ''' the extra one holding the record index.
    ''' </summary>
    Private BodyCols As Integer
    ''' <summary>
    ''' Base widths at scale 1.0 for the nine ECol columns; ColWidth01 below has fifteen entries,
    ''' one for each ECol01 member including RecIdx.
    ''' </summary>
    Private ColWidth() As Integer = {100, 180, 160, 150, 140, 100, 100, 100, 100}
    Private ColWidth01() As Integer = {90, 245, 140, 85, 85, 60, 60, 120, 120, 58, 58, 58, 58, 58, 10}
    Private Enum ECol01
        Code = 0
        Name = 1
        ShortName = 2
        WorkName1 = 3
        WorkName2 = 4
        DispColNo1 = 5
        DispColNo2 = 6
        BackColor = 7
        ForeColor = 8
        Sort1 = 9
        Sort2 = 10
        Sort3 = 11
        Sort4 = 12
        Sort5 = 13
        RecIdx = 14
    End Enum
    ''' <summary>
    ''' Records of TargetDivision as read by NameRec_Read; only the first NameRec_Cnt entries are
    ''' valid, and Reload_ChangeRec replaces single entries after a save.
    ''' </summary>
    Private NameRec() As ClassName.TYPE_Name
    Private NameRec_Cnt As Integer
    ''' <summary>
    ''' The cached record of the row being saved, whose namecode and namedivision form the WHERE
    ''' clause of the UPDATE.
    ''' </summary>
    Private Data_NameRec As ClassName.TYPE_Name

    ''' <summary>
    ''' Working area of the primary screen at construction time; InitForm shrinks the window to fit
    ''' inside it.
    ''' </summary>
    Private SagyouHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Private SagyouWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
    Private Grid_RowHeight As Integer
    Private Grid_FontName As String
    Private Grid_FontSize As Decimal
    Private Form_MinHeight As Integer
    Private Form_MinWidth As Integer
    ''' <summary>ユーザーコード現在</summary>
    Private R_UserCode As String
    ''' <summary>呼び出し元処理名</summary>
    Private R_Proc As String = ""
    ''' <summary>表示オプションモード</summary>
    Private R_DisplayOptionMode As String = ""
    ''' <summary>表示オプションデータ</summary>
    Private R_DisplayOptionData As String = ""

    ''' <summary>
    ''' 読込時処理
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitForm()
    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    Private Sub InitForm()
        ' Loads the saved window position and size, picks the division from R_Proc, reads the
        ' configuration, fills the grid and only then shows the form; with no records it closes
        ' instead.
        Cursor.Current = Cursors.WaitCursor

        LblRepShow.Enabled = False
        BtnReplace.Enabled = False
        ' Kept hidden while layout and data load so the user does not see the grid being rebuilt;
        ' it is made visible again only when records were found.
        Me.Visible = False

        'ドメイン変数を初期化
        Grid_OrgWidth = GridMain.Width
        Form_OrgWidth = Me.Width
        Form_OrgHeight = Me.Height
        '　＜　共通処理の読込み＞
        Dim psTitle As String = ""
        ' 部署直 and ヘルプ get fixed titles and divisions, and ヘルプ also hides the 待機 colour button; any
        ' other process name is used as the title with division K00.
        Select Case R_Proc
            Case "部署直"
                Text = "部署直設定"
                TargetDivision = "K06"
            Case "ヘルプ"
                Text = "ヘルプマスタ編集"
                TargetDivision = "K08"
                BtnTaikiColor.Hide()
            Case Else
                Text = R_Proc
                TargetDivision = "K00"
        End Select
        LblTitle.Text = Text

        Dim Cls As New ClassCommon()
        psTitle = ""
        Cls.All_load(Me, CType(Nothing, TextBox), "", psTitle, "", "", 0, 0, 0, 0, 0, 0, "")
        ' When All_load leaves the position at -1,-1 the window is placed near the top-left corner
        ' at 2,2.
        If Top = -1 And Left = -1 Then
            Top = 2 : Left = 2
        End If
        ' A stored size larger than the screen's working area is cut down to it, so for example a
        ' saved width of 2000 on a 1920-wide working area becomes 1920.
        If Width > SagyouWidth Then Width = SagyouWidth
        If Height > SagyouHeight Then Height = SagyouHeight

        ' All_load may have changed the grid's size, so the scale is taken from the grid's width
        ' now against the designer width; a grid grown from 800 to 1200 pixels gives 1.5.
        Grid_Scale = GridMain.Width / Grid_OrgWidth
        PnlReplace.Visible = False

        ' Must precede the font and grid setup below, because it sets Grid_FontName,
        ' Grid_FontSize, Grid_RowHeight, the minimum size and the row colours they use.
        Select_Config()
        MinimumSize = New Size(Form_MinWidth, Form_MinHeight)
        TxtBefore.Font = New Font(Grid_FontName, TxtBefore.Font.Size)
        TxtAfter.Font = New Font(Grid_FontName, TxtAfter.Font.Size)

        GridMain_Redisp()
        ' No records means nothing to edit, so the form reports the missing data and closes before
        ' ever becoming visible.
        If NameRec_Cnt <= 0 Then
            MessageBox.Show("設定項目データがありません。Nameマスタを確認してください。処理を終了します。", "設定読込", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Return
        End If

        Me.Visible = True
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' 初期表示時処理
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Flg_Shown = True
        ' Runs after the form is on screen because it may select cells and ask the user a question
        ' about filling empty sort numbers.
        InitSortNumberCell()
    End Sub

    ''' <summary>
    ''' 終了前処理
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Asks only when e.Cancel is already True as the event arrives; Yes lets the close
        ' proceed, No keeps the form open.
        If e.Cancel Then
            If MessageBox.Show("入力中のレコードの修正を破棄して終了しますか？", "終了確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 終了時処理
    ''' </summary>
    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Saves the window state through Local_Unload, then clears the shared reference held in
        ' MainProc so a new instance can be created later.
        Local_Unload()
        MainProc.cPersonWorkNameEdit = Nothing

    End Sub

    Private Sub Me_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' ResizeEnd fires after the user drags the border; maximize and restore are handled by
        ' Me_SizeChanged instead.
        If Flg_Shown Then Form_Resize()
    End Sub
    Private Sub Form_Resize()
        Dim new_scale As Single

        ' Rescales only when the grid width ratio actually changed, so a move without a size
        ' change does no work.
        new_scale = GridMain.Width / Grid_OrgWidth
        If new_scale <> Grid_Scale Then
            Grid_Scale = new_scale
            GridMain_ScaleChange()

        End If

    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Maximizing rescales at once; restoring from maximized rescales once more, because
        ' neither change raises ResizeEnd.
        If WindowState = FormWindowState.Maximized Then
            LastWindowsState = 1
            Form_Resize()
        ElseIf WindowState = FormWindowState.Minimized Then
            LastWindowsState = 2
        Else
            If LastWindowsState = 1 Then
                Form_Resize()
            End If
            LastWindowsState = 0
        End If
    End Sub
    Private Sub GridMain_ScaleChange()
        Try
            ' Hiding the grid while every column, the font and each row change avoids repainting
            ' after each step; any exception is swallowed and the Finally block always shows the
            ' grid again.
            GridMain.Visible = False

            '列幅変更 
            For i As Integer = 0 To GridMain.ColumnCount - 1
                ' ColWidth01 is used in the 部署直 layout and ColWidth otherwise. The hidden index
                ' column has no ColWidth entry, so its width is left as it is.
                If R_Proc = "部署直" Then
                    GridMain.Columns(i).Width = ColWidth01(i) * Grid_Scale
                ElseIf i < ColWidth.Length Then
                    GridMain.Columns(i).Width = ColWidth(i) * Grid_Scale
                End If
            Next i

            ' The row header width follows the scale from its base of 40, so a scale of 2 gives
            ' 80.
            GridMain.RowHeadersWidth = 40.0F * Grid_Scale

            GridMain.Font = New Font(Grid_FontName, Grid_FontSize * Grid_Scale)
            '行高さ変更
            For ix As Integer = 0 To GridMain.RowCount - 1
                ' Each row is resized to the configured height times the scale, for example 21 * 2
                ' = 42 at scale 2.
                GridMain.Rows(ix).Height = Grid_RowHeight * Grid_Scale
            Next

        Catch ex As Exception
        Finally
            GridMain.Visible = True
        End Try
    End Sub
    ''' <summary>
    ''' Form_Unloadイベントの処理
    ''' </summary>
    Public Sub Local_Unload()

        Dim Cls As New ClassCommon()
        ' The title passed to All_UNload is prefixed with Auto|, and the grid scale is passed as a
        ' GridScale|value pair, for example GridScale|1.5.
        Dim psTitle As String = "Auto|" & Text

        Dim scal As String = ""
        scal = "GridScale" & "|" & Grid_Scale
        ' A window slightly off the left edge, say at -30, is pulled back to 0 before its position
        ' is stored; positions at -100 or less are stored as they are.
        If Left < 0 AndAlso Left > -100 Then Left = 0

        Cls.All_UNload(Me, psTitle, "", "", 0, 0, 0, 0, 0, 0, scal)

    End Sub

    ''' <summary>
    ''' 表示
    ''' </summary>
    Private Sub GridMain_Redisp()

        ' Order matters: the records must be read before the grid columns are built, and the
        ' columns must exist before GridMain_Disp writes the values.
        NameRec_Read()
        GridMain_Init()
        GridMain_Disp()

    End Sub

    ''' <summary>
    ''' NameRec読込
    ''' </summary>
    Public Sub NameRec_Read()
        ' Reads all records of TargetDivision into NameRec; the count is reset first, so when the
        ' select does not return OK the grid ends up with zero rows.
        NameRec_Cnt = 0

        Dim WK_Name As New ClassName

        Dim KeyLength As Integer
        Select Case R_Proc
            Case "部署直", "ヘルプ"
                WK_Name.KeyD_Name.M09_namedivision = TargetDivision
                KeyLength = 12
            Case Else
                WK_Name.KeyD_Name.M09_namedivision = TargetDivision
                KeyLength = 12
        End Select

        ' Both branches above set the same division key and key length 12; the key length is
        ' passed on to ClassName.NameSelect unchanged.
        Dim ret As String = WK_Name.NameSelect(KeyLength)
        If ret = "OK" Then
            NameRec_Cnt = WK_Name.GetRecordCount
            ' The array is sized to the exact count, so an OK result with 3 records gives
            ' NameRec(0) to NameRec(2).
            ReDim NameRec(NameRec_Cnt - 1)
            For i As Integer = 0 To NameRec_Cnt - 1
                NameRec(i) = WK_Name.Get_Back_Name(i)
            Next
        End If

        ' Shows the record count in the status bar, for example 25件.
        StatusMessage.Text = CStr(NameRec_Cnt) & "件"
    End Sub

    ''' <summary>
    ''' GridMain初期処理
    ''' </summary>
    Private Sub GridMain_Init()
        With GridMain
            .AllowUserToDeleteRows = False  '行削除禁止
            ' Clearing columns and rows makes the method safe to call again from the 再表示 menu
            ' item, since each call rebuilds the layout from nothing.
            .Columns.Clear()        '列クリア
            .Rows.Clear()           '行クリア
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' タイトル位置
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            '隠し行のタイトル幅
            .RowHeadersWidth = 40
            .EnableHeadersVisualStyles = False
            '見出し行を含めてコピー
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText

            .RowsDefaultCellStyle.BackColor = Color_Back1
            .AlternatingRowsDefaultCellStyle.BackColor = Color_Back2

            ' Editing starts only with F2, so a click selects a cell without entering edit mode.
            .EditMode = DataGridViewEditMode.EditOnF2

            .Font = New Font(Grid_FontName, Grid_FontSize * Grid_Scale)
            .AllowUserToDeleteRows = False     '行削除禁止
            .AllowUserToAddRows = False      '行追加禁止
            .AllowUserToResizeRows = False     '行高さ固定
            .MultiSelect = True     '複数行選択可
            .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect  '行額選択
            '見出し行を外してコピー
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            ' The ClipboardCopyMode assigned just above is the one that stays in effect, so copies
            ' leave out header text; the IME starts on and GridMain_CellEnter then switches it per
            ' column.
            .ImeMode = ImeMode.On

            Select Case R_Proc
                Case "部署直"
                    ' 部署直 layout: fourteen body columns matching ECol01.Code to ECol01.Sort5, with
                    ' the record index in column 14.
                    BodyCols = 14

                    GridMain.ColumnCount = BodyCols + 1

                    With GridMain.Columns(ECol01.Code)
                        .HeaderText = "Code"
                        .Width = ColWidth01(ECol01.Code) * Grid_Scale
                        .ReadOnly = True
                        .DefaultCellStyle.ForeColor = Color_ReadOnly
                    End With

                    With GridMain.Columns(ECol01.Name)
                        .HeaderText = "名称"
                        .Width = ColWidth01(ECol01.Name) * Grid_Scale
                    End With
                    With GridMain.Columns(ECol01.ShortName)
                        .HeaderText = "略称"
                        .Width = ColWidth01(ECol01.ShortName) * Grid_Scale
                    End With
                    With GridMain.Columns(ECol01.WorkName1)
                        .HeaderText = "直名1"
                        .Width = ColWidth01(ECol01.WorkName1) * Grid_Scale
                    End With
                    With GridMain.Columns(ECol01.WorkName2)
                        .HeaderText = "直名2"
                        .Width = ColWidth01(ECol01.WorkName2) * Grid_Scale
                    End With
                    ' The two display column numbers are hidden and read-only, yet they are still
                    ' written back into shortname2 on save, so their stored values survive edits
                    ' of the work names.
                    With GridMain.Columns(ECol01.DispColNo1)
                        .HeaderText = "列No1"
                        .Width = ColWidth01(ECol01.DispColNo1) * Grid_Scale
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .ReadOnly = True
                        .DefaultCellStyle.ForeColor = Color_ReadOnly
                        .Visible = False
                    End With
                    With GridMain.Columns(ECol01.DispColNo2)
                        .HeaderText = "列No2"
                        .Width = ColWidth01(ECol01.DispColNo2) * Grid_Scale
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .ReadOnly = True
                        .DefaultCellStyle.ForeColor = Color_ReadOnly
                        .Visible = False
                    End With
                    With GridMain.Columns(ECol01.BackColor)
                        .HeaderText = "背景色"
                        .Width = ColWidth01(ECol01.BackColor) * Grid_Scale
                    End With
                    With GridMain.Columns(ECol01.ForeColor)
                        .HeaderText = "文字色"
                        .Width = ColWidth01(ECol01.ForeColor) * Grid_Scale
                    End With
                    ' Sort1 to Sort5 are five consecutive enum values, so Sort1 + i for i = 0 to 4
                    ' reaches each of them, headed 表示順1 to 表示順5.
                    For i As Integer = 0 To 4
                        With GridMain.Columns(ECol01.Sort1 + i)
                            .HeaderText = "表示順" & CStr(1 + i)
                            .Width = ColWidth01(ECol01.Sort1 + i) * Grid_Scale
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        End With
                    Next

                Case Else
                    ' Generic layout: nine body columns mapping the raw record fields one to one,
                    ' with the record index in column 9.
                    BodyCols = 9

                    GridMain.ColumnCount = BodyCols + 1

                    With GridMain.Columns(ECol.NameCode)
                        .HeaderText = "NameCode"
                        .Width = ColWidth(ECol.NameCode) * Grid_Scale
                        .ReadOnly = True
                        .DefaultCellStyle.ForeColor = Color_ReadOnly
                    End With

                    With GridMain.Columns(ECol.NameName)
                        .HeaderText = "NameName"
                        .Width = ColWidth(ECol.NameName) * Grid_Scale
                    End With
                    With GridMain.Columns(ECol.ShortName1)
                        .HeaderText = "ShortName1"
                        .Width = ColWidth(ECol.ShortName1) * Grid_Scale
                    End With
                    With GridMain.Columns(ECol.ShortName2)
                        .HeaderText = "ShortName2"
                        .Width = ColWidth(ECol.ShortName2) * Grid_Scale
                    End With
                    With GridMain.Columns(ECol.ShortName3)
                        .HeaderText = "ShortName3"
                        .Width = ColWidth(ECol.ShortName3) * Grid_Scale
                    End With
                    With GridMain.Columns(ECol.LinkDivision1)
                        .HeaderText = "LinkDivision1"
                        .Width = ColWidth(ECol.LinkDivision1) * Grid_Scale
                    End With
                    With GridMain.Columns(ECol.LinkDivision2)
                        .HeaderText = "LinkDivision2"
                        .Width = ColWidth(ECol.LinkDivision2) * Grid_Scale
                    End With
                    With GridMain.Columns(ECol.NameDivision)
                        .HeaderText = "NameDivision"
                        .Width = ColWidth(ECol.NameDivision) * Grid_Scale
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .ReadOnly = True
                        .DefaultCellStyle.ForeColor = Color_ReadOnly
                    End With
                    With GridMain.Columns(ECol.Line)
                        .HeaderText = "Line"
                        .Width = ColWidth(ECol.Line) * Grid_Scale
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With
            End Select
            '---------------------------------------------------------------

            '表示列はソートしない
            For Each WK_DGCol As DataGridViewColumn In GridMain.Columns
                ' Every column is made NotSortable, which is also required for
                ' GridMain_CellMouseDown to switch to ColumnHeaderSelect without the DataGridView
                ' throwing.
                WK_DGCol.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            With GridMain
                ' The record-index column stays hidden and read-only, so paste, delete and search
                ' skip it and only Save_ChangeRec reads it.
                .Columns(BodyCols + COL_RecIdx).Visible = False
                .Columns(BodyCols + COL_RecIdx).ReadOnly = True
            End With
            '　検索項目
            CmbField.Items.Clear()
            ' Only the trailing index column has no header text, so a CmbField index equals the
            ' grid column index; TargetCell_SetColor relies on that equality.
            For ix As Integer = 0 To GridMain.ColumnCount - 1
                If GridMain.Columns(ix).HeaderText <> "" Then
                    CmbField.Items.Add(GridMain.Columns(ix).HeaderText)
                End If
            Next
            If CmbField.Items.Count > 0 Then
                CmbField.SelectedIndex = 0
            End If
        End With
    End Sub
    ''' <summary>
    ''' GridMain表示処理
    ''' </summary>
    Private Sub GridMain_Disp(Optional mode As String = "")
        Dim rowsum As Integer
        Dim Arr() As String
        Dim wColor1 As String, wColor2 As String

        ' The grid is hidden while rows are created and filled, and shown again at the end with no
        ' current cell.
        GridMain.Hide()

        Try
            ' Setting the count to zero first drops any old rows; failures are ignored here
            ' because the loop below checks the count again.
            GridMain.RowCount = 0
            GridMain.RowCount = NameRec_Cnt
            Application.DoEvents()
        Catch ex As Exception
        End Try
        Try
            ' If the row count has not reached NameRec_Cnt, it is set again up to ten times, with
            ' a 100 ms pause and message pumping between attempts.
            For lp As Integer = 0 To 9
                If GridMain.RowCount = NameRec_Cnt Then Exit For
                GridMain.RowCount = NameRec_Cnt
                System.Threading.Thread.Sleep(100)
                Application.DoEvents()
            Next
        Catch ex As Exception
        End Try

        rowsum = 0

        ' rowsum moves in step with ix1, so grid row n shows record n and its hidden column holds
        ' n.
        For ix1 As Integer = 0 To NameRec_Cnt - 1

            GridMain.Rows(rowsum).Height = Grid_RowHeight * Grid_Scale

            Select Case R_Proc
                Case "部署直"
                    ' shortname3 holds the background and foreground colour names joined by a bar;
                    ' #FFEEDD|Navy gives wColor1 #FFEEDD and wColor2 Navy, and a value without a
                    ' bar gives an empty wColor2.
                    wColor1 = GetSplitData(0, NameRec(ix1).M09_shortname3, "|")
                    wColor2 = GetSplitData(1, NameRec(ix1).M09_shortname3, "|")
                    With GridMain
                        .Item(ECol01.Code, rowsum).Value = NameRec(ix1).M09_namecode
                        .Item(ECol01.Name, rowsum).Value = NameRec(ix1).M09_namename
                        ' The Name cell is coloured only when both names are present; an
                        ' unparsable name makes FromHtml throw, and the Catch resets both colours
                        ' to the default.
                        If wColor1 <> "" AndAlso wColor2 <> "" Then
                            Try
                                .Item(ECol01.Name, rowsum).Style.BackColor = ColorTranslator.FromHtml(wColor1)
                                .Item(ECol01.Name, rowsum).Style.ForeColor = ColorTranslator.FromHtml(wColor2)
                            Catch ex As Exception
                                .Item(ECol01.Name, rowsum).Style.BackColor = Nothing
                                .Item(ECol01.Name, rowsum).Style.ForeColor = Nothing
                            End Try
                        End If
                        .Item(ECol01.ShortName, rowsum).Value = NameRec(ix1).M09_shortname1
                        ' shortname2 packs work name 1, column 1, work name 2 and column 2;
                        ' Day|3|Night|7 fills all four cells, while just Day fills WorkName1 and
                        ' leaves the other three empty.
                        Arr = NameRec(ix1).M09_shortname2.Split("|")
                        .Item(ECol01.WorkName1, rowsum).Value = Arr(0)
                        .Item(ECol01.DispColNo1, rowsum).Value = If(Arr.Length >= 2, Arr(1), "")
                        .Item(ECol01.WorkName2, rowsum).Value = If(Arr.Length >= 3, Arr(2), "")
                        .Item(ECol01.DispColNo2, rowsum).Value = If(Arr.Length >= 4, Arr(3), "")
                        .Item(ECol01.BackColor, rowsum).Value = wColor1
                        .Item(ECol01.ForeColor, rowsum).Value = wColor2
                        For i As Integer = 0 To 4
                            ' yobiTbl entries 1 to 5 feed 表示順1 to 表示順5; Save_ChangeRec writes them
                            ' back as yobi1 to yobi5.
                            .Item(ECol01.Sort1 + i, rowsum).Value = NameRec(ix1).yobiTbl(1 + i)
                        Next
                    End With

                Case Else
                    With GridMain
                        .Item(ECol.NameCode, rowsum).Value = NameRec(ix1).M09_namecode
                        .Item(ECol.NameName, rowsum).Value = NameRec(ix1).M09_namename
                        .Item(ECol.ShortName1, rowsum).Value = NameRec(ix1).M09_shortname1
                        .Item(ECol.ShortName2, rowsum).Value = NameRec(ix1).M09_shortname2
                        .Item(ECol.ShortName3, rowsum).Value = NameRec(ix1).M09_shortname3
                        .Item(ECol.LinkDivision1, rowsum).Value = NameRec(ix1).M09_linkdivision1
                        .Item(ECol.LinkDivision2, rowsum).Value = NameRec(ix1).M09_linkdivision2
                        .Item(ECol.NameDivision, rowsum).Value = NameRec(ix1).M09_namedivision
                        .Item(ECol.Line, rowsum).Value = CStr(NameRec(ix1).M09_line)
                    End With
            End Select

            ' Stores the NameRec index of this row in the hidden column, which Save_ChangeRec
            ' reads to find the record and its key.
            GridMain.Item(BodyCols + COL_RecIdx, rowsum).Value = ix1      'レコードindex
            rowsum = rowsum + 1
        Next

        ' Clearing the current cell means no cell is preselected when the grid reappears.
        GridMain.CurrentCell = Nothing
        GridMain.Show()

    End Sub
    Private Sub Text_After_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtAfter.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter in the replacement text box acts as a click on BtnReplace.
                BtnReplace.PerformClick()

        End Select
    End Sub
    Private Sub Text_Before_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtBefore.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter in the search box runs the search; when the replace panel is open, focus
                ' then moves on to the replacement text box.
                Call TargetCell_SetColor("Search")
                If PnlReplace.Visible Then TxtAfter.Focus()

        End Select
    End Sub
    Private Sub Text_Before_LostFocus(sender As Object, e As EventArgs) Handles TxtBefore.LostFocus
        ' Leaving the search box repeats the search unless the box holds only blanks, so
        ' highlights follow the latest text.
        If Trim(TxtBefore.Text) <> "" Then
            Call TargetCell_SetColor("Search")
        End If
    End Sub
    Private Sub GridMain_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles GridMain.CellEnter

        Try
            ' Row header clicks (column -1) and read-only columns leave the IME mode unchanged.
            If e.ColumnIndex < 0 Then Return

            If GridMain.Columns(e.ColumnIndex).ReadOnly = True Then Return

            ' Columns 1 to 4 hold names (Name, ShortName, WorkName1, WorkName2 in 部署直 mode;
            ' NameName and ShortName1 to 3 otherwise), so the IME is on there and off for codes,
            ' numbers and colours.
            Select Case e.ColumnIndex
                Case 1, 2, 3, 4
                    GridMain.ImeMode = ImeMode.On
                Case Else
                    GridMain.ImeMode = ImeMode.Off
            End Select

        Catch ex As Exception
            MessageBox.Show("Error:" & ex.Message, "CellEnter", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub GridMain_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridMain.ColumnHeaderMouseClick
    End Sub
    ''' <summary>
    ''' RowHeadersCaptionChangeイベントの処理
    ''' </summary>
    Private Sub GridMain_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles GridMain.RowPostPaint
        Dim flags = TextFormatFlags.Right Or TextFormatFlags.VerticalCenter
        Dim bounds = New Drawing.Rectangle(e.RowBounds.Location.X, e.RowBounds.Location.Y, GridMain.RowHeadersWidth - 4, e.RowBounds.Height)
        ' Draws the 1-based row number right-aligned in the row header, with a 4-pixel margin.
        ' (Mono では InheritedRowStyle.Font が Nothing のことがあるため、グリッドのフォントで補う)
        TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), If(e.InheritedRowStyle.Font, GridMain.Font), bounds, e.InheritedRowStyle.ForeColor, flags)
    End Sub

    ''' <summary>
    ''' 変更行更新
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub GridMain_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles GridMain.RowValidating
        Try
            ' Only a row that was edited and is not the new-row placeholder is saved; a failed
            ' save cancels validation so the row keeps focus.
            Dim grid As DataGridView = CType(sender, DataGridView)

            ' 新しい行は除く - Exclude the new row
            If (e.RowIndex = grid.NewRowIndex OrElse Not grid.IsCurrentRowDirty) Then Return

            If Not Save_ChangeRec(e.RowIndex) Then
                ' 更新失敗
                e.Cancel = True
            End If
        Catch ex As Exception
            MessageBox.Show("Error:" & ex.Message, "RowValidating", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub GridMain_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridMain.CellMouseDown
        ' A left click on a row header switches to row selection and one on a column header to
        ' column selection, so the header that was clicked decides what becomes selected.
        If e.Button = MouseButtons.Left Then
            If e.ColumnIndex = -1 Then
                GridMain.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            ElseIf e.RowIndex = -1 Then
                GridMain.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
            End If
        End If

    End Sub

    Private Sub GridMain_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridMain.CellMouseClick
        If e.Button = MouseButtons.Right Then
            ' The clicked position is kept as column|row, for example 7|3, and
            ' GridMain_ColorSelect and GridMain_Preview parse it back when the chosen item runs.
            MenuMain.Tag = e.ColumnIndex & "|" & e.RowIndex
            If e.RowIndex >= 0 Then
                MenuMain.Items.Clear()
                ' With whole rows selected only copy and delete are offered; for cells, the colour
                ' or preview item is added first when the clicked column calls for it.
                If GridMain.SelectedRows.Count > 0 Then
                    MenuMain.Items.Add("コピー")
                    MenuMain.Items.Add("削除")
                Else
                    If e.ColumnIndex = ECol01.BackColor OrElse e.ColumnIndex = ECol01.ForeColor Then
                        GridMain(e.ColumnIndex, e.RowIndex).Selected = True
                        MenuMain.Items.Add("色設定")
                        MenuMain.Items.Add(New ToolStripSeparator())
                    ElseIf e.ColumnIndex >= ECol01.Sort1 AndAlso e.ColumnIndex <= ECol01.Sort5 Then
                        GridMain(e.ColumnIndex, e.RowIndex).Selected = True
                        MenuMain.Items.Add("プレビュー")
                        MenuMain.Items.Add(New ToolStripSeparator())
                    End If
                    MenuMain.Items.Add("コピー")
                    ' Each of copy and delete is disabled when no cell is selected, and paste is
                    ' disabled when the clipboard holds no text.
                    If GridMain.SelectedCells.Count = 0 Then MenuMain.Items(MenuMain.Items.Count - 1).Enabled = False
                    MenuMain.Items.Add("貼り付け")
                    If Clipboard.ContainsText = False Then MenuMain.Items(MenuMain.Items.Count - 1).Enabled = False
                    MenuMain.Items.Add(New ToolStripSeparator())
                    MenuMain.Items.Add("削除")
                    If GridMain.SelectedCells.Count = 0 Then MenuMain.Items(MenuMain.Items.Count - 1).Enabled = False
                End If
                MenuMain.Show(Cursor.Position)

            Else
                ' A right click on the top-left corner offers select-all; one on a column header
                ' offers size reset and reload.
                If e.ColumnIndex = -1 Then
                    MenuMain.Items.Clear()
                    MenuMain.Items.Add("全選択")
                    MenuMain.Show(Cursor.Position)
                Else
                    ' ヘッダーの場合
                    MenuMain.Items.Clear()
                    MenuMain.Items.Add("標準サイズ")
                    MenuMain.Items.Add("再表示")
                    MenuMain.Show(Cursor.Position)

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' マウス（右）クリックのイベントプロシージャ
    ''' </summary>
    Private Sub GridMain_MouseClick(sender As Object, e As MouseEventArgs) Handles GridMain.MouseClick

        ' 右クリックイベントであれば
        If (e.Button = MouseButtons.Right) Then

            ' ポイントされているオブジェクトなどの状態を取得
            Dim info As DataGridView.HitTestInfo = CType(sender, DataGridView).HitTest(e.X, e.Y)

            ' Covers right clicks on the empty area below or beside the rows, which raise no cell
            ' event, with the same size reset and reload menu.
            Select Case info.Type
                Case DataGridViewHitTestType.None
                    MenuMain.Items.Clear()
                    MenuMain.Items.Add("標準サイズ")
                    MenuMain.Items.Add("再表示")
                    MenuMain.Show(Cursor.Position)
            End Select
        End If
    End Sub
    Private Sub MenuMain_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuMain.ItemClicked
        MenuMain.Hide()
        ' 編集中のセルは先に編集を終える（後の編集終了で、操作が設定した値が編集前の文字に戻されないように）
        GridMain.EndEdit()
        ' Menu items are dispatched by their display text, so the item texts added in the click
        ' handlers must match these cases exactly.
        Select Case e.ClickedItem.Text
            Case "コピー"
                ' コピー
                GridMain.Focus()
                ' Mono の DataGridView は Ctrl+C でクリップボードへ写さないため、選択セルの内容を直接渡す
                If GridMain.SelectedRows.Count > 0 Then
                    ' 行選択の場合
                    Clipboard.SetDataObject(GridMain.GetClipboardContent())
                Else
                    ' セルの場合
                    Clipboard.SetDataObject(GridMain.GetClipboardContent())
                End If

            Case "貼り付け"
                ' 貼り付け
                GridMain_Paste()

            Case "削除"
                GridMain_Delete()

            Case "全選択"
                GridMain.Focus()
                GridMain.SelectAll()

            Case "標準サイズ"
                ' A maximized window is restored first, because setting Size has no visible effect
                ' while maximized; Form_Resize then recomputes the scale.
                If WindowState = FormWindowState.Maximized Then WindowState = FormWindowState.Normal
                Size = New Size(Form_OrgWidth, Form_OrgHeight)
                Form_Resize()
            Case "再表示"
                ' Rereads all records from the database and rebuilds the grid, discarding unsaved
                ' display state and search highlights.
                GridMain_Redisp()

            Case "色設定"
                GridMain_ColorSelect()

            Case "プレビュー"
                GridMain_Preview()

            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' 色設定
    ''' </summary>
    Private Sub GridMain_ColorSelect()
        ' Opens ColorDialog2 for the clicked row's colours and, when a name changes, stores it in
        ' the colour cells, repaints the Name cell and saves the row.
        Dim pos As String = StrNVL(MenuMain.Tag)
        If pos <> "" Then
            Dim col As Integer = Val(GetSplitData(0, pos, "|"))
            Dim row As Integer = Val(GetSplitData(1, pos, "|"))
            Dim back As Color, fore As Color
            ' Names that are empty or unparsable leave the colours at Nothing, so the dialog still
            ' opens with whatever could be read.
            back = Nothing : fore = Nothing
            Dim recName As String = StrNVL(GridMain.Item(ECol01.Name, row).Value).Trim()
            Dim bkName As String = StrNVL(GridMain.Item(ECol01.BackColor, row).Value).Trim()
            If bkName <> "" Then
                Try
                    back = ColorTranslator.FromHtml(bkName)
                Catch ex As Exception
                End Try
            End If
            Dim fgName As String = StrNVL(GridMain.Item(ECol01.ForeColor, row).Value).Trim()
            If fgName <> "" Then
                Try
                    fore = ColorTranslator.FromHtml(fgName)
                Catch ex As Exception
                End Try
            End If
            Dim item As String
            ' With several cells selected the selection is narrowed to the clicked cell alone.
            If GridMain.SelectedCells.Count > 1 Then
                GridMain.ClearSelection()
                GridMain(col, row).Selected = True
            End If
            ' The item string ends in B when the clicked column is BackColor and in F otherwise.
            item = "Start|" & If(col = ECol01.BackColor, "B", "F")
            Dim frmColor As New ColorDialog2(back, fore, bkName, fgName, recName, item, "")
            frmColor.ShowDialog()
            ' Cancelling the dialog leaves both names as they were read from the cells, so nothing
            ' counts as changed below.
            If frmColor.Result_Status = "OK" Then
                bkName = frmColor.Result_BackColorName
                fgName = frmColor.Result_ForeColorName
            End If
            frmColor.Dispose()

            Dim ChangeFlg As Boolean = False
            ' Only a non-empty name that differs from the cell's current text is written, so the
            ' dialog can never clear a colour.
            If bkName <> "" AndAlso bkName <> StrNVL(GridMain.Item(ECol01.BackColor, row).Value) Then
                GridMain.Item(ECol01.BackColor, row).Value = bkName
                ChangeFlg = True
            End If
            If fgName <> "" AndAlso fgName <> StrNVL(GridMain.Item(ECol01.ForeColor, row).Value) Then
                GridMain.Item(ECol01.ForeColor, row).Value = fgName
                ChangeFlg = True
            End If

            ' The Name cell is repainted whether or not anything changed, keeping it in line with
            ' the two colour cells.
            GridMain_ColorChange(row)

            If ChangeFlg Then
                ' The row is saved only when a name changed; on success the status bar gives the
                ' 1-based row number.
                If Save_ChangeRec(row) Then
                    StatusMessage.Text = "No " & (1 + row) & " のレコードを更新しました。"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' 表示順プレビュー
    ''' </summary>
    Private Sub GridMain_Preview()
        ' Lists record names in the order of the clicked 表示順 column and opens a GridPreview window
        ' with that list, replacing any preview already open.
        Dim pos As String = StrNVL(MenuMain.Tag)
        If pos <> "" Then

            Dim col As Integer = Val(GetSplitData(0, pos, "|"))
            Dim row As Integer = Val(GetSplitData(1, pos, "|"))

            If GridMain.SelectedCells.Count > 1 Then
                GridMain.ClearSelection()
                GridMain(col, row).Selected = True
            End If

            Dim sortNum(GridMain.RowCount - 1) As Integer
            Dim recName(sortNum.Length - 1) As String
            Dim valu As String
            For ix As Integer = 0 To GridMain.RowCount - 1
                valu = StrNVL(GridMain.Item(col, ix).Value)
                ' Values that are not numeric or lie outside 0 to 654 get -1, which leaves the row
                ' out of the list.
                If IsNumeric(valu) = False OrElse Val(valu) < 0 OrElse Val(valu) > 654 Then
                    sortNum(ix) = -1
                Else
                    sortNum(ix) = CInt(valu)
                End If
                recName(ix) = StrNVL(GridMain.Item(ECol01.Name, ix).Value)
            Next
            Dim list() As String = Nothing
            Dim idx As Integer = 0
            For ix As Integer = 0 To recName.Length - 1
                If recName(ix) <> "" AndAlso sortNum(ix) >= 0 Then
                    ReDim Preserve list(idx)
                    ' The number is padded to three digits plus a space so a plain string sort
                    ' orders numerically: 12 and Sales become 012 Sales, which sorts before 100
                    ' Admin; ties fall back to name order.
                    list(idx) = sortNum(ix).ToString("000 ") & recName(ix)
                    idx += 1
                End If
            Next
            If list Is Nothing Then list = New String() {}
            ' list is never Nothing here, because an empty result was replaced by an empty array
            ' just above.
            Array.Sort(list)
            For ix As Integer = 0 To list.Length - 1
                ' Removing the first four characters strips the 000 prefix again, turning 012
                ' Sales back into Sales.
                list(ix) = list(ix).Substring(4)
            Next

            ' Only one preview window is kept in MainProc; an older one is closed before the new
            ' one is shown.
            If MainProc.cGridPreview IsNot Nothing Then
                MainProc.cGridPreview.Close()
            End If

            MainProc.cGridPreview = New GridPreview("部署直設定", list, "", "")
            MainProc.cGridPreview.Show()

        End If
    End Sub

    ''' <summary>
    ''' UpDate　gridMainレコードを削除
    ''' </summary>
    Private Sub GridMain_Delete()
        ' Clears the selected visible, editable, non-empty cells and saves each affected row once,
        ' asking first when more than one row is involved.
        StatusMessage.Text = ""

        Dim col As Integer, row As Integer
        Dim delRows() As Integer
        Dim cnt As Integer

        If GridMain.SelectedCells.Count = 0 Then Return
        delRows = Nothing
        cnt = 0
        ' The first pass only counts; nothing is cleared until the user has confirmed a multi-row
        ' delete.
        For Each cell As DataGridViewCell In GridMain.SelectedCells
            row = cell.RowIndex
            col = cell.ColumnIndex
            If GridMain.Columns(col).Visible AndAlso GridMain.Columns(col).ReadOnly = False AndAlso
                        GridMain.Item(col, row).Value <> "" Then

                ReDim Preserve delRows(cnt)
                delRows(cnt) = row
                cnt += 1
            End If
        Next
        ' Distinct rows are counted, so three cells on one row need no confirmation while cells on
        ' rows 2 and 5 do.
        If cnt > 0 AndAlso delRows.Distinct.ToArray.Length > 1 Then
            If MessageBox.Show("複数レコードが選択されています。まとめて削除しますか？" _
                    , "削除確認", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                Return
            End If
        End If

        ' The wait panel appears when five or more rows are selected, since each affected row
        ' costs a database round trip.
        If GetSelectionLines() >= 5 Then WaitMessage("On")
        For Each cell As DataGridViewCell In GridMain.SelectedCells
            row = cell.RowIndex
            col = cell.ColumnIndex
            If GridMain.Columns(col).Visible AndAlso GridMain.Columns(col).ReadOnly = False AndAlso
                        GridMain.Item(col, row).Value <> "" Then

                ' Clearing a colour cell also repaints the Name cell, which loses its colours
                ' because the empty name no longer parses in GridMain_ColorChange.
                GridMain.Item(col, row).Value = ""

                If col = ECol01.BackColor OrElse col = ECol01.ForeColor Then GridMain_ColorChange(row)

            End If
        Next

        If cnt > 0 Then
            Dim err As Boolean = False

            ' Each row is saved once in ascending order, and the first failed save stops the rest
            ' of the loop.
            delRows = delRows.Distinct.ToArray()
            Array.Sort(delRows)
            For ix As Integer = 0 To delRows.Length - 1
                If Save_ChangeRec(delRows(ix)) = False Then
                    err = True
                    Exit For
                End If
            Next
            ' A multi-row success reports the range, for example rows 2 and 5 give No 3 ～ 6; a
            ' single row keeps the message Save_ChangeRec wrote.
            If err = False AndAlso delRows.Length > 1 Then
                StatusMessage.Text = "No " & (1 + delRows(0)) & " ～ " & (1 + delRows(delRows.Length - 1)) & " のレコードを更新しました。"
            End If
        End If
        WaitMessage("Off")

    End Sub

    ''' <summary>
    ''' UpDate　gridMainレコードを追加
    ''' </summary>
    Private Sub GridMain_Paste()
        ' Pastes tab-separated clipboard text starting at the top-left selected cell, skips hidden
        ' or read-only columns, clips at the grid's edges and saves each touched row once.
        StatusMessage.Text = ""
        Dim col As Integer, row As Integer, rowIdx As Integer = -1, colIdx As Integer = -1
        If GetLeftTopCellIndex(colIdx, rowIdx) = False Then
            MessageBox.Show("貼り付け先のセルを選択してください。", "貼り付け", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If Clipboard.ContainsText Then
            ' Line ends are normalised to CRLF and then split on CR only, so every row after the
            ' first begins with LF: a\tb CRLF c\td CRLF gives a\tb, LF c\td and a final LF.
            Dim rows() As String = Clipboard.GetText().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf).Split(vbCr)
            Dim cells()() As String
            ReDim cells(rows.Length - 1)
            For ix As Integer = 0 To rows.Length - 1
                cells(ix) = rows(ix).Split(vbTab)
            Next
            Dim wValue As String

            If rows.Length >= 5 Then WaitMessage("On")
            Dim addRows() As Integer = Nothing
            Dim cnt As Integer = 0
            For rowOfs As Integer = 0 To cells.Length - 1
                row = rowIdx + rowOfs
                ' Clipboard rows beyond the last grid row are dropped, because the form does not
                ' allow adding rows.
                If row >= GridMain.RowCount Then Exit For

                For colOfs As Integer = 0 To cells(rowOfs).Length - 1
                    col = colIdx + colOfs
                    If col >= GridMain.ColumnCount Then Exit For

                    ' A clipboard value that lines up with a hidden or read-only column is
                    ' skipped, not moved to the next column, so the layout of the source is kept.
                    If GridMain.Columns(col).Visible AndAlso GridMain.Columns(col).ReadOnly = False Then
                        wValue = cells(rowOfs)(colOfs)
                        ' Removes the leading LF that the split above leaves on the first cell of
                        ' each later row.
                        If wValue.StartsWith(vbLf) Then
                            wValue = wValue.Substring(1)
                            ' A final row that held only the trailing line break becomes a single
                            ' empty value and is skipped, so copying from a sheet does not clear
                            ' an extra row.
                            If wValue = "" AndAlso cells(rowOfs).Length = 1 AndAlso rowOfs = cells.Length - 1 Then
                                Exit For
                            End If
                        End If
                        ' Pasted colour names repaint the Name cell at once; the row itself is
                        ' saved after the whole paste.
                        GridMain.Item(col, row).Value = wValue
                        If col = ECol01.BackColor OrElse col = ECol01.ForeColor Then GridMain_ColorChange(row)

                        ReDim Preserve addRows(cnt)
                        addRows(cnt) = row
                        cnt += 1
                    End If
                Next
            Next
            If cnt > 0 Then
                Dim err As Boolean = False

                ' Rows are saved in the order they were first touched, which is ascending, so the
                ' range message below reads from lowest to highest row.
                addRows = addRows.Distinct.ToArray()
                For ix As Integer = 0 To addRows.Length - 1
                    If Save_ChangeRec(addRows(ix)) = False Then
                        err = True
                        Exit For
                    End If
                Next
                If err = False AndAlso addRows.Length > 1 Then
                    StatusMessage.Text = "No " & (1 + addRows(0)) & " ～ " & (1 + addRows(addRows.Length - 1)) & " のレコードを更新しました。"
                End If

            End If
            WaitMessage("Off")

        End If
    End Sub

    ''' <summary>
    ''' cell選択状態に従って左上セルを取得
    ''' </summary>
    ''' <param name="retColIndex"></param>
    ''' <param name="retRowIndex"></param>
    ''' <returns>選択された場合、True</returns>
    Private Function GetLeftTopCellIndex(ByRef retColIndex As Integer, ByRef retRowIndex As Integer) As Boolean
        ' With no selection both indexes come back as -1 and the result is False, so callers can
        ' stop before pasting.
        If GridMain.SelectedCells.Count = 0 Then
            retColIndex = -1
            retRowIndex = -1
            Return False
        End If

        retColIndex = GridMain.SelectedCells(0).ColumnIndex
        retRowIndex = GridMain.SelectedCells(0).RowIndex
        ' Column and row minimums are taken separately, so selected cells at (3,5) and (1,8) give
        ' (1,5), a cell that need not itself be selected.
        For ix As Integer = 1 To GridMain.SelectedCells.Count - 1
            If retColIndex > GridMain.SelectedCells(ix).ColumnIndex Then
                retColIndex = GridMain.SelectedCells(ix).ColumnIndex
            End If
            If retRowIndex > GridMain.SelectedCells(ix).RowIndex Then
                retRowIndex = GridMain.SelectedCells(ix).RowIndex
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' NULL値から空文字にする
    ''' </summary>
    ''' <param name="src"></param>
    ''' <returns></returns>
    Private Function StrNVL(src As Object) As String
        Try
            ' Nothing becomes an empty string and anything else its ToString text; an exception
            ' from ToString also yields an empty string.
            If src Is Nothing Then Return ""
            Return src.ToString()
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' 変更レコードをDBに保存
    ''' </summary>
    ''' <returns>変更なし・変更成功時にTrue、更新失敗時にFalse</returns>
    Private Function Save_ChangeRec(rowIdx As Integer, Optional colIdx As Integer = -1) As Boolean
        ' Writes the visible values of one grid row to its M09_Name record by code and division,
        ' then reloads that record into NameRec; returns False on a negative row or a failed
        ' update.
        If rowIdx < 0 Then Return False
        Cursor.Current = Cursors.WaitCursor
        Dim updMsg As String = ""
        Dim updValues As New List(Of String)
        Dim WK_Idx As Integer
        Dim Sql As String = ""

        ' The hidden column holds the NameRec index, so grid row 3 holding 3 updates NameRec(3)'s
        ' record.
        WK_Idx = Val(GridMain.Rows(rowIdx).Cells(BodyCols).Value)
        Data_NameRec = NameRec(WK_Idx)
        With GridMain.Rows(rowIdx)

            ' The text of each field is added to updValues in the same order as its placeholder,
            ' because Execute_ParamSql binds parameters by position only.
            Select Case R_Proc
                Case "部署直"
                    updMsg = "namename = ?"    '該当項目
                    updValues.Add(StrNVL(.Cells(ECol01.Name).Value).TrimEnd())
                    updMsg &= ", shortname1 = ?"
                    updValues.Add(StrNVL(.Cells(ECol01.ShortName).Value).TrimEnd())
                    updMsg &= ", shortname2 = ?"
                    ' The four 部署直 parts are joined back into shortname2 with bars, so a row with
                    ' only WorkName1 Day is stored as Day|||.
                    updValues.Add(StrNVL(.Cells(ECol01.WorkName1).Value).TrimEnd() & "|" &
                                  StrNVL(.Cells(ECol01.DispColNo1).Value).Trim() & "|" &
                                  StrNVL(.Cells(ECol01.WorkName2).Value).TrimEnd() & "|" &
                                  StrNVL(.Cells(ECol01.DispColNo2).Value).Trim())
                    updMsg &= ", shortname3 = ?"
                    updValues.Add(StrNVL(.Cells(ECol01.BackColor).Value).Trim() & "|" &
                                  StrNVL(.Cells(ECol01.ForeColor).Value).Trim())
                    updMsg &= ", yobi1 = ?"
                    updValues.Add(StrNVL(.Cells(ECol01.Sort1).Value).Trim())
                    updMsg &= ", yobi2 = ?"
                    updValues.Add(StrNVL(.Cells(ECol01.Sort2).Value).Trim())
                    updMsg &= ", yobi3 = ?"
                    updValues.Add(StrNVL(.Cells(ECol01.Sort3).Value).Trim())
                    updMsg &= ", yobi4 = ?"
                    updValues.Add(StrNVL(.Cells(ECol01.Sort4).Value).Trim())
                    updMsg &= ", yobi5 = ?"
                    updValues.Add(StrNVL(.Cells(ECol01.Sort5).Value).Trim())

                Case Else
                    ' In the generic layout only the name is written; column 1 is NameName there,
                    ' the same position as ECol01.Name.
                    updMsg = "namename = ?"    '該当項目
                    updValues.Add(StrNVL(.Cells(ECol01.Name).Value).TrimEnd())
            End Select
        End With

        If updMsg.Trim() = "" Then Return False

        Dim db As New ClassDB()

        Try
            ' The connection is opened per save and closed in Finally, so even a failed update
            ' leaves Cnn disconnected.
            db.DB_Connect(Cnn, HiKg, HiKan, "")

            ' For the generic layout the statement becomes UPDATE M09_Name SET namename =
            ' ?,updatedate = ?,updateid = ?,updateterminal = ? WHERE namecode = ? AND namedivision
            ' = ? with six values in that order.
            Sql = "UPDATE M09_Name SET " & updMsg
            Sql &= ",updatedate = ?"
            updValues.Add(Format(Now, "yyyy/MM/dd HH:mm:ss"))
            Sql &= ",updateid = ?"
            updValues.Add(R_UserCode)
            Sql &= ",updateterminal = ?"
            updValues.Add(System.Net.Dns.GetHostName())
            ' The key comes from the cached record, not the grid, so the read-only code column
            ' cannot redirect the update to another record.
            Sql &= " WHERE namecode = ?"
            updValues.Add(Data_NameRec.M09_namecode)
            Sql &= " AND namedivision = ?"
            updValues.Add(Data_NameRec.M09_namedivision)
            Execute_ParamSql(Sql, updValues)
        Catch ex As Exception
            MessageBox.Show("レコードを更新できませんでした。" & "No " & (1 + rowIdx) & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            db.DB_Disconnect(Cnn)
            db = Nothing
        End Try

        ' The status shows the 1-based row number with the cached code and name; Reload_ChangeRec
        ' then replaces the cached copy with the freshly read record.
        StatusMessage.Text = "No " & (1 + rowIdx) & " [" & NameRec(WK_Idx).M09_namecode & "] (" & NameRec(WK_Idx).M09_namename & ") のレコードを更新しました。"
        Reload_ChangeRec(WK_Idx)
        Cursor.Current = Cursors.Default
        Return True
    End Function

    ''' <summary>
    ''' パラメータ付きSQLを実行
    ''' </summary>
    ''' <param name="sql">?をパラメータとするSQL</param>
    ''' <param name="values">パラメータ値</param>
    Private Sub Execute_ParamSql(sql As String, values As List(Of String))
        ' Each value is bound as an input wide-character string parameter in list order; the
        ' command runs on Cnn, which the caller must already have opened.
        Dim cmd As New ADODB.Command()
        cmd.ActiveConnection = Cnn
        cmd.CommandText = sql
        cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        For Each prmValue As String In values
            Dim wValue As String = If(prmValue, "")
            ' A value of Nothing is sent as an empty string, and the size is at least 1 so an
            ' empty string never gets a zero parameter size.
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, wValue.Length), wValue))
        Next
        cmd.Execute()
    End Sub

    ''' <summary>
    ''' 指定行のレコードを再取得する
    ''' </summary>
    ''' <param name="recIdx">行インデックス</param>
    Private Sub Reload_ChangeRec(recIdx As Integer)
        ' Reads one record again by namecode and namedivision and, when the select returns OK,
        ' overwrites NameRec(recIdx) with the first row returned.
        If recIdx < 0 Then Return

        Dim WK_Name As New ClassName
        '　KEYが揃ってない状態
        WK_Name.KeyD_Name.M09_namecode = NameRec(recIdx).M09_namecode
        WK_Name.KeyD_Name.M09_namedivision = NameRec(recIdx).M09_namedivision

        Dim ret As String = WK_Name.NameSelect(13)
        If ret = "OK" Then
            NameRec(recIdx) = WK_Name.Get_Back_Name(0)
        End If


    End Sub
    ''' <summary>
    ''' フィールド名を補正する。
    ''' </summary>
    ''' <param name="fieldName">先頭アンダーバー、特殊名称（NUMBER)などを補正</param>
    ''' <returns></returns>
    Private Function GetCorrectFieldName(fieldName As String) As String
        ' The name is upper-cased and trimmed, and the single name NUMBER is bracketed: number
        ' gives [NUMBER], while code gives CODE.
        Dim ret As String = fieldName.ToUpper.Trim()
        If ret = "NUMBER" Then
            ret = "[" & ret & "]"
        End If
        Return ret
    End Function

    ''' <summary>
    ''' 検索処理
    ''' </summary>
    ''' <param name="mode">"Search" / "Clear" </param>
    Private Function TargetCell_SetColor(Optional mode As String = "Search") As Integer
        Dim row As Integer, col As Integer
        Dim dgv As DataGridView
        Dim fieldName, beforeText As String
        Dim cell As DataGridViewCell
        Dim cellText As String
        Dim chkFlg As Boolean
        Dim hits As Integer = 0     ' ヒット数
        Dim topRow As Integer = -1
        Select Case mode
            Case "Search"
                ' Highlights from any earlier search are removed first, so only the current
                ' matches stay coloured.
                TargetCell_SetColor("Clear")

                ' The combo index is used directly as the grid column index, which holds because
                ' GridMain_Init fills CmbField from the headers in column order.
                col = CmbField.SelectedIndex
                fieldName = CmbField.Text
                beforeText = TxtBefore.Text
                If col < 0 Then
                    Return 0
                End If

                dgv = GridMain

                For i As Integer = 0 To dgv.RowCount - 1
                    chkFlg = False
                    If dgv.Rows(i).Visible Then
                        cell = dgv.Rows(i).Cells(col)
                        cellText = StrNVL(cell.Value)
                        ' An empty search text matches empty cells only; otherwise the check is an
                        ' exact match when ChkExact is ticked and a case-sensitive substring test
                        ' when not.
                        If beforeText = "" Then
                            If cellText = "" Then chkFlg = True
                        Else
                            If ChkExact.Checked Then
                                If cellText = beforeText Then chkFlg = True
                            Else
                                If cellText.Contains(beforeText) Then chkFlg = True
                            End If
                        End If
                        If chkFlg Then
                            hits += 1
                            If hits = 1 Then topRow = i
                            cell.Style.BackColor = Color_Search
                        End If
                    End If
                Next
                ' The first match is scrolled to the top of the view, and the status bar reports
                ' either not found or the number of hits.
                If topRow >= 0 Then
                    If dgv.Rows(topRow).Visible Then
                        dgv.FirstDisplayedScrollingRowIndex = topRow
                    End If
                End If
                If hits = 0 Then
                    StatusMessage.Text = "【" & fieldName & "】に「" & beforeText & "」は見つかりません。"
                Else
                    StatusMessage.Text = "【" & fieldName & "】検索結果「" & beforeText & "」：" & hits & "件"
                End If
            Case "Clear"

                ' Every cell of every row is checked, because a search may have coloured cells in
                ' any column.
                For i As Integer = 0 To GridMain.RowCount - 1
                    For Each cell2 As DataGridViewCell In GridMain.Rows(i).Cells
                        ' Only cells whose colour equals Color_Search are reset. The 部署直 Name
                        ' cell gets its record colours again; others get the row's alternating
                        ' background by row parity.
                        If cell2.Style.BackColor = Color_Search Then
                            If R_Proc = "部署直" AndAlso cell2.ColumnIndex = ECol01.Name Then
                                GridMain_ColorChange(cell2.RowIndex)
                            ElseIf cell2.RowIndex Mod 2 = 0 Then
                                cell2.Style.BackColor = GridMain.RowsDefaultCellStyle.BackColor
                            Else
                                cell2.Style.BackColor = GridMain.AlternatingRowsDefaultCellStyle.BackColor
                            End If
                        End If
                    Next
                Next
            Case Else

        End Select
        Return hits
    End Function

    Private Sub Select_Config(Optional w_diviceChange As String = "")

        ' Reads the PersonWorkNameEdit configuration row for grid and form settings, replacing
        ' each missing or invalid value with a default, then reads PersonWorkDisp1day for the 待機
        ' colour settings.
        Dim WK_Config As New ClassConfig
        WK_Config.KeyD_Config.M90_configname = "PersonWorkNameEdit"
        Dim ret As String = WK_Config.ConfigSelect(15, WK_Config.KeyD_Config, w_diviceChange)

        If ret = "NG" Then          'データなし
            WK_Config.ConfigClear(PersonWorkNameEditConfig)
        Else
            PersonWorkNameEditConfig = WK_Config.Get_Back_Config(0)
        End If

        With PersonWorkNameEditConfig
            ' A row height that is non-numeric or not positive becomes 21, for example abc or 0;
            ' the default is written into the in-memory config record only.
            If Not IsNumeric(.M90_yobi2) OrElse CInt(.M90_yobi2) <= 0 Then .M90_yobi2 = "21"

            Grid_RowHeight = CInt(.M90_yobi2)
            If .M90_yobi3.Trim() = "" Then .M90_yobi3 = "Meiryo UI"
            Grid_FontName = .M90_yobi3.Trim()
            If Not IsNumeric(.M90_yobi4) OrElse CSng(.M90_yobi4) <= 0 Then .M90_yobi4 = "9.75"
            Grid_FontSize = CSng(.M90_yobi4)

            If Not IsNumeric(.M90_yobi5) OrElse CInt(.M90_yobi5) <= 0 Then .M90_yobi5 = "400"
            Form_MinHeight = CInt(.M90_yobi5)
            If Not IsNumeric(.M90_yobi6) OrElse CInt(.M90_yobi6) <= 0 Then .M90_yobi6 = "640"
            Form_MinWidth = CInt(.M90_yobi6)

            ' Colour names go through ColorTranslator.FromHtml, so both names such as Orange and
            ' #RRGGBB values are accepted.
            If .M90_yobi7.Trim() = "" Then .M90_yobi7 = "Orange"    '検索列背景色
            Color_Search = ColorTranslator.FromHtml(.M90_yobi7.Trim())
            If .M90_yobi8.Trim() = "" Then .M90_yobi8 = "#FFFFFF"    '背景色１
            Color_Back1 = ColorTranslator.FromHtml(.M90_yobi8.Trim())
            If .M90_yobi9.Trim() = "" Then .M90_yobi9 = "#FFF7F7"   '背景色２
            Color_Back2 = ColorTranslator.FromHtml(.M90_yobi9.Trim())
            If .M90_yobi10.Trim() = "" Then .M90_yobi10 = "#707070"   '読取り専用列文字色
            Color_ReadOnly = ColorTranslator.FromHtml(.M90_yobi10.Trim())

        End With

        ' The same ClassConfig instance is reused with a new key; a missing row leaves
        ' PersonWorkDisp1D_Config cleared, which Taiki_ColorSelect then reads.
        WK_Config.KeyD_Config.M90_configname = "PersonWorkDisp1day"
        ret = WK_Config.ConfigSelect(15, WK_Config.KeyD_Config, w_diviceChange)
        If ret = "NG" Then          'データなし
            WK_Config.ConfigClear(PersonWorkDisp1D_Config)
        Else
            PersonWorkDisp1D_Config = WK_Config.Get_Back_Config(0)
        End If

        WK_Config = Nothing

    End Sub
    ''' <summary>
    ''' keyに相当する値を抜き取る
    ''' </summary>
    ''' <param name="targetKey">key</param>
    ''' <param name="srcString">検索対象文字列</param>
    ''' <returns></returns>
    Private Function GetSplitData(targetKey As String, srcString As String, Optional delimiter As String = "|") As String

        Dim ret As String = ""
        ' Treats the text as key|value pairs and returns the value of the first key matching
        ' without regard to case: a|1|b|2 with key B gives 2; an odd trailing item is ignored and
        ' no match gives an empty string.
        Dim ary() As String = srcString.Split(delimiter)
        Dim cnt As Integer = ary.Length \ 2
        If cnt > 0 Then
            For cntIdx As Integer = 0 To cnt - 1
                If ary(cntIdx * 2).ToLower() = targetKey.ToLower() Then
                    ret = ary(cntIdx * 2 + 1)
                    Exit For
                End If
            Next
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Returns the item at the given position of the split text, or an empty string when the
    ''' position is past the end: Red with index 1 gives an empty string.
    ''' </summary>
    Private Function GetSplitData(targetIndex As Integer, srcString As String, Optional delimiter As String = "|") As String

        Dim ret As String = ""
        Try

            Dim ary() As String = srcString.Split(delimiter)
            Dim cnt As Integer = ary.Length
            If targetIndex < cnt Then
                ret = ary(targetIndex)
            End If
        Catch ex As Exception
        End Try

        Return ret

    End Function

    Private Sub BtnReplace_Click(sender As Object, e As EventArgs) Handles BtnReplace.Click

    End Sub
    Private Sub LblRepShow_Click(sender As Object, e As EventArgs) Handles LblRepShow.Click
        '置換パネル表示
        PnlReplace.Show()
        ' Opening the replace panel moves focus straight to its replacement text box.
        TxtAfter.Focus()
    End Sub

    Private Sub LblRepClose_Click(sender As Object, e As EventArgs) Handles LblRepClose.Click
        '置換パネル非表示
        PnlReplace.Hide()
        ' Closing the panel also removes search highlights and empties the replacement text.
        Call TargetCell_SetColor("Clear")
        TxtAfter.Text = ""

    End Sub
    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Call TargetCell_SetColor("Search")

    End Sub

    Private Sub ChkExact_Click(sender As Object, e As EventArgs) Handles ChkExact.Click
        ' Switching exact matching re-runs the search only when there is search text to apply it
        ' to.
        If TxtBefore.Text <> "" Then
            Call TargetCell_SetColor("Search")
        End If
    End Sub
    Private Sub CmbField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbField.SelectedIndexChanged
        ' Follows the same column mapping as GridMain_CellEnter: name fields 1 to 4 turn the IME
        ' on for both text boxes, other fields turn it off.
        If Flg_Shown = False Then Return
        Try
            Select Case CmbField.SelectedIndex
                Case Is < 0
                    Exit Sub
                Case 1, 2, 3, 4
                    TxtBefore.ImeMode = ImeMode.On
                Case Else
                    TxtBefore.ImeMode = ImeMode.Off
            End Select
            TxtAfter.ImeMode = TxtBefore.ImeMode
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ソート変更時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub MeisaiGridView_Sorted(sender As Object, e As EventArgs) Handles GridMain.Sorted
        Try
            Dim fldIdx As Integer = CmbField.SelectedIndex
            For row As Integer = 0 To GridMain.RowCount - 1
                ' After a sort the view scrolls to the first row whose cell in the searched column
                ' still has the search highlight; errors, such as no field selected, are ignored.
                If GridMain.Rows(row).Cells(fldIdx).Style.BackColor = Color_Search Then
                    GridMain.FirstDisplayedScrollingRowIndex = row
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    Private Sub GridMain_KeyDown(sender As Object, e As KeyEventArgs) Handles GridMain.KeyDown
        ' Ctrl+V pastes and Delete clears the selection, both saving the affected rows straight
        ' away.
        If e.Control AndAlso e.KeyCode = Keys.V Then
            GridMain_Paste()
        ElseIf e.KeyCode = Keys.Delete Then
            GridMain_Delete()
        End If

    End Sub
    ''' <summary>
    ''' 指定範囲内で未設定であれば表示順を初期化
    ''' </summary>
    Private Sub InitSortNumberCell()
        ' In 部署直 mode, offers to fill 表示順 columns that are completely empty within the leading
        ' block of rows that have a WorkName1.
        If R_Proc <> "部署直" Then Return
        Dim rowFrom As Integer = 0 '表示開始行インデックス
        Dim rowTo As Integer = -1    '表示終了行インデックス
        ' The block ends just before the first row with an empty WorkName1; rowTo is set only when
        ' such a row is found, so with none, or with row 0 empty, it stays below rowFrom and the
        ' method returns.
        For row As Integer = 0 To GridMain.RowCount - 1
            If StrNVL(GridMain(ECol01.WorkName1, row).Value) = "" Then
                rowTo = row - 1
                Exit For
            End If
        Next
        If rowTo < rowFrom Then Return
        GridMain.ClearSelection()
        ' Sized up to Sort5 so the array can be indexed by column number; only indexes Sort1 to
        ' Sort5 are used.
        Dim empFlg(ECol01.Sort5) As Boolean
        For col As Integer = ECol01.Sort1 To ECol01.Sort5
            empFlg(col) = True
            For row As Integer = rowFrom To rowTo
                If StrNVL(GridMain(col, row).Value).Trim() <> "" Then
                    empFlg(col) = False
                    Exit For
                End If
            Next
            If empFlg(col) Then
                For row As Integer = rowFrom To rowTo
                    GridMain(col, row).Selected = True
                Next
            End If
        Next
        ' Nothing to offer when no sort column was completely empty, since only those columns had
        ' cells selected.
        If GridMain.SelectedCells.Count = 0 Then Exit Sub

        If MessageBox.Show("表示順が未設定です。（選択セル部分）" & vbCrLf & "デフォルト値で初期化しますか？" _
            , "データ初期化", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            GridMain.ClearSelection()
            Exit Sub
        End If

        WaitMessage("On")

        Dim value As Integer = 1
        Dim cntErr As Integer = 0
        Dim cntSuccess As Integer = 0
        For row As Integer = rowFrom To rowTo

            ' Only columns found completely empty are filled; a column with any value in the block
            ' keeps all of its values.
            For col As ECol01 = ECol01.Sort1 To ECol01.Sort5
                If Not empFlg(col) Then Continue For '設定があればスキップ

                ' Each row gets its 1-based position in the block, formatted as two digits: rows
                ' 0, 1 and 2 receive 01, 02 and 03 in every empty column.
                GridMain(col, row).Value = value.ToString("00")
                GridMain(col, row).Selected = False
            Next

            ' Each row is saved on its own, so a failure is counted and the loop carries on with
            ' the next row.
            If Save_ChangeRec(row) Then
                cntSuccess += 1
            Else
                cntErr += 1
            End If
            value += 1

        Next
        If cntErr > 0 Then
            StatusMessage.Text = _
                "表示順の初期化でエラーがありました。" & _
                "（エラー：" & cntErr & "件、" & _
                 "正常：" & cntSuccess & "件）"
        Else

            StatusMessage.Text = "No " & (1 + rowFrom) & " ～ " & (1 + rowTo) & " のレコードを更新しました。"

        End If
        WaitMessage("Off")

    End Sub
    Private Sub WaitMessage(mode As String, Optional msg As String = "")

        ' on shows the panel with the given or default text, and off hides it; the mode is
        ' compared without regard to case.
        If mode.ToLower() = "on" Then
            If msg = "" Then msg = "データ更新中です。しばらくお待ちください。"
            LblWaitMsg.Text = msg
            ' Centres the panel horizontally over the grid: a grid 800 wide at left 10 and a panel
            ' 300 wide give left 260.
            PnlWaitMsg.Left = GridMain.Left + (GridMain.Width - PnlWaitMsg.Width) / 2
            PnlWaitMsg.Show()
            ' Refresh paints the panel at once, because the save loop that follows keeps the UI
            ' thread busy until it ends.
            PnlWaitMsg.Refresh()
        ElseIf mode.ToLower() = "off" Then
            PnlWaitMsg.Hide()
        End If

    End Sub

    Private Function GetSelectionLines() As Integer
        ' Counts distinct rows among the selected cells: cells at rows 2, 2 and 5 give 2.
        Dim selectedRows(GridMain.SelectedCells.Count - 1) As Integer
        For ix As Integer = 0 To GridMain.SelectedCells.Count - 1
            selectedRows(ix) = GridMain.SelectedCells(ix).RowIndex
        Next
        selectedRows = selectedRows.Distinct.ToArray()
        Return selectedRows.Length
    End Function

    Private Sub GridMain_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GridMain.CellEndEdit

        ' Editing a colour cell repaints the Name cell before the row is saved.
        Select Case e.ColumnIndex
            Case ECol01.BackColor, ECol01.ForeColor
                GridMain_ColorChange(e.RowIndex)
        End Select
        ' Mono の DataGridView は RowValidating を発生させないため、編集終了時にその行を保存する
        Save_ChangeRec(e.RowIndex)
    End Sub
    Private Sub GridMain_ColorChange(rowIdx As Integer)
        If R_Proc = "部署直" Then
            Try
                ' An empty or unparsable colour name makes FromHtml throw, and the Catch then
                ' resets both Name colours to the default; other modes leave styles alone.
                GridMain.Item(ECol01.Name, rowIdx).Style.BackColor = ColorTranslator.FromHtml(StrNVL(GridMain.Item(ECol01.BackColor, rowIdx).Value))
                GridMain.Item(ECol01.Name, rowIdx).Style.ForeColor = ColorTranslator.FromHtml(StrNVL(GridMain.Item(ECol01.ForeColor, rowIdx).Value))
            Catch ex As Exception

                GridMain.Item(ECol01.Name, rowIdx).Style.BackColor = Nothing
                GridMain.Item(ECol01.Name, rowIdx).Style.ForeColor = Nothing
            End Try
        End If

    End Sub

    Private Sub BtnTaikiColor_Click(sender As Object, e As EventArgs) Handles BtnTaikiColor.Click
        Taiki_ColorSelect()

    End Sub

    Private Sub Taiki_ColorSelect()
        ' yobi35 of PersonWorkDisp1day holds the 待機 background and foreground names as back|fore;
        ' Split always returns at least one element, so Flds(0) exists.
        Dim Flds() As String = PersonWorkDisp1D_Config.M90_yobi35.Split("|")

        Dim backName As String = Flds(0).Trim()
        ' An empty background defaults to Linen and a missing or blank foreground to Black, so the
        ' dialog always has names to start from.
        If backName = "" Then backName = "Linen"

        Dim foreName As String
        If Flds.Length >= 2 AndAlso Flds(1).Trim() <> "" Then
            foreName = Flds(1).Trim()
        Else
            foreName = "Black"
        End If
        Dim back As Color = Nothing, fore As Color = Nothing
        Dim recName As String = "待機部署"
        Try
            back = ColorTranslator.FromHtml(backName)
        Catch ex As Exception
        End Try
        Try
            fore = ColorTranslator.FromHtml(foreName)
        Catch ex As Exception
        End Try

        Dim item As String = "Start|B"
        Dim msg As String

        ' Without target labels in yobi31 the user is told so, but the colour setting still goes
        ' ahead.
        If PersonWorkDisp1D_Config.M90_yobi31.Trim() = "" Then
            MessageBox.Show("Configマスタ PersonWorkDisp1day yobi31 に対象ラベルがセットされていません。マスタ設定を確認してください。" & vbCrLf &
                            "設定例（デフォルト値）は「Label1|Label114|Label116|Label117」です。" & vbCrLf &
                            "※色設定はこのまま続行できます。",
                            "待機用ラベル色設定", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Try
            ' The label list is shown with commas in place of bars, for example Label1|Label114
            ' becomes Label1,Label114.
            msg = "色の設定　(対象ラベル：" & String.Join(",", PersonWorkDisp1D_Config.M90_yobi31.Split("|")) & ")"
        Catch ex As Exception
            msg = ""
        End Try
        Dim frmColor As New ColorDialog2(back, fore, backName, foreName, recName, item, msg)
        Dim bkName As String = ""
        Dim fgName As String = ""
        frmColor.ShowDialog()
        If frmColor.Result_Status = "OK" Then
            bkName = frmColor.Result_BackColorName
            fgName = frmColor.Result_ForeColorName
        End If
        frmColor.Dispose()

        Dim ChangeFlg As Boolean = False
        ' A change is recognised when either returned name is non-empty and differs from the name
        ' the dialog started with.
        If bkName <> "" AndAlso bkName <> backName Then
            ChangeFlg = True
        End If
        If fgName <> "" AndAlso fgName <> foreName Then
            ChangeFlg = True
        End If

        If ChangeFlg Then

            Dim Sql As String = ""
            Dim db As New ClassDB()

            Try
                db.DB_Connect(Cnn, HiKg, HiKan, "")

                ' Both names are stored together as back|fore, the same format this method reads
                ' from yobi35.
                Dim newValue As String = bkName & "|" & fgName
                Dim updValues As New List(Of String)
                Sql = "UPDATE M90_Config SET yobi35 = ?"
                updValues.Add(newValue)
                Sql &= ",updatedate = ?"
                updValues.Add(Format(Now, "yyyy/MM/dd HH:mm:ss"))
                Sql &= ",updateid = ?"
                updValues.Add(R_UserCode)
                Sql &= ",updateterminal = ?"
                updValues.Add(System.Net.Dns.GetHostName())
                ' The update is aimed at the PersonWorkDisp1day configuration row whose number is
                ' 0.
                Sql &= " WHERE configname = 'PersonWorkDisp1day' AND number = 0"
                Execute_ParamSql(Sql, updValues)

                ' The cached config is updated only after the UPDATE succeeds, so the next dialog
                ' opens with the saved names.
                PersonWorkDisp1D_Config.M90_yobi35 = newValue
            Catch ex As Exception
                MessageBox.Show("レコードを更新できませんでした。(待機)" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                db.DB_Disconnect(Cnn)
            End Try

        End If

    End Sub

End Class
