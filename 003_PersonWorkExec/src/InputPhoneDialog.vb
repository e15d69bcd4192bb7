''' <summary>
''' Shows a person picker over the phone book. On load it reads grid, window and column settings
''' from the config table, loads phone-book records into PhoneRec and fills GridMain. Each row keeps
''' its record's array index in a hidden last column, so later actions find the right record after
''' sorting or filtering. Right-clicking a column header opens PnlFilter, a checkbox TreeView of
''' that column's visible values whose state lives in FilterColumn; PhoneRec_Filter recomputes row
''' visibility from every active column. The department column's choice is saved per user in
''' M09_Name and restored at load, and adding copies each selected visible record into
''' ResultPhoneRec and notifies the open input form chosen by the proc argument.
''' </summary>
Public Class InputPhoneDialog
    Dim HiKg As String
    Dim HiKan As String
    ''' <summary>
    ''' Connection opened and closed around each query by UserRecordExist and Save_DepartFilter,
    ''' through DB_Connect and DB_Disconnect together with HiKg and HiKan.
    ''' </summary>
    Dim Cnn As ADODB.Connection
    ''' <summary>
    ''' Set once the form has been shown; the ResizeEnd handler ignores size changes before that, so
    ''' sizing done during load does not trigger a grid re-layout.
    ''' </summary>
    Dim Flg_Shown As Boolean = False
    Dim R_scale As String = "100"

    Public ResultMode As String
    ''' <summary>
    ''' Overwritten with each record just before the parent form is sent AddPerson, so at each
    ''' notification it holds the row being added.
    ''' </summary>
    Public ResultPhoneRec As DevClassLib.ClassPhone.Type_Phone
    '共通設定

    Dim Grid_Scale As Single = 1
    ''' <summary>
    ''' Grid width captured at load; Form_Resize compares the current width against it.
    ''' </summary>
    Dim Grid_OrgWidth As Integer
    ''' <summary>
    ''' 0 normal, 1 maximized, 2 minimized, as set by the SizeChanged handler; used to detect a
    ''' restore from maximized.
    ''' </summary>
    Dim LastWindowsState As Integer = 0
    ''' <summary>
    ''' Form size captured before All_load runs, and restored by the 標準サイズ menu item.
    ''' </summary>
    Dim Form_OrgWidth As Integer
    Dim Form_OrgHeight As Integer


    'Configテーブルから取得
    Dim InputPhoneDialogConfig As DevClassLib.ClassConfig.TYPE_Config    '電話帳選択ダイアログ
    Dim MenuBtnConfig As DevClassLib.ClassConfig.TYPE_Config             'メニューボタン系

    '画面初期値
    Dim INI_IconPath As String

    '列設定
    Dim ColumnConfig() As ColumnConfig_Type
    ''' <summary>
    ''' Number of configured columns; the grid has one more column, at index ColumnConfig_Cnt,
    ''' holding the record index.
    ''' </summary>
    Dim ColumnConfig_Cnt As Integer
    ''' <summary>
    ''' Grid column whose field is depart, or -1 when the config has none; -1 turns off saving and
    ''' restoring the department filter.
    ''' </summary>
    Dim DepartColIndex As Integer

    '編集パスワード入力
    Dim EditPassword As String = ""
    Dim Authenticated As Boolean = False
    '色設定
    Dim Color_Search As Color
    Dim Color_Back1 As Color
    Dim Color_Back2 As Color
    Dim MaskStatus As String = ""

    'データソース　列インデックス
    Dim Col_RecIdx As Integer = 0

    '電話帳レコード
    Dim PhoneRec() As DevClassLib.ClassPhone.Type_Phone
    ''' <summary>
    ''' Count of loaded records; it is also the grid row count after GridMain_Disp.
    ''' </summary>
    Dim PhoneRec_Cnt As Integer

    'ユーザディパート構成
    Const MAX_UserDepart As Integer = 20
    ''' <summary>
    ''' The array has indexes 0 to 20, but only 1 to MAX_UserDepart are used, matching the yobi1 to
    ''' yobi20 columns of the saved M09_Name row.
    ''' </summary>
    Dim UserDepartList(MAX_UserDepart) As String

    'Grid定義
    Dim SagyouHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Dim SagyouWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
    Dim Grid_RowHeight As Integer '行の高さ
    Dim Grid_FontName As String
    Dim Grid_FontSize As Decimal
    Dim Form_MinHeight As Integer
    Dim Form_MinWidth As Integer
    Dim Form_StartHeight As Integer
    Dim Form_StartWidth As Integer


    '引数変数
    Dim R_Proc As String = ""
    Dim R_UserCode As String
    Dim R_DisplayOptionMode As String = ""
    Dim R_DisplayOptionData As String = ""

    '入力モード
    Dim INI_InputMode As Integer = 0
    ''' <summary>
    ''' Selects which input form receives added persons: 1D, 3D or 1M. Any other proc leaves it
    ''' empty, which takes the same Case Else branch as 1M.
    ''' </summary>
    Dim ParentDiv As String = ""

    'フィルター用
    Dim FilterCreating As Boolean = True        'フィルター作成中フラグ
    ''' <summary>
    ''' Column whose filter panel is open. Filter_Create sets it and the panel buttons read it, so
    ''' Apply and Clear act on the last column opened.
    ''' </summary>
    Dim FilterCol As Integer                    'フィルター対象の列インデックス
    ''' <summary>
    ''' Built by Filter_TreeViewItems: index 0 is the select-all entry, then the sorted distinct
    ''' values, then the blank entry if any blank cell was seen; TreeViewCnt counts them.
    ''' </summary>
    Dim TreeViewItems() As String               'フィルター一覧項目
    Dim TreeViewCnt As Integer                  'フィルター一覧項目件数
    Dim ColOccupation As Integer                    '職種列インデックス
    'フィルター文字色設定
    Dim FiltercolIBColor As Color = Color.Empty    'フィルター列見出し色B
    Dim FiltercolIFColor As Color = Color.Black     'フィルター列見出し色
    Dim FiltercolCBColor As Color = Color.ForestGreen  'フィルター列見出し色B
    Dim FiltercolCFColor As Color = Color.White    'フィルター列見出し色

    ''' <summary>
    ''' Node texts are compared literally. Index 0 toggles every node, and TV_Space stands for empty
    ''' cells and is mapped back to "" when filtering.
    ''' </summary>
    Const TV_AllSelect As String = "（すべて選択）"
    Const TV_Space As String = "（空白）"

    'フィルタ用データ
    Private Structure FilterColumn_Type
        ''' <summary>
        ''' The Init arrays hold the value list captured when the column was opened while Off;
        ''' Filter_DispProc compares against that count to tell a full selection from a real filter.
        ''' FilterItem and FilterCheck hold the latest list and the checks from the last Apply,
        ''' indexed like the tree nodes.
        ''' </summary>
        Dim FilterInitItem() As String       'フィルタ一覧項目（初期一覧）
        Dim FilterInitItemCount As Integer   'フィルタ一覧項目件数（初期一覧)
        Dim FilterInitCheck() As Boolean     'フィルタリング時の最終状態(初期一覧）
        Dim FilterItem() As String           'フィルタ一覧項目
        Dim FilterItemCount As Integer       'フィルタ一覧項目件数
        Dim FilterCheck() As Boolean         'フィルタリング時の最終状態
        ''' <summary>
        ''' On or Off. Clear sets Off, Apply sets On and the clear button sets Off again; only On
        ''' columns hide rows.
        ''' </summary>
        Dim FilterStatus As String           'フィルタリング状態

        '初期化
        Sub Clear()
            ' Arrays are reset to one element rather than Nothing, so loops bounded by the counts
            ' stay valid.
            ReDim FilterInitItem(0)
            FilterInitItemCount = 0
            ReDim FilterInitCheck(0)
            ReDim FilterItem(0)
            FilterItemCount = 0
            ReDim FilterCheck(0)
            FilterStatus = "Off"
        End Sub
    End Structure

    ''' <summary>
    ''' Sized by Filter_Init to one more element than the grid's column count, and indexed by grid
    ''' column.
    ''' </summary>
    Dim FilterColumn() As FilterColumn_Type


    ''' <summary>
    ''' One grid column: display number, header text, width in pixels at scale 1, an alignment code
    ''' (16 left, 32 center, 64 right, any other value keeps the default) and the record field shown
    ''' via GetFieldData.
    ''' </summary>
    Private Structure ColumnConfig_Type
        Dim Number As Integer       '表示順
        Dim Value As String         '名称
        Dim ColWidth As Integer     '列幅
        Dim ColName As String       '列名
        Dim Alignment As Integer    '配置
        Dim FieldName As String     '元データフィールド名
    End Structure

    ''' <summary>
    ''' proc picks the parent form and the title. An empty userCode falls back to the Windows user
    ''' name, which is the key for the saved department filter. optMode and optData are stored as
    ''' display options.
    ''' </summary>
    Public Sub New(proc As String, Optional userCode As String = "", Optional optMode As String = "", Optional optData As String = "")
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        R_Proc = proc
        R_UserCode = userCode
        If R_UserCode = "" Then
            R_UserCode = Environment.UserName
        End If
        R_DisplayOptionMode = optMode
        R_DisplayOptionData = optData


        ResultMode = ""
        ResultPhoneRec = New DevClassLib.ClassPhone.Type_Phone


    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitForm()
    End Sub

    ''' <summary>
    ''' Order matters here. Config must be read before sizing and grid setup, and the grid must be
    ''' built and filled before Set_DepartFilter, because filter items come from grid cells. The
    ''' form stays hidden during setup so a partial layout is not drawn.
    ''' </summary>
    Private Sub InitForm()
        Dim wRtn As String = ""
        Dim w_ClassCommon As New DevClassLib.ClassCommon


        Cursor.Current = Cursors.WaitCursor
        Me.Visible = False

        '退避
        Grid_OrgWidth = GridMain.Width
        Form_OrgWidth = Me.Width
        Form_OrgHeight = Me.Height


        w_ClassCommon.All_load(Me, Nothing, "", wRtn, "", "", 0, 0, 0, 0, 0, 0, "")

        '初期表示位置
        Dim wFlgAuto As Boolean = False
        ' When both coordinates are -1 after All_load, the form is placed automatically: the
        ' window goes to (2,2) and, further down, takes the configured start size.
        If Me.Top = -1 And Me.Left = -1 Then
            Me.Top = 2
            Me.Left = 2
            wFlgAuto = True
        End If


        'For Normal
        Grid_Scale = 1

        'Caption設定

        LblTitle.Text = "担当者選択"

        ' Maps the proc argument to the parent form. For an unknown proc the title becomes the
        ' proc text and ParentDiv stays empty, which routes additions to the 1か月 form branch.
        Select Case R_Proc
            Case "担当者選択1D"
                ParentDiv = "1D"
            Case "担当者選択3D"
                ParentDiv = "3D"
            Case "担当者選択", ""
                ParentDiv = "1M"
            Case Else
                LblTitle.Text = R_Proc
        End Select


        Me.Text = LblTitle.Text


        '設定要素の取得

        Select_Config_InputPhoneDialog()

        ' Minimum size comes from config, 800 wide by 600 high by default.
        Me.MinimumSize = New Size(Form_MinWidth, Form_MinHeight)

        If wFlgAuto = True Then
            Me.Height = Form_StartHeight
            Me.Width = Form_StartWidth
        End If


        ' The icon folder is two default settings joined together; a trailing backslash is added
        ' so file names can be appended directly.
        INI_IconPath = DevClassLib.ClassCommon.GetDefault("資料先Path") & DevClassLib.ClassCommon.GetDefault("IconPath")

        If INI_IconPath.EndsWith("\") = False Then
            INI_IconPath &= "\"
        End If


        'フォームパーツの設定
        Select_Config_MenuBtn()
        'Btn用画像（アイコン等）読み込み
        Button_Load()




        'グリッド初期設定
        GridMain_Init()

        ' Reads records and fills the grid. With no records the grid stays empty and the
        ' department filter that follows has nothing to list.
        GridMain_ReDisp()

        'フィルター初期値
        Set_DepartFilter(R_UserCode)

        Me.Visible = True
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Flg_Shown = True
    End Sub

    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        Local_Unload()

    End Sub

    ''' <summary>
    ''' Handles the end of a user resize, and re-lays out only after the first show.
    ''' </summary>
    Private Sub Me_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        'サイズ変更時の処理
        If Flg_Shown = True Then
            Form_Resize()
        End If

    End Sub

    ''' <summary>
    ''' Compares the grid's width with its width at load. Grid_Scale is always reset to 1, so any
    ''' difference just re-applies the configured widths, font and row heights at scale 1. Example:
    ''' a grid widened from 800 to 1000 gives 1.25, which differs from 1 and resets the columns to
    ''' their config widths.
    ''' </summary>
    Private Sub Form_Resize()

        Dim wGridScale As Single = GridMain.Width / Grid_OrgWidth

        If wGridScale <> Grid_Scale Then
            'Vs0.5.8 小数点以下を考慮するのはやめる2020/4/9
            Grid_Scale = 1
            'ステータスのスケール変更処理
            GridMain_ScaleChange()

        End If
    End Sub

    ''' <summary>
    ''' Covers maximize and restore, which are not user drags. Maximizing re-lays out; returning to
    ''' Normal re-lays out only when coming from maximized, and restoring from minimized leaves the
    ''' layout alone.
    ''' </summary>
    Private Sub PersonWorkPhoneList_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        If Me.WindowState = FormWindowState.Maximized Then
            LastWindowsState = 1
            Form_Resize()

        ElseIf Me.WindowState = FormWindowState.Minimized Then
            LastWindowsState = 2

        Else
            If LastWindowsState = 1 Then
                Form_Resize()
            End If

            LastWindowsState = 0

        End If

    End Sub

    ''' <summary>
    ''' Called on close. Title and scale are passed to All_UNload as Key|Value option strings. A
    ''' Left between -100 and 0, such as -8, is stored as 0, while one further off, such as -150, is
    ''' kept.
    ''' </summary>
    Public Sub Local_Unload()
        Dim w_ClassCommon As New DevClassLib.ClassCommon

        'Me座標初期化
        Dim wOption_Title As String = "Auto|" & Me.Text
        Dim wOption_Scale As String = "GridScale|" & Grid_Scale

        If Me.Left < 0 AndAlso Me.Left > -100 Then
            Me.Left = 0
        End If

        w_ClassCommon.All_UNload(Me, wOption_Title, "", "", 0, 0, 0, 0, 0, 0, wOption_Scale)
    End Sub

    ''' <summary>
    ''' Reloads from the database and then repopulates the grid. The 再表示 menu item uses this too, so
    ''' current filters are re-applied to the fresh data.
    ''' </summary>
    Private Sub GridMain_ReDisp()


        PhoneRec_Read()

        GridMain_Disp()


    End Sub


    ''' <summary>
    ''' Clears the record array first, so on any failure the grid shows no rows. When PhoneMdbName
    ''' is not set, the user may continue with the default file, passed as File:PH-dbPhone.mdb;
    ''' otherwise the setting key name is passed. Cancel leaves the records empty and does not
    ''' update the status count.
    ''' </summary>
    Private Sub PhoneRec_Read()

        Dim w_ClassPhone As DevClassLib.ClassPhone

        PhoneRec = Nothing
        PhoneRec_Cnt = 0

        Dim Ret As String = "PhoneMdbName"

        If DevClassLib.ClassCommon.GetDefault("PhoneMdbName") = "" Then
            If MessageBox.Show("電話帳取得用のMDB名が設定されていません。設定ファイルを確認してください。" & vbCrLf &
                               "【設定例】 PhoneMdbName=PH-dbPhone.mdb" & vbCrLf & vbCrLf &
                               "デフォルト設定の「PH-dbPhone.mdb」を使用する場合は、このまま続行できます。", "電話帳データ読込", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) <> DialogResult.OK Then
                Exit Sub
            End If
            Ret = "File:PH-dbPhone.mdb"
        End If


        'データモジュールの読込

        w_ClassPhone = New DevClassLib.ClassPhone

        Dim HintLine As Integer = 0

        ' Selects only rows with delflg '0' and a non-empty jcode, sorted by kana name and then
        ' jcode; this becomes the grid's initial order and the order of the hidden index.
        w_ClassPhone.RequestSql = "SELECT * FROM M01_Phone WHERE delflg = '0' AND jcode <> '' ORDER BY kananame, jcode"

        ' Ret is reused: its incoming value selects the source and its returned value is the
        ' result. Only OK loads rows.
        Ret = w_ClassPhone.PhoneGetRows(HintLine, Ret)

        If Ret = "OK" Then
            Dim iRow As Integer
            PhoneRec_Cnt = w_ClassPhone.GetRecordCount()
            ' With a count of 0 this ReDim yields an empty array.
            ReDim PhoneRec(PhoneRec_Cnt - 1)

            For iRow = 0 To PhoneRec_Cnt - 1
                PhoneRec(iRow) = w_ClassPhone.Get_Back_Phone(iRow)
            Next

        End If

        ' Shows the loaded count, for example 125件, and 0件 when the read failed.
        StatusMessage.Text = PhoneRec_Cnt & "件"
    End Sub


    ''' <summary>
    ''' Rebuilds the columns from ColumnConfig. It must run after Select_Config_InputPhoneDialog,
    ''' since it uses the font, colours and column list from there, and it resets the filter state
    ''' for the new columns.
    ''' </summary>
    Private Sub GridMain_Init()
        Dim iCol As Integer

        'Grid初期フォーマット設定


        With GridMain

            'グリッドの初期化

            .AllowUserToDeleteRows = False
            .Columns.Clear()
            .Rows.Clear()

            '配置（見出し）
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True  '折り返し

            '行ヘッダー幅
            .RowHeadersWidth = 52

            '見出しの色用
            .EnableHeadersVisualStyles = False

            'コピーモード変更
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText

            'Grid Style
            .RowsDefaultCellStyle.BackColor = Color_Back1
            .AlternatingRowsDefaultCellStyle.BackColor = Color_Back2
            ' Font size is multiplied by Grid_Scale, which is 1 at this point.
            .Font = New Font(Grid_FontName, Convert.ToSingle(Grid_FontSize) * Grid_Scale)

            '移動操作
            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .MultiSelect = True     'True:マルチ行選択可
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .ReadOnly = True


            'Grid初期表示
            .ColumnCount = ColumnConfig_Cnt + 1

            Col_RecIdx = ColumnConfig_Cnt
            For iCol = 0 To ColumnConfig_Cnt - 1

                With .Columns(iCol)
                    .HeaderText = ColumnConfig(iCol).ColName
                    .Width = ColumnConfig(iCol).ColWidth

                    'Alignment は値しだいで未設定のケース考慮とエラーに備える
                    Select Case ColumnConfig(iCol).Alignment
                        Case 16
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Case 32
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case 64
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End Select
                End With
                ' Hides the index column, so it is never shown and GridMain_Search skips it;
                ' setting it on each pass has the same effect as setting it once.
                GridMain.Columns(Col_RecIdx).Visible = False
            Next

            'フィルター初期値
            Filter_Init()

        End With


    End Sub
    ''' <summary>
    ''' Fills one grid row per record, in PhoneRec order, while the grid is hidden. Each cell comes
    ''' from GetFieldData by the column's field name and is trimmed, so blank-looking values become
    ''' "" and match the blank filter entry.
    ''' </summary>
    Private Sub GridMain_Disp(Optional ByVal mode As String = "")


        Dim w_ClassPhone As New DevClassLib.ClassPhone

        Dim iRow As Integer

        GridMain.Hide()
        GridMain.Rows.Clear()
        GridMain.RowCount = PhoneRec_Cnt



        For iRow = 0 To PhoneRec_Cnt - 1

            GridMain.Rows(iRow).Height = Grid_RowHeight * Grid_Scale

            For iCol As Integer = 0 To ColumnConfig_Cnt - 1

                GridMain.Item(iCol, iRow).Value = w_ClassPhone.GetFieldData(ColumnConfig(iCol).FieldName, PhoneRec(iRow)).Trim

            Next iCol

            ' Stores the record index, so selection and the duplicate check find the right record
            ' even after the user sorts rows.
            GridMain.Item(Col_RecIdx, iRow).Value = iRow

        Next iRow


        ' Re-applies any active column filters to the new rows, which also restripes them.
        PhoneRec_Filter()


        'VS0.5.9 最初に Visible な行を表示位置にする 2020/4/20
        If GridMain.RowCount > 0 Then
            For iRow = 0 To GridMain.RowCount - 1
                If GridMain.Rows(iRow).Visible = True Then
                    GridMain.FirstDisplayedScrollingRowIndex = iRow
                    Exit For
                End If
            Next iRow
        End If


        ' Clears the current cell after the refill.
        GridMain.CurrentCell = Nothing
        GridMain.Show()

    End Sub

    ''' <summary>
    ''' Re-applies width, font and row height at Grid_Scale; the iCol check skips the index column.
    ''' Any error is swallowed, and Finally always makes the grid visible again.
    ''' </summary>
    Private Sub GridMain_ScaleChange()
        Dim iCol As Integer

        Try


            GridMain.Visible = False

            For iCol = 0 To GridMain.ColumnCount - 1

                If iCol < ColumnConfig_Cnt Then
                    GridMain.Columns(iCol).Width = ColumnConfig(iCol).ColWidth * Grid_Scale
                End If

            Next
            '行高
            GridMain.Font = New Font(Grid_FontName, Convert.ToSingle(Grid_FontSize) * Grid_Scale) ' Vs0.5.7 2020/4/17 追加


            For iRow As Integer = 0 To GridMain.RowCount - 1
                GridMain.Rows(iRow).Height = Grid_RowHeight * Grid_Scale 'ワークの長さを変更
            Next

        Catch ex As Exception

        Finally

            GridMain.Visible = True

        End Try
    End Sub

    ''' <summary>
    ''' Opens the filter only for right clicks, and not when the panel is already open for this same
    ''' column, so the list is not rebuilt twice.
    ''' </summary>
    Private Sub GridMain_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridMain.ColumnHeaderMouseClick
        GridMain.CurrentCell = Nothing
        '列見出しの右クリックで CellMouseClick が発生しない環境（Mono）でもフィルターを開く
        If e.Button = MouseButtons.Right AndAlso Not (PnlFilter.Visible AndAlso FilterCol = e.ColumnIndex) Then GridMain_CellMouseClick(sender, e)
    End Sub

    ''' <summary>
    ''' A right click on a data row shows the add, size and redisplay menu. A right click on a
    ''' column header (RowIndex -1) opens that column's filter, and the top-left corner (ColumnIndex
    ''' -1) does nothing.
    ''' </summary>
    Private Sub GridMain_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridMain.CellMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then

            If e.RowIndex >= 0 Then

                '複数レコード選択時
                MenuMain.Items.Clear()
                MenuMain.Items.Add("追加")

                MenuMain.Items.Add(New ToolStripSeparator())

                MenuMain.Items.Add("標準サイズ")
                MenuMain.Items.Add("再表示")

                MenuMain.Show(Cursor.Position)


            ElseIf e.ColumnIndex <> -1 Then
                'フィルター編集

                Dim wRect As Rectangle = GridMain.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)

                ' The panel is anchored at the header cell's bottom-left corner, in grid
                ' coordinates.
                Filter_Create(e.ColumnIndex, wRect.Location.X, wRect.Location.Y + wRect.Size.Height)

            End If

        End If
    End Sub

    ''' <summary>
    ''' A double-click adds only when exactly one row is selected.
    ''' </summary>
    Private Sub GridMain_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridMain.CellMouseDoubleClick

        If GridMain.SelectedRows.Count = 1 Then
            PhoneRec_SelectionFix()
        End If

    End Sub

    ''' <summary>
    ''' A right click outside any cell or header shows a menu without 追加, since there is no row to
    ''' add.
    ''' </summary>
    Private Sub GridMain_MouseClick(sender As Object, e As MouseEventArgs) Handles GridMain.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Select Case CType(sender, DataGridView).HitTest(e.X, e.Y).Type
                Case DataGridViewHitTestType.None
                    MenuMain.Items.Clear()
                    MenuMain.Items.Add("標準サイズ")
                    MenuMain.Items.Add("再表示")
                    MenuMain.Show(Cursor.Position)

            End Select


        End If
    End Sub

    ''' <summary>
    ''' Menu actions are matched by item text, so these strings must match the ones added in the
    ''' click handlers.
    ''' </summary>
    Private Sub MenuMain_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuMain.ItemClicked

        MenuMain.Hide()

        Select Case e.ClickedItem.Text
            Case "追加"
                PhoneRec_SelectionFix()
            Case "全選択"

            Case "標準サイズ"
                If Me.WindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Normal
                End If

                ' Returns to the size captured at load, then re-lays out the grid.
                Me.Size = New System.Drawing.Size(Form_OrgWidth, Form_OrgHeight)

                Form_Resize()

            Case "再表示"

                GridMain_ReDisp()

        End Select
    End Sub
    ''' <summary>
    ''' Nothing and any ToString failure both give "", so the search can call Contains on every
    ''' cell.
    ''' </summary>
    Private Function StrNVL(ByVal src As Object) As String
        Try


            If IsNothing(src) Then
                StrNVL = ""
            Else
                StrNVL = src.ToString
            End If
        Catch ex As Exception
            StrNVL = ""
        End Try
    End Function

    ''' <summary>
    ''' Reads two config groups: InputPhoneDialog for grid and window settings, and
    ''' InputPhoneDialogCol for columns, one record per column. Missing or invalid values get
    ''' defaults written into the in-memory record.
    ''' </summary>
    Private Sub Select_Config_InputPhoneDialog()
        Dim wDBNo = CStr(DevClassLib.ClassDB.DB_Kind.DB_Kind_ExecPersonMDB)

        Dim w_ClassConfig As New DevClassLib.ClassConfig
        Dim wResult As String

        '--既存行の書式情報
        w_ClassConfig.KeyD_Config.M90_configname = "InputPhoneDialog"

        ' NG leaves a cleared record, so every field below falls back to its default.
        wResult = w_ClassConfig.ConfigSelect(wDBNo, w_ClassConfig.KeyD_Config, "")

        If wResult = "NG" Then
            w_ClassConfig.ConfigClear(InputPhoneDialogConfig)
        Else
            InputPhoneDialogConfig = w_ClassConfig.Get_Back_Config(0)
        End If


        'InputPhoneDialog

        With InputPhoneDialogConfig
            '--行高
            If IsNumeric(.M90_yobi2) = False OrElse CInt(.M90_yobi2) <= 0 Then
                ' Non-numeric or non-positive values are replaced; for example "" or "0" becomes
                ' 24 pixels.
                .M90_yobi2 = "24"
            End If
            Grid_RowHeight = CInt(.M90_yobi2)

            '--フォント名
            If .M90_yobi3.Trim = "" Then
                .M90_yobi3 = "Meiryo UI"
            End If
            Grid_FontName = .M90_yobi3.Trim

            '--フォントサイズ
            If IsNumeric(.M90_yobi4) = False OrElse CSng(.M90_yobi4) <= 0 Then
                .M90_yobi4 = "9.75"
            End If
            Grid_FontSize = CSng(.M90_yobi4)

            '最小幅、高さ
            If IsNumeric(.M90_yobi5) = False OrElse CInt(.M90_yobi5) <= 0 Then
                .M90_yobi5 = "600"
            End If
            Form_MinHeight = CInt(.M90_yobi5)
            If IsNumeric(.M90_yobi6) = False OrElse CInt(.M90_yobi6) <= 0 Then
                .M90_yobi6 = "800"
            End If
            Form_MinWidth = CInt(.M90_yobi6)

            If IsNumeric(.M90_yobi14) = False OrElse CInt(.M90_yobi14) <= 0 Then
                .M90_yobi14 = "896"
            End If
            ' The start size, 896 high by 1043 wide by default, is used only on automatic
            ' placement in InitForm.
            Form_StartHeight = CInt(.M90_yobi14)

            If IsNumeric(.M90_yobi15) = False OrElse CInt(.M90_yobi15) <= 0 Then
                .M90_yobi15 = "1043"
            End If
            Form_StartWidth = CInt(.M90_yobi15)

            '検索色
            If .M90_yobi7.Trim = "" Then
                .M90_yobi7 = "Orange"
            End If
            ' FromHtml takes colour names such as Orange as well as #RRGGBB text.
            Color_Search = ColorTranslator.FromHtml(.M90_yobi7.Trim)

            '背景色
            If .M90_yobi8.Trim = "" Then
                .M90_yobi8 = "#FFFFFF"
            End If
            Color_Back1 = ColorTranslator.FromHtml(.M90_yobi8.Trim)

            '代替背景色
            If .M90_yobi9.Trim = "" Then
                .M90_yobi9 = "#FFF7F7"
            End If
            Color_Back2 = ColorTranslator.FromHtml(.M90_yobi9.Trim)

        End With
        '列設定の取得

        w_ClassConfig.KeyD_Config.M90_configname = "InputPhoneDialogCol"
        ' Column records are used in ConfigSelect's order, which becomes the grid's column order.
        wResult = w_ClassConfig.ConfigSelect(wDBNo, w_ClassConfig.KeyD_Config, "")
        If wResult = "NG" Then
            'データが発生しない場合・・とりあえず追加する
            ColumnConfig_Cnt = 7
            DepartColIndex = 1
            ReDim ColumnConfig(ColumnConfig_Cnt - 1)

            With ColumnConfig(0)
                .Number = 1
                .Value = "J-Code"
                .ColWidth = 100
                .ColName = .Value
                .FieldName = "jcode"
                .Alignment = 16
            End With
            With ColumnConfig(1)
                .Number = 2
                .Value = "部門"
                .ColWidth = 120
                .ColName = .Value
                .FieldName = "depart"
                .Alignment = 16
            End With
            With ColumnConfig(2)
                .Number = 3
                .Value = "職種"
                .ColWidth = 120
                .ColName = .Value
                .FieldName = "occupation"
                .Alignment = 16
            End With

            With ColumnConfig(3)
                .Number = 4
                .Value = "担当者名"
                .ColWidth = 240
                .ColName = .Value
                .FieldName = "phonebook"
                .Alignment = 16
            End With
            With ColumnConfig(4)
                .Number = 5
                .Value = "カナ名"
                .ColWidth = 160
                .ColName = .Value
                .FieldName = "kananame"
                .Alignment = 16
            End With

            With ColumnConfig(5)
                .Number = 6
                .Value = "内線番号"
                .ColWidth = 85
                .ColName = .Value
                .FieldName = "phsInPhone"
                .Alignment = 16
            End With
            With ColumnConfig(6)
                .Number = 7
                .Value = "外線番号"
                .ColWidth = 120
                .ColName = .Value
                .FieldName = "phsOutPhone"
                .Alignment = 16
            End With


        Else
            ' Config values are parsed with Val. For example, yobi2 "120" gives a width of 120,
            ' and yobi9 "" gives alignment 0, which keeps the default alignment.
            ColumnConfig_Cnt = w_ClassConfig.GetRecordCount()
            ReDim ColumnConfig(ColumnConfig_Cnt - 1)

            Dim iRow As Integer
            Dim wRow As DevClassLib.ClassConfig.TYPE_Config

            ' Reset to -1 so the department feature stays off unless a column's field is depart,
            ' in any letter case; if several match, the last one wins.
            DepartColIndex = -1
            For iRow = 0 To ColumnConfig_Cnt - 1
                wRow = w_ClassConfig.Get_Back_Config(iRow)
                With ColumnConfig(iRow)
                    .Number = wRow.M90_number
                    .Value = wRow.M90_value.Trim
                    .ColWidth = Val(wRow.M90_yobi2) '幅
                    .ColName = wRow.M90_yobi4.Trim '名称
                    .Alignment = Val(wRow.M90_yobi9) '配置
                    .FieldName = wRow.M90_yobi10.Trim 'フィールド名
                    If .FieldName.ToLower = "depart" Then
                        DepartColIndex = iRow
                    End If
                    ' The spelling occurpation in config is accepted and mapped to the field name
                    ' occupation.
                    If .FieldName.ToLower = "occurpation" Then
                        .FieldName = "occupation"
                    End If


                End With
            Next

        End If
        w_ClassConfig = Nothing

    End Sub


    ''' <summary>
    ''' Reuses the button config already loaded by the start form when that form exists and its
    ''' yobi1 is set; otherwise reads MenuBtn itself. Blank image names get default PNG file names.
    ''' </summary>
    Private Sub Select_Config_MenuBtn()
        Dim w_ClassConfig As DevClassLib.ClassConfig
        Dim wDBNo = CStr(DevClassLib.ClassDB.DB_Kind.DB_Kind_ExecPersonMDB)
        Dim wResult As String
        '--ボタンバーの書式情報

        If Not MainProc.cPersonWorkStart Is Nothing AndAlso Not MainProc.cPersonWorkStart.MenuBtnConfig.M90_yobi1 Is Nothing Then
            MenuBtnConfig = MainProc.cPersonWorkStart.MenuBtnConfig
        Else
            w_ClassConfig = New DevClassLib.ClassConfig
            w_ClassConfig.KeyD_Config.M90_configname = "MenuBtn"
            wResult = w_ClassConfig.ConfigSelect(wDBNo, w_ClassConfig.KeyD_Config, "")
            If wResult = "NG" Then
                w_ClassConfig.ConfigClear(MenuBtnConfig)
            Else
                MenuBtnConfig = w_ClassConfig.Get_Back_Config(0)
            End If
            w_ClassConfig = Nothing

        End If


        With MenuBtnConfig
            '--ボタンバー
            If .M90_yobi17.Trim = "" Then
                .M90_yobi17 = "追加(ワーク君).png"   '5/25追加
            End If
            If .M90_yobi18.Trim = "" Then
                .M90_yobi18 = "確定(ワーク君).png"   '5/25追加
            End If
        End With

    End Sub

    ''' <summary>
    ''' Only BtnOk gets an image, from yobi17. Since the icon path always ends with a backslash, the
    ''' image path is never empty here.
    ''' </summary>
    Private Sub Button_Load()

        '5/26追加
        Button_SetImage(BtnOk, INI_IconPath & MenuBtnConfig.M90_yobi17, "追加", "")

    End Sub

    ''' <summary>
    ''' With an image path, shows the image zoomed, moves the caption into the tooltip and clears
    ''' the text. With an empty path or any load failure, it falls back to a plain text button with
    ''' no tooltip. buttonText defaults to caption.
    ''' </summary>
    Private Sub Button_SetImage(ByRef targetButton As Button, ByVal imagePath As String, ByVal caption As String, Optional ByVal buttonText As String = "")
        If buttonText = "" Then
            buttonText = caption
        End If

        Try
            If imagePath <> "" Then
                targetButton.BackgroundImage = CreateImage(imagePath)
                targetButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
                ToolTipBtn.SetToolTip(targetButton, caption)
                targetButton.Text = ""
            Else
                targetButton.BackgroundImage = Nothing
                ToolTipBtn.SetToolTip(targetButton, "")
                targetButton.Text = buttonText
            End If
        Catch ex As Exception
            targetButton.BackgroundImage = Nothing
            ToolTipBtn.SetToolTip(targetButton, "")
            targetButton.Text = buttonText
        End Try
    End Sub

    ''' <summary>
    ''' Shared, so it can be called without a dialog instance; it passes the file name straight to
    ''' PersonWorkStart.CreateImage.
    ''' </summary>
    Public Shared Function CreateImage(ByVal filename As String) As Image
        Return PersonWorkStart.CreateImage(filename)
    End Function

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        PhoneRec_SelectionFix()
    End Sub

    ''' <summary>
    ''' Adds every selected and visible row to the parent input form. It stops early when that form
    ''' is not open, when nothing is selected, or when two selected rows share a J-Code; no row is
    ''' sent until all checks pass.
    ''' </summary>
    Private Sub PhoneRec_SelectionFix()
        Dim selectedIdx As Integer
        Dim Ret As String = ""

        Dim iRow As Integer
        Dim phoneIdx As Integer
        Dim w_jcodeList As Hashtable
        Dim w_phoneRec As DevClassLib.ClassPhone
        Dim cnt As Integer

        ' The parent form is chosen by ParentDiv; Ret stays empty when that form exists.
        Select Case ParentDiv
            Case "1D"
                If MainProc.cPersonWorkInput1D Is Nothing Then
                    Ret = "当直者設定画面(1日)"
                End If
            Case "3D"
                If MainProc.cPersonWorkInput3D Is Nothing Then
                    Ret = "当直者設定画面(3日)"
                End If
            Case Else
                If MainProc.cPersonWorkInput Is Nothing Then
                    Ret = "当直者設定画面(1か月)"
                End If

        End Select

        If Ret <> "" Then
            MessageBox.Show(Ret & "を表示した状態で、再度実行してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' selectedIdx keeps its default 0 when rows are selected, so only an empty selection
        ' reaches the message below.
        If GridMain.SelectedRows.Count > 0 Then
            'セルカーソル対応
        Else
            selectedIdx = -1
        End If

        If selectedIdx < 0 Then
            MessageBox.Show("レコードが選択されていません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Maps each J-Code to "recordIndex|gridRow" of its first selected row, so the duplicate
        ' message can name both rows. Grid rows are shown 1-based, matching the row header
        ' numbers.
        w_jcodeList = New Hashtable
        w_jcodeList.Clear()

        'J-Code重複チェック
        For iRow = 0 To GridMain.RowCount - 1

            ' Rows hidden by a filter are skipped, even if they are still selected.
            If GridMain.Rows(iRow).Selected = True AndAlso GridMain.Rows(iRow).Visible = True Then

                phoneIdx = Val(GridMain.Item(Col_RecIdx, iRow).Value)

                If w_jcodeList.Contains(PhoneRec(phoneIdx).M01_JCode) Then
                    Dim aryTmp = CType(w_jcodeList(PhoneRec(phoneIdx).M01_JCode), String).Split("|"c)
                    Dim DoubleMsg As String
                    Dim wPhoneIdx As Integer = Val(aryTmp(0)) '追加済の担当者
                    Dim wDispIdx2 As Integer = Val(aryTmp(1)) '追加済の表示行

                    DoubleMsg = "選択した担当者の中に、J-Codeの重複があります。追加するには、どちらかのJ-Codeを変更して重複を解消してください。" & vbCrLf & vbCrLf &
                        "　　　J-Code　　担当者名" & vbCrLf &
                        1 + wDispIdx2 & "行目 " & PhoneRec(wPhoneIdx).M01_JCode & "　" & PhoneRec(wPhoneIdx).M01_PhoneBook.Trim & vbCrLf &
                        1 + iRow & "行目 " & PhoneRec(phoneIdx).M01_JCode & "　" & PhoneRec(phoneIdx).M01_PhoneBook.Trim
                    MessageBox.Show(DoubleMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Exit Sub
                End If


                w_jcodeList.Add(PhoneRec(phoneIdx).M01_JCode, phoneIdx & "|" & iRow)
            End If

        Next

        w_phoneRec = New DevClassLib.ClassPhone
        cnt = 0

        For iRow = 0 To GridMain.RowCount - 1

            If GridMain.Rows(iRow).Selected = True AndAlso GridMain.Rows(iRow).Visible = True Then

                ' Same record lookup as in the check loop; the copy below puts this record in
                ' ResultPhoneRec before the parent is notified.
                phoneIdx = Val(GridMain.Item(Col_RecIdx, iRow).Value)

                'For RowSelectionFix
                w_phoneRec.PhoneCopy(PhoneRec(phoneIdx), ResultPhoneRec)

                ' Each row sends AddPerson to the chosen form, and cnt counts only OK replies.
                Select Case ParentDiv
                    Case "1D"
                        'ターゲット画面に通知
                        If MainProc.cPersonWorkInput1D.NotifyProcess(Me.Name, "AddPerson", -1, "") = "OK" Then
                            cnt += 1
                        End If
                    Case "3D"
                        'ターゲット画面に通知
                        If MainProc.cPersonWorkInput3D.NotifyProcess(Me.Name, "AddPerson", -1, "") = "OK" Then
                            cnt += 1
                        End If
                    Case Else
                        'ターゲット画面に通知
                        If MainProc.cPersonWorkInput.NotifyProcess(Me.Name, "AddPerson", -1, "", "") = "OK" Then
                            cnt += 1
                        End If
                End Select

                ' Deselects each processed row, whether or not the parent accepted it, so a second
                ' click does not send it again.
                GridMain.Rows(iRow).Selected = False
            End If

        Next


        ' RedispPerson is sent once after all rows, even when none were accepted.
        Select Case ParentDiv
            Case "1D"
                '対象画面を再表示
                MainProc.cPersonWorkInput1D.NotifyProcess(Me.Name, "RedispPerson", -1, "")
            Case "3D"
                '対象画面を再表示
                MainProc.cPersonWorkInput3D.NotifyProcess(Me.Name, "RedispPerson", -1, "")
            Case Else
                '対象画面を再表示
                MainProc.cPersonWorkInput.NotifyProcess(Me.Name, "RedispPerson", -1, "", "")
        End Select

        ' No message is shown when nothing was accepted.
        If cnt > 0 Then
            MessageBox.Show("担当者一覧に追加しました。(" & cnt & "件)", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Recomputes visibility from scratch: all rows are shown, then each On column hides rows whose
    ''' value is not checked, so filters on several columns combine with AND. The panel is hidden
    ''' and stripes are redone for the new visible set.
    ''' </summary>
    Private Sub PhoneRec_Filter()
        Dim ibRow As Integer
        '一旦すべて表示
        For ibRow = 0 To GridMain.RowCount - 1
            GridMain.Rows(ibRow).Visible = True
        Next ibRow

        'フィルター非表示
        PnlFilter.Hide()

        'フィルター結果反映
        Filter_DispProc()
        'ストライプ調整
        GridMain_SetBackColor()

        'VS0.5.9 最初に Visible な行を表示位置にする 2020/4/20
        For ibRow = 0 To GridMain.RowCount - 1
            If GridMain.Rows(ibRow).Visible = True Then
                GridMain.FirstDisplayedScrollingRowIndex = ibRow
                Exit For
            End If
        Next ibRow

    End Sub

    ''' <summary>
    ''' Gives every grid column, the hidden index column included, an Off filter. Because
    ''' GridMain_Init calls it, a column rebuild starts unfiltered.
    ''' </summary>
    Private Sub Filter_Init()
        Dim ibCol As Integer
        ReDim FilterColumn(GridMain.Columns.Count)

        For ibCol = 0 To GridMain.Columns.Count - 1
            FilterColumn(ibCol).Clear()
        Next ibCol
    End Sub

    ''' <summary>
    ''' Positions the panel under the clicked header and fills the tree with the column's values.
    ''' The list comes only from cells in visible rows, so values hidden by any active filter, this
    ''' column's own included, are not offered. Every node starts checked.
    ''' </summary>
    Private Sub Filter_Create(ByVal targetcol As Integer, ByVal xGridView As Integer, ByVal yGridView As Integer)

        Dim ibRow As Integer

        FilterCreating = True
        FilterCol = targetcol

        Cursor.Current = Cursors.WaitCursor

        'フィルター一覧作成
        PnlFilter.Location = New Point(xGridView + GridMain.Left, yGridView + GridMain.Top)

        ' Keeps the panel inside the grid's right edge. Example: grid width 900, panel width 250
        ' and a computed right edge of 1000 moves Left to 650.
        If PnlFilter.Right > GridMain.Width Then
            PnlFilter.Left = GridMain.Width - PnlFilter.Width
        End If

        ' The panel stretches down to 2 pixels above the grid's bottom.
        PnlFilter.Height = GridMain.Height - yGridView - 2
        With FilterTreeView
            .Height = PnlFilter.Height - FilterTreeView.Top - 6

            .Nodes.Clear()

            ' Placeholder node shown while Filter_TreeViewItems scans the grid.
            .Nodes.Add("一覧作成中...")
            .Refresh()

            BtnFilterDisp.Enabled = True    '[絞込実行]ボタン
            PnlFilter.Show()
            Filter_TreeViewItems(FilterCol)

            ' The tree is hidden while nodes are added, then shown again.
            .Visible = False
            .Nodes.Clear()
            .CheckBoxes = True
            .Scrollable = True

            For ibRow = 0 To TreeViewCnt - 1

                .Nodes.Add(TreeViewItems(ibRow))
                ' Nodes follow TreeViewItems order, so a node's index equals its item index in
                ' FilterColumn.
                .Nodes(ibRow).Checked = True

            Next ibRow
            .Visible = True
            .Scrollable = False
            .Scrollable = True 'Truncation対処
        End With 'FilterTreeView

        ' Placeholder text shown in silver; the GotFocus handler clears it on first entry.
        TxtTreeSearch.ForeColor = Color.Silver
        TxtTreeSearch.Text = "検索文字"


        ' Node clicks are handled again from here on.
        FilterCreating = False
        Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Hides visible rows whose cell value is not among the checked items of an On column, then
    ''' colours the headers. Checked items exclude index 0, the select-all entry, and the blank
    ''' entry is mapped back to "" to match empty cells.
    ''' </summary>
    Private Sub Filter_DispProc()
        Dim ibCol As Integer
        Dim FilterOn As Integer

        ' FilterColumn is Nothing until GridMain_Init has run Filter_Init.
        If FilterColumn Is Nothing Then Exit Sub

        For ibCol = 0 To GridMain.ColumnCount - 1
            If FilterColumn(ibCol).FilterStatus = "On" Then
                FilterOn += 1
            End If
        Next

        If FilterOn = 0 Then Exit Sub

        For ibCol = 0 To GridMain.Columns.Count - 1
            If FilterColumn(ibCol).FilterStatus = "On" Then
                Dim ibRow As Integer
                Dim ibItem As Integer
                ' Starts as an empty array and grows by one per checked item.
                Dim FilterItemActive(-1) As String
                Dim FilterItemActiveCount As Integer = 0
                For ibItem = 1 To FilterColumn(ibCol).FilterItemCount - 1

                    If FilterColumn(ibCol).FilterCheck(ibItem) = True Then
                        ReDim Preserve FilterItemActive(FilterItemActiveCount)
                        If FilterColumn(ibCol).FilterItem(ibItem) = TV_Space Then
                            FilterItemActive(FilterItemActiveCount) = ""
                        Else
                            FilterItemActive(FilterItemActiveCount) = FilterColumn(ibCol).FilterItem(ibItem)
                        End If
                        FilterItemActiveCount += 1
                    End If
                Next ibItem

                For ibRow = 0 To GridMain.RowCount - 1
                    ' Rows hidden by an earlier column are not re-tested. Example: column 1 On
                    ' with A and B checked hides a row whose value is C, and a blank row stays
                    ' only if the blank entry is checked.
                    If GridMain.Rows(ibRow).Visible = True Then
                        '現在の行を非表示にして・・・ヒットしたら見せればよいか・・・
                        If Not FilterItemActive.Contains(CStr(GridMain.Item(ibCol, ibRow).Value)) Then
                            GridMain.Rows(ibRow).Visible = False
                        End If
                    End If
                Next ibRow


            End If


        Next ibCol


        'フィルター列見出し色変更
        For ibCol = 0 To GridMain.Columns.Count - 1
            If FilterColumn(ibCol).FilterStatus = "On" Then
                Dim ibItem As Integer
                Dim ioApply As Integer = 0
                For ibItem = 1 To FilterColumn(ibCol).FilterItemCount - 1

                    If FilterColumn(ibCol).FilterCheck(ibItem) = True Then
                        ioApply += 1
                    End If
                Next ibItem

                ' Compares the checked real items with the real item count of the initial list,
                ' that is the Init count minus the select-all entry. Example: an initial list of
                ' select-all, A, B and C has count 4, so 3 checked items means no effective filter
                ' and the header gets the plain colours.
                If ioApply = FilterColumn(ibCol).FilterInitItemCount - 1 Then
                    'フィルターはOnだけど対象すべてを選択している場合はフィルターで絞り込まれてないことと同義
                    GridMain.Columns(ibCol).HeaderCell.Style.BackColor = FiltercolIBColor
                    GridMain.Columns(ibCol).HeaderCell.Style.ForeColor = FiltercolIBColor
                Else
                    GridMain.Columns(ibCol).HeaderCell.Style.BackColor = FiltercolCBColor
                    GridMain.Columns(ibCol).HeaderCell.Style.ForeColor = FiltercolCFColor

                End If
            End If
        Next ibCol

    End Sub

    ''' <summary>
    ''' Builds the node list for one column from visible cells: distinct non-blank values, sorted,
    ''' after the select-all text, with the blank entry appended when any blank cell is seen. It
    ''' also resets the column's FilterItem and FilterCheck to this list, all checked, and captures
    ''' the Init list only while the column is Off.
    ''' </summary>
    Private Sub Filter_TreeViewItems(ByVal targetcol As Integer)
        'フィルター一覧（ノード一覧）を作成 nullを空白として末尾につける
        'すべて選択の文字指定
        Dim ibRow As Integer
        Dim FilterItemWork() As String = Nothing
        Dim FilterItemCount As Integer
        Dim ix As Integer
        Dim isBlank As Boolean = False


        FilterItemCount = 0
        ' Starts with one Nothing slot, which the first value overwrites.
        ReDim Preserve FilterItemWork(FilterItemCount)

        For ibRow = 0 To GridMain.RowCount - 1

            '作成済みでないかつ　visible
            If GridMain.Item(targetcol, ibRow).Visible = True Then
                ' Values already listed are skipped; a value that trims to empty only sets
                ' isBlank.
                If FilterItemWork.Contains(GridMain.Item(targetcol, ibRow).Value.ToString) = False Then
                    'ヌルはフィルター項目に含まないが、レコードの有無は確認する
                    If GridMain.Item(targetcol, ibRow).Value.ToString.Trim = "" Then
                        isBlank = True
                    Else
                        ReDim Preserve FilterItemWork(FilterItemCount)
                        FilterItemWork(FilterItemCount) = GridMain.Item(targetcol, ibRow).Value.ToString
                        FilterItemCount += 1
                    End If

                End If
            End If
        Next ibRow

        ' When there is no non-blank value, the array holds just the Nothing slot and TreeViewCnt
        ' becomes 1, the select-all entry alone.
        Array.Sort(FilterItemWork)

        TreeViewItems = Nothing
        ' Example: visible values B, A, B and one blank give FilterItemWork A, B and isBlank.
        ' TreeViewCnt becomes 3 and then 4, with the items select-all, A, B and blank, and
        ' FilterItemCount ends at 4.
        TreeViewCnt = FilterItemCount + 1
        ReDim TreeViewItems(TreeViewCnt)

        TreeViewItems(0) = TV_AllSelect
        For ix = 0 To FilterItemCount - 1
            TreeViewItems(ix + 1) = FilterItemWork(ix)
        Next ix
        If isBlank = True Then
            ReDim Preserve TreeViewItems(TreeViewCnt)
            TreeViewItems(TreeViewCnt) = TV_Space
            TreeViewCnt += 1
        End If
        '一覧数に添字
        ReDim FilterColumn(targetcol).FilterItem(TreeViewCnt)
        ReDim FilterColumn(targetcol).FilterCheck(TreeViewCnt)

        ' Arrays are sized TreeViewCnt+1, one spare slot. The Init list is captured only while
        ' Off, so a column that is already On keeps its earlier list for the comparison in
        ' Filter_DispProc.
        If FilterColumn(targetcol).FilterStatus = "Off" Then
            '初期化
            ReDim FilterColumn(targetcol).FilterInitItem(TreeViewCnt)
            ReDim FilterColumn(targetcol).FilterInitCheck(TreeViewCnt)
            FilterColumn(targetcol).FilterInitItemCount = TreeViewCnt
        End If

        For ix = 0 To TreeViewCnt - 1
            FilterColumn(targetcol).FilterItem(ix) = TreeViewItems(ix)
            FilterColumn(targetcol).FilterCheck(ix) = True

            If FilterColumn(targetcol).FilterStatus = "Off" Then
                FilterColumn(targetcol).FilterInitItem(ix) = TreeViewItems(ix)
                FilterColumn(targetcol).FilterInitCheck(ix) = True
            End If
        Next ix
        FilterColumn(targetcol).FilterItemCount = TreeViewCnt

    End Sub
    ''' <summary>
    ''' Turns the column On and copies node checks into FilterCheck by matching node text, starting
    ''' from all unchecked. Node 0's check lands in FilterCheck(0), which Save_DepartFilter reads.
    ''' For the department column the choice is saved before the grid is refiltered.
    ''' </summary>
    Private Sub BtnFilterDisp_Click(sender As Object, e As EventArgs) Handles BtnFilterDisp.Click

        Dim ibFilterTreeView As Integer
        Dim ibFilterColumn As Integer
        Dim OnCount As Integer = 0

        PnlFilter.Hide()

        If FilterColumn(FilterCol).FilterStatus = "Off" Then
            FilterColumn(FilterCol).FilterStatus = "On"
        End If
        '一旦全部off
        For ibFilterColumn = 0 To FilterColumn(FilterCol).FilterItemCount - 1
            FilterColumn(FilterCol).FilterCheck(ibFilterColumn) = False
        Next ibFilterColumn


        For ibFilterTreeView = 0 To FilterTreeView.Nodes.Count - 1
            For ibFilterColumn = 0 To FilterColumn(FilterCol).FilterItemCount - 1

                If FilterTreeView.Nodes(ibFilterTreeView).Text = FilterColumn(FilterCol).FilterItem(ibFilterColumn) Then
                    FilterColumn(FilterCol).FilterCheck(ibFilterColumn) = FilterTreeView.Nodes(ibFilterTreeView).Checked

                    If FilterColumn(FilterCol).FilterCheck(ibFilterColumn) = False Then
                        Exit For
                    Else
                        OnCount += 1
                        Exit For
                    End If
                End If
            Next ibFilterColumn

        Next ibFilterTreeView

        If FilterCol = DepartColIndex Then Save_DepartFilter()

        PhoneRec_Filter()

    End Sub

    ''' <summary>
    ''' Turns this column Off and refilters. Its FilterItem and Init lists stay, and the Init list
    ''' is captured again the next time the column is opened while Off. Saving with the status Off
    ''' stores an empty department list.
    ''' </summary>
    Private Sub BtnFilterLift_Click(sender As Object, e As EventArgs) Handles BtnFilterLift.Click
        '解除
        PnlFilter.Hide()
        FilterColumn(FilterCol).FilterStatus = "Off"
        If FilterCol = DepartColIndex Then Save_DepartFilter()

        PhoneRec_Filter()


        'フィルター列見出し色
        GridMain.Columns(FilterCol).HeaderCell.Style.BackColor = FiltercolIBColor
        GridMain.Columns(FilterCol).HeaderCell.Style.ForeColor = FiltercolIBColor

    End Sub

    ''' <summary>
    ''' Closes the panel without changing any filter.
    ''' </summary>
    Private Sub BtnFilterClose_Click(sender As Object, e As EventArgs) Handles BtnFilterClose.Click
        'フィルター終了
        PnlFilter.Hide()
    End Sub

    ''' <summary>
    ''' Keeps the select-all node and the Apply button consistent with the other nodes. Toggling
    ''' node 0 sets every node; unchecking one node while all were checked clears node 0; checking
    ''' the last unchecked node checks node 0. Apply is disabled when no item is checked.
    ''' </summary>
    Private Sub FilterTreeView_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles FilterTreeView.NodeMouseClick
        Dim ibCount As Integer = 0
        Dim ibIdx As Integer

        '解除の状態は除く
        If FilterCreating = True Then Exit Sub

        If e.Node.Index = 0 Then
            For ibIdx = 0 To FilterTreeView.Nodes.Count - 1
                FilterTreeView.Nodes(ibIdx).Checked = e.Node.Checked
            Next ibIdx
        ElseIf FilterTreeView.Nodes(0).Checked = True Then
            If e.Node.Checked = False Then
                '全選択の解除
                FilterTreeView.Nodes(0).Checked = False
                ' All real nodes were checked and one was just cleared; for example, 5 nodes
                ' (select-all plus 4) leaves 3 checked.
                ibCount = FilterTreeView.Nodes.Count - 2
            End If
        Else
            '選択数カウント
            For ibIdx = 1 To FilterTreeView.Nodes.Count - 1
                If FilterTreeView.Nodes(ibIdx).Checked = True Then
                    ibCount += 1
                End If
            Next ibIdx
            If e.Node.Checked = True AndAlso ibCount = FilterTreeView.Nodes.Count - 1 Then
                FilterTreeView.Nodes(0).Checked = True
            End If
        End If

        If FilterTreeView.Nodes(0).Checked = True Then
            BtnFilterDisp.Enabled = True
        Else
            If ibCount = 0 Then
                BtnFilterDisp.Enabled = False
            Else
                BtnFilterDisp.Enabled = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' A click on a node's label toggles its checkbox, so the text acts like the box.
    ''' </summary>
    Private Sub FilterTreeView_MouseDown(sender As Object, e As MouseEventArgs) Handles FilterTreeView.MouseDown
        'ラベルをクリックでﾁｪｯｸON/OFF
        Dim ht As TreeViewHitTestInfo = FilterTreeView.HitTest(e.Location)
        If ht.Location = TreeViewHitTestLocations.Label Then
            ht.Node.Checked = Not ht.Node.Checked
        End If

    End Sub

    ''' <summary>
    ''' Stripes only visible rows, so hidden rows do not break the alternation; for example, with
    ''' rows 0 and 2 visible and row 1 hidden, they get Back1 and Back2. Cells are restyled only
    ''' when the first cell's colour differs.
    ''' </summary>
    Private Sub GridMain_SetBackColor()
        Dim w_colorFlg As Integer = 0
        'ストライプ調整
        For ibRow As Integer = 0 To GridMain.RowCount - 1

            If GridMain.Rows(ibRow).Visible Then


                Dim wColor As Color

                If w_colorFlg Mod 2 = 0 Then
                    wColor = Color_Back1
                Else
                    wColor = Color_Back2
                End If

                'バックカラーの再設定（ストライプ）
                If GridMain.Rows(ibRow).Cells(0).Style.BackColor <> wColor Then

                    '背景色の再設定（ストライプ）
                    For Each c As DataGridViewCell In GridMain.Rows(ibRow).Cells
                        c.Style.BackColor = wColor
                    Next
                End If
                w_colorFlg += 1

            End If

        Next ibRow

    End Sub

    ''' <summary>
    ''' A user sort moves rows, so the stripes are recomputed.
    ''' </summary>
    Private Sub GridMain_Sorted(sender As Object, e As EventArgs) Handles GridMain.Sorted
        'ソート処理が終わったときのイベントハンドラ
        GridMain_SetBackColor()
    End Sub

    ''' <summary>
    ''' Draws each row's 1-based grid index in the row header, right-aligned and vertically centred.
    ''' Hidden rows keep their numbers, so a filtered grid can show gaps such as 1, 3, 4.
    ''' </summary>
    Private Sub GridMain_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles GridMain.RowPostPaint
        Dim formatFlags As TextFormatFlags = TextFormatFlags.VerticalCenter
        'もしくは TextFormatFlags.Top
        formatFlags = (formatFlags Or TextFormatFlags.Right)
        ' The width leaves a 4-pixel right margin in the header.
        Dim rect As Rectangle = New Rectangle(e.RowBounds.Location.X, e.RowBounds.Location.Y, GridMain.RowHeadersWidth - 4, e.RowBounds.Height)

        '描画する（Mono では InheritedRowStyle の Font・ForeColor が未設定のことがあるため、グリッドの値で補う）
        TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), If(e.InheritedRowStyle.Font, GridMain.Font), rect, If(e.InheritedRowStyle.ForeColor.IsEmpty, GridMain.ForeColor, e.InheritedRowStyle.ForeColor), formatFlags)

    End Sub

    ''' <summary>
    ''' Stores the department filter per user in one M09_Name row of division K01, in yobi1 to
    ''' yobi20, and mirrors it in UserDepartList. Checked items fill the yobi slots in list order,
    ''' up to 20, and the rest are set to ''. When the filter is Off, or select-all is checked with
    ''' an unchanged list, all 20 are cleared. The row is updated if it exists, otherwise inserted.
    ''' </summary>
    Private Sub Save_DepartFilter()
        '部門のフィルタ選択を保存
        'M09_Name構成
        'namecode = ログインユーザーID
        'namedivision = "K01"
        'yobi1～yobi20 = 選択した部門名

        Dim DepartSentence As String = ""
        Dim DepartChecked As Boolean
        Dim ibFilterIndex As Integer
        Try
            With FilterColumn(DepartColIndex)
                ' Select-all checked with the same item count as the initial list means no real
                ' restriction.
                DepartChecked = .FilterCheck(0) AndAlso .FilterItemCount = .FilterInitItemCount
                If .FilterStatus = "On" AndAlso Not DepartChecked Then
                    Dim ibDepart As Integer = 1
                    For ibFilterIndex = 1 To .FilterItemCount - 1
                        If .FilterCheck(ibFilterIndex) Then
                            If ibDepart > 1 Then
                                DepartSentence &= ","
                            End If
                            ' Single quotes are doubled for the SQL literal. Example: checked A
                            ' and B give yobi1 = 'A',yobi2 = 'B', then yobi3 through yobi20 = ''.
                            DepartSentence &= "yobi" & ibDepart & " = '" & Replace(.FilterItem(ibFilterIndex), "'", "''") & "'"
                            UserDepartList(ibDepart) = .FilterItem(ibFilterIndex)
                            ibDepart += 1
                            ' With more than 20 checked departments, the rest are dropped.
                            If ibDepart > MAX_UserDepart Then Exit For
                        End If
                    Next ibFilterIndex

                    Do While ibDepart <= MAX_UserDepart
                        DepartSentence &= ",yobi" & ibDepart & " = ''"
                        UserDepartList(ibDepart) = ""
                        ibDepart += 1

                    Loop

                Else
                    'すべての部門の同義
                    For ibDepart As Integer = 1 To MAX_UserDepart
                        If ibDepart > 1 Then
                            DepartSentence &= ","
                        End If
                        DepartSentence &= "yobi" & ibDepart & " = ''"
                        UserDepartList(ibDepart) = ""
                    Next
                End If

            End With
        Catch ex As Exception
            ' An error while building the text leaves the saved row untouched.
            Exit Sub


        End Try

        Cursor.Current = Cursors.WaitCursor

        ' When a row exists, the UPDATE is built as text over Cnn and stamps the time, user and
        ' host.
        If UserRecordExist(R_UserCode) Then

            Dim w_ClassDB = New DevClassLib.ClassDB
            Dim wSql As String

            Try
                w_ClassDB.DB_Connect(Cnn, HiKg, HiKan, "")

                wSql = "UPDATE M09_Name SET " &
                           DepartSentence &
                           ",updatedate = '" & Now.ToString("yyyy/MM/dd HH:mm:ss") & "'" &
                           ",updateid = '" & Replace(R_UserCode, "'", "''") & "'" &
                           ",updateterminal = '" & System.Net.Dns.GetHostName() & "'" &
                           " WHERE namecode = '" & Replace(R_UserCode, "'", "''") & "'" &
                           " AND namedivision = 'K01'"

                Cnn.Execute(wSql)

            Catch ex As Exception
                MessageBox.Show("部門選択一覧を保存できませんでした。利用者:" & R_UserCode & vbCrLf &
                                ex.Message, "設定保存", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Disconnect runs whether or not the update succeeded.
                w_ClassDB.DB_Disconnect(Cnn)
                w_ClassDB = Nothing

            End Try

        Else
            'INSERT
            Dim w_ClassName As New DevClassLib.ClassName

            ' With no row yet, one is inserted through ClassName, using the list the loops above
            ' wrote into UserDepartList.
            Try
                Dim w_Name As DevClassLib.ClassName.TYPE_Name
                w_Name = New DevClassLib.ClassName.TYPE_Name
                w_ClassName.NameClear(w_Name)

                w_Name.M09_namecode = R_UserCode
                ' The #Admin id gets fixed display names; any other id uses the id itself.
                If R_UserCode = "#Admin" Then
                    w_Name.M09_namename = "管理者"
                    w_Name.M09_shortname1 = "Admin"
                    w_Name.M09_linkdivision1 = "(このユーザIDではログインしません)"
                    w_Name.M09_linkdivision2 = "特権管理者"
                Else
                    w_Name.M09_namename = R_UserCode
                    w_Name.M09_shortname1 = R_UserCode
                    w_Name.M09_linkdivision1 = "(Name未登録ユーザID)"
                    w_Name.M09_linkdivision2 = "特権管理者"
                End If
                w_Name.M09_comment = "(自動生成レコード)"
                w_Name.M09_namedivision = "K01"

                w_Name.M09_line = 19991

                For iRow As Integer = 1 To MAX_UserDepart
                    w_Name.yobiTbl(iRow) = UserDepartList(iRow)
                Next iRow

                w_Name.M09_adddate = Now.ToString("yyyy/MM/dd HH:mm:ss")
                w_Name.M09_addid = R_UserCode
                w_Name.M09_addterminal = System.Net.Dns.GetHostName()

                w_ClassName.NameInsert_T(w_Name)

            Catch ex As Exception
                MessageBox.Show("部門選択一覧を保存できませんでした。利用者:" & R_UserCode & vbCrLf &
                                ex.Message, "設定保存", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                w_ClassName = Nothing

            End Try

        End If


        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clears UserDepartList first, then fills slots 1 to 20 from the first K01 row for the user.
    ''' If the query is not OK or throws, the list stays empty, which Set_DepartFilter treats as no
    ''' saved filter.
    ''' </summary>
    Private Sub Load_DepartFilter(ByVal userId As String)
        '部門のフィルタ選択を復元　　　userにつき一行しかないことを保証して抽出する

        Dim w_ClassName As New DevClassLib.ClassName

        Dim iRow As Integer
        For iRow = 1 To MAX_UserDepart
            UserDepartList(iRow) = ""
        Next

        Try
            With w_ClassName
                .KeyD_Name.M09_namecode = userId
                .KeyD_Name.M09_namedivision = "K01"

                If .NameSelect(13) = "OK" Then
                    For iRow = 1 To MAX_UserDepart
                        UserDepartList(iRow) = w_ClassName.Get_Back_Name(0).yobiTbl(iRow)
                    Next
                End If


            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Restores the saved department filter at load, which needs the grid already filled. It builds
    ''' the department list while the column is still Off, so the Init list is captured, then
    ''' unchecks everything, turns the column On and checks items whose text equals a saved name.
    ''' Saved names no longer present are ignored, and select-all stays unchecked.
    ''' </summary>
    Private Sub Set_DepartFilter(ByVal userId As String)
        'userに対して部門を選択
        Load_DepartFilter(userId)
        ' Nothing is restored when there is no department column or slot 1 is empty; saving always
        ' fills slots from 1, so an empty slot 1 means no saved choice.
        If DepartColIndex < 0 OrElse UserDepartList(1) = "" Then Exit Sub

        Dim iItem As Integer
        Dim iUserDept As Integer
        Filter_TreeViewItems(DepartColIndex)
        With FilterColumn(DepartColIndex)
            '全てoff
            For iItem = 0 To .FilterItemCount - 1
                .FilterCheck(iItem) = False
            Next
            .FilterStatus = "On"
            '設定を反映
            For iUserDept = 1 To MAX_UserDepart
                For iItem = 0 To .FilterItemCount - 1
                    If UserDepartList(iUserDept) = .FilterItem(iItem) Then
                        .FilterCheck(iItem) = True
                        Exit For
                    End If
                Next
            Next

            '反映
            PhoneRec_Filter()


        End With


    End Sub

    ''' <summary>
    ''' Counts the K01 rows for the user, with single quotes in the id doubled, and returns True
    ''' when the count is above 0.
    ''' </summary>
    Private Function UserRecordExist(ByVal userId As String) As Boolean
        '指定されたユーザーIDのレコードがあればTrue
        Dim w_ClassDB As New DevClassLib.ClassDB
        Dim wB As ADODB.Recordset
        Dim wRowCount As Integer = 0
        Try
            w_ClassDB.DB_Connect(Cnn, HiKg, HiKan, "")

            wB = New ADODB.Recordset
            Dim wSql = "SELECT COUNT(*) AS RecordCount FROM M09_Name WHERE namedivision = 'K01' AND namecode = '" & Replace(userId, "'", "''") & "'"
            wB.Open(wSql, Cnn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

            If wB.EOF = False Then
                wRowCount = Val(wB.Fields("RecordCount").Value)
            End If
            wB.Close()


        Catch ex As Exception
            ' A failed lookup counts as a found record, so Save_DepartFilter inserts no second row
            ' for the user.
            wRowCount = 1

        Finally
            w_ClassDB.DB_Disconnect(Cnn)
            w_ClassDB = Nothing

        End Try

        Return wRowCount > 0
    End Function
    '検索
    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        GridMain_Search(TxtSearch.Text)
    End Sub

    ''' <summary>
    ''' Enter runs the same search as the button.
    ''' </summary>
    Private Sub TxtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSearch.KeyDown
        'Enterのときは検索
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                GridMain_Search(TxtSearch.Text)
        End Select
    End Sub

    ''' <summary>
    ''' Selects every visible row in which any visible column contains the text as a case-sensitive
    ''' substring, counts those rows and scrolls to the first hit. Empty text just clears the
    ''' selection and hides the count label. The selected rows can then be added with the add
    ''' button.
    ''' </summary>
    Private Sub GridMain_Search(ByVal targetText As String)
        '選択
        Try
            GridMain.ClearSelection()
            If targetText = "" Then

                LblSearchMsg.Hide()
                Exit Sub
            End If

            Dim searchTop As Integer = -1
            Dim hitCnt As Integer = 0

            For iRow As Integer = 0 To GridMain.RowCount - 1
                If GridMain.Rows(iRow).Visible Then
                    For iCol As Integer = 0 To GridMain.ColumnCount - 1
                        If GridMain.Columns(iCol).Visible Then
                            If StrNVL(GridMain.Item(iCol, iRow).Value).Contains(targetText) Then
                                GridMain.Rows(iRow).Selected = True
                                hitCnt += 1
                                ' One hit per row is enough, so the column loop ends; only the
                                ' first matching row is remembered for scrolling.
                                If searchTop <> -1 Then
                                    Exit For
                                Else
                                    searchTop = iRow
                                    Exit For
                                End If

                            End If
                        End If
                    Next
                End If
            Next
            If hitCnt > 0 Then
                GridMain.FirstDisplayedScrollingRowIndex = searchTop

            End If
            LblSearchMsg.Text = hitCnt & " 件"
            LblSearchMsg.Show()

        Catch ex As Exception
            '検索エラー

        End Try

    End Sub

    ''' <summary>
    ''' Enter in the tree search box checks the matching nodes.
    ''' </summary>
    Private Sub TxtTreeSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtTreeSearch.KeyDown
        'Enterのときは検索
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                Filter_TreeSearch(TxtTreeSearch.Text)
        End Select

    End Sub
    ''' <summary>
    ''' Checks the nodes whose text contains the search text, unchecks the rest, clears the
    ''' select-all node, scrolls to the first match and enables Apply only when something matched.
    ''' Empty text only clears the select-all node; the other nodes keep their state.
    ''' </summary>
    Private Sub Filter_TreeSearch(ByVal targetText As String)
        'Treeview選択
        Try
            '一旦全部クリア

            FilterTreeView.Nodes(0).Checked = False
            If targetText = "" Then
                Exit Sub
            End If

            Dim searchTop As Integer = -1
            Dim hitCnt As Integer = 0

            For iNode As Integer = 1 To FilterTreeView.Nodes.Count - 1

                If FilterTreeView.Nodes(iNode).Text.Contains(targetText) Then
                    FilterTreeView.Nodes(iNode).Checked = True
                    hitCnt += 1
                    If searchTop = -1 Then
                        searchTop = iNode
                    End If

                Else

                    FilterTreeView.Nodes(iNode).Checked = False
                End If

            Next
            If hitCnt > 0 Then
                FilterTreeView.TopNode = FilterTreeView.Nodes(searchTop)

                BtnFilterDisp.Enabled = True
                BtnFilterDisp.Focus()
            Else
                BtnFilterDisp.Enabled = False
            End If
        Catch ex As Exception
            'Enterした時の警告音を抑制


        End Try
    End Sub


    ''' <summary>
    ''' Clears the silver placeholder the first time the box gains focus; typed text stays
    ''' afterwards because its colour is then black.
    ''' </summary>
    Private Sub TxtTreeSearch_GotFocus(sender As Object, e As EventArgs) Handles TxtTreeSearch.GotFocus
        If TxtTreeSearch.ForeColor = Color.Silver Then
            TxtTreeSearch.ForeColor = Color.Black
            TxtTreeSearch.Text = ""
        End If
    End Sub
End Class
