Imports DevClassLib

Public Class DevHelp

    '=========================================================
    'DevHelp.vb
    '---------------------------------------------------------
    '機能：ヘルプ（名称マスタの指定区分の一覧）を表示する
    '入力：
    '           nameDivision    名称区分（ヘルプは K08）
    '---------------------------------------------------------
    '返　送：なし
    '=========================================================

    ''' <summary>
    ''' 一覧の列（ColWidth01 の並び）
    ''' </summary>
    Private Enum ECol01
        ''' <summary>
        ''' Each value is both a column index in GridMain and a position in ColWidth01.
        ''' </summary>
        No = 0
        Category = 1
        Name = 2
        HelpText = 3
    End Enum

    ''' <summary>
    ''' Pixel widths in ECol01 order. The array length decides how many columns GridMain_Init
    ''' creates.
    ''' </summary>
    Private ColWidth01 As Int32() = {40, 80, 180, 460}

    'ヘルプ（名称マスタ）
    Private HelpRec() As ClassName.TYPE_Name
    ''' <summary>
    ''' Number of valid entries in HelpRec. A value of 0 makes GridMain_Disp show the "not
    ''' registered" message instead of rows.
    ''' </summary>
    Private HelpRec_Cnt As Integer

    '引数変数
    Private R_NameDivision As String = ""

    ''' <summary>
    ''' The name division is only stored here. HelpRec_Read uses it later as the lookup key.
    ''' </summary>
    Public Sub New(ByVal nameDivision As String)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        R_NameDivision = nameDivision
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call InitForm()
    End Sub

    Private Sub InitForm()
        Cursor.Current = Cursors.WaitCursor
        ' The form stays hidden while its position is restored and the grid is filled, and is
        ' shown at the end.
        Me.Visible = False

        '画面位置の復元
        Dim cCommon As New ClassCommon
        Dim WindowTitle As String = ""
        cCommon.All_load(Me, Nothing, "", WindowTitle, "", "", 0, 0, 0, 0, 0, 0, "")
        ' All_load leaves Top and Left at -1 when nothing was saved. The form then opens near the
        ' top-left corner.
        If Me.Top = -1 And Me.Left = -1 Then
            Me.Top = 2
            Me.Left = 2
        End If

        LblTitle.Text = "ヘルプ"
        Me.Text = LblTitle.Text

        'グリッド初期化
        Call GridMain_Init()
        '一覧表示
        Call GridMain_ReDisp()

        Me.Visible = True
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Call Local_Unload()
        ' Clearing the shared reference lets other code create a new help window later.
        MainProc.cDevHelp = Nothing
    End Sub

    Public Sub Local_Unload()
        Dim cCommon As New ClassCommon
        ' The position is saved under "Auto|" plus the window title.
        Dim strThisFormName As String = "Auto|" & Me.Text
        ' 画面の左端から少しはみ出した位置は 0 で保存する
        If Me.Left < 0 AndAlso Me.Left > -100 Then
            Me.Left = 0
        End If
        cCommon.All_UNload(Me, strThisFormName, "", "", 0, 0, 0, 0, 0, 0, "")
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub GridMain_Init()
        With GridMain
            .Columns.Clear()
            .ColumnCount = ColWidth01.Length
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
            .DefaultCellStyle.Font = New Font("Meiryo UI", 10.5!)
            .ColumnHeadersDefaultCellStyle.Font = New Font("Meiryo UI", 10.5!)
            .Columns(ECol01.No).HeaderText = "No"
            .Columns(ECol01.Category).HeaderText = "分類"
            .Columns(ECol01.Name).HeaderText = "項目"
            .Columns(ECol01.HelpText).HeaderText = "説明"
            For iCol As Integer = 0 To .ColumnCount - 1
                .Columns(iCol).Width = ColWidth01(iCol)
                .Columns(iCol).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            .Columns(ECol01.No).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            ' The description column takes the remaining width. Each change to its width fires
            ' ColumnWidthChanged, which recomputes the row heights.
            .Columns(ECol01.HelpText).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub

    Private Sub GridMain_ReDisp()
        Call HelpRec_Read()
        Call GridMain_Disp()
    End Sub

    Private Sub HelpRec_Read()
        ' The count is reset first, so a failed lookup shows the empty message rather than the
        ' previous rows.
        HelpRec_Cnt = 0

        '名称区分の全件（表示順）
        With New ClassName
            .KeyD_Name.M09_namedivision = R_NameDivision
            ' The array is sized only on "OK". For 3 names it becomes HelpRec(2), and indexes 0 to
            ' 2 are copied.
            If .NameSelect(12) = "OK" Then
                HelpRec_Cnt = .GetRecordCount
                ReDim HelpRec(HelpRec_Cnt - 1)
                For Idx As Integer = 0 To HelpRec_Cnt - 1
                    HelpRec(Idx) = .Get_Back_Name(Idx)
                Next
            End If
        End With
    End Sub

    Private Sub GridMain_Disp()
        GridMain.Rows.Clear()

        If HelpRec_Cnt = 0 Then
            StatusMessage.Text = "ヘルプが登録されていません。（" & R_NameDivision & "）"
            Exit Sub
        End If

        For Idx As Integer = 0 To HelpRec_Cnt - 1
            With HelpRec(Idx)
                '分類：略称１　項目：名称　説明：備考
                GridMain.Rows.Add(CStr(Idx + 1), .M09_shortname1.Trim, .M09_namename.Trim, .M09_comment.Trim)
            End With
        Next

        StatusMessage.Text = HelpRec_Cnt & "件"
        ' Clears the selection so no cell appears highlighted when the list opens.
        GridMain.CurrentCell = Nothing
        Call GridMain_RowHeightAdjust()
    End Sub

    Private Sub GridMain_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles GridMain.ColumnWidthChanged
        '説明の列幅が変わったら行の高さを合わせ直す
        If e.Column.Index = ECol01.HelpText Then Call GridMain_RowHeightAdjust()
    End Sub

    Private Sub GridMain_RowHeightAdjust()
        '説明を列幅で折り返した高さを行の高さにする
        Dim TextWidth As Integer = GridMain.Columns(ECol01.HelpText).Width - 6
        If TextWidth <= 0 Then Exit Sub
        For Each wRow As DataGridViewRow In GridMain.Rows
            Dim TextSize As Size = TextRenderer.MeasureText(CStr(wRow.Cells(ECol01.HelpText).Value), GridMain.DefaultCellStyle.Font,
                                                            New Size(TextWidth, 0), TextFormatFlags.WordBreak)
            ' A row is never shorter than the template height. A text measured at 60 px gives a 66
            ' px row.
            wRow.Height = Math.Max(GridMain.RowTemplate.Height, TextSize.Height + 6)
        Next
    End Sub

End Class
