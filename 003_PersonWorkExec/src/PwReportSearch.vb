''' <summary>
''' A search window lists diary records around the target date passed to the constructor, and sends
''' one record's report text to the open diary edit form. Load reads the layout and column config,
''' restores the last combo and radio choice from the saved Other string, builds the grid and reads
''' the first records. Later changes to the date range or scope re-read through GridMain_ReDisp, but
''' only after Shown has set Flg_Shown, so setting controls in code does not start extra reads. Each
''' grid row keeps its ReportRec index in a hidden last column, so sorting and filtering do not lose
''' the link to the record. On top of the shown rows sit column value filters in a tree panel, a
''' text search painted in red, copy, transfer and image or export output; closing writes the
''' choices back in the same key|value form that Load_IniSetting reads.
''' </summary>
Public Class PwReportSearch

    Private HiKg As String
    Private HiKan As String

    Private Cnn As ADODB.Connection
    ''' <summary>
    ''' False until the form's Shown event. The combo and radio change handlers re-read records only
    ''' while it is True, so InitForm and the restore in ReportRec_Read can set those controls
    ''' without starting a read.
    ''' </summary>
    Private Flg_Shown As Boolean = False
    Private R_scale As String = "100"
    ''' <summary>
    ''' Multiplies the configured font size and row height. InitForm sets it to 1.0, so the config
    ''' values are used as they are.
    ''' </summary>
    Private Grid_Scale As Single = 1.0
    Private Grid_OrgWidth As Integer

    Private Form_OrgWidth As Integer
    Private Form_OrgHeight As Integer

    'レコード最大取得件数
    Private DefalutReadCnt As Long = 1000
    '選択保持用
    Private Bak_ComboIndex As Integer = -1
    ''' <summary>
    ''' The last selection that was read and shown, kept so a refused large read can go back to it.
    ''' -1 means nothing has been accepted yet, which changes the question's wording and makes a
    ''' refusal fall back to combo 0 and radio 2.
    ''' </summary>
    Private Bak_RadioIndex As Integer = -1
    '表示項目設定格納
    Private Ini_Other As String

    ''' <summary>
    ''' The current selection. Load_IniSetting sets it from saved settings, each ReportRec_Read
    ''' overwrites it from the controls, and Local_Unload saves it on close.
    ''' </summary>
    Private Ini_ComboIndex As Integer = -1
    Private Ini_RadioIndex As Integer = -1

    'Config情報格納:日誌検索情報
    Private PwReportSearchConfig As DevClassLib.ClassConfig.TYPE_Config
    'Config情報格納:表示設定
    Private Structure ColumnConfig_Type
        ''' <summary>
        ''' One entry per visible grid column, in grid order. Value chooses the special display
        ''' cases in GridMain_Disp (ShiftName, Comment) and marks the Report column; for the other
        ''' columns, FieldName is the field passed to GetFieldData. Alignment is coded 16, 32 or 64
        ''' for left, centre or right.
        ''' </summary>
        Dim Number As Integer
        Dim Value As String
        Dim ColWidth As Integer
        Dim ColName As String
        Dim Alignment As Integer
        Dim FieldName As String
    End Structure
    ''' <summary>
    ''' Holds ColumnConfig_Cnt entries. The grid always gets one more, hidden, column after them.
    ''' </summary>
    Private ColumnConfig() As ColumnConfig_Type
    Private ColumnConfig_Cnt As Integer
    ''' <summary>
    ''' Set by GridMain_Init to the grid column whose Value is "Report". It stays at its last value
    ''' or -1 when no column has that Value.
    ''' </summary>
    Private ReportColIdx As Integer = -1
    Private Color_Search As Color
    ''' <summary>
    ''' Colours for the two stripes. GridMain_SetBackColor alternates them over visible rows only,
    ''' so the stripes follow what is shown after filtering or sorting.
    ''' </summary>
    Private Color_Back1 As Color
    Private Color_Back2 As Color

    ''' <summary>
    ''' Index of the hidden column that stores each row's position in ReportRec. GridMain_Init sets
    ''' it to ColumnConfig_Cnt, so it is always the last column.
    ''' </summary>
    Private Col_RecIdx As Integer = 0

    'データ格納用
    Private ReportRec() As DevClassLib.ClassPwReport.Type_PwReport
    ''' <summary>
    ''' Number of filled elements. When it is 0, ReportRec is left as Nothing and the grid gets no
    ''' rows.
    ''' </summary>
    Private ReportRec_Cnt As Integer

    '作業画面サイズ格納
    Private SagyouHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Private SagyouWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width

    '行の高さ
    Private Grid_RowHeight As Integer
    ''' <summary>
    ''' Font settings filled by Select_Config. GridMain_Init uses them, and the export also receives
    ''' them.
    ''' </summary>
    Private Grid_FontName As String
    Private Grid_FontSize As Decimal
    '最小サイズ
    Private Form_MinHeight As Integer
    Private Form_MinWidth As Integer
    '開始サイズ
    Private Form_StartHeight As Integer
    Private Form_StartWidth As Integer

    'ユーザ設定(MENUボタン)
    Private MenuBtnConfig As DevClassLib.ClassConfig.TYPE_Config
    ''' <summary>
    ''' Folder prefix for the button icons, always ending in a backslash, so the file names from
    ''' MenuBtnConfig can be appended directly.
    ''' </summary>
    Private INI_IconPath As String

    '呼び元処理名
    Private R_Proc As String = ""

    '検索パラメータ（処理日）
    Private R_TargetDate As Date
    '検索パラメータ（社員コード）
    Private R_UserCode As String
    '検索パラメータ（社員名）
    Private R_UserName As String
    '検索パラメータ（直コード）
    Private R_ShiftCode As String
    '検索パラメータ（直名）
    Private R_ShiftName As String
    '検索パラメータ（検索条件:ALL,SHIFT,USER）
    Private R_DisplayOptionMode As String = ""
    '検索パラメータ（検索条件:直or社員コード）
    Private R_DisplayOptionData As String = ""

    ''' <summary>
    ''' Only stores the arguments; nothing is read until Load. targetDate is the day that the date
    ''' ranges count back from. shiftCode and userCode become the search key for the shift scope and
    ''' the own-records scope, and the names become the radio button captions.
    ''' </summary>
    Public Sub New(ByVal proc As String,
                   ByVal targetDate As Date,
                   ByVal userCode As String,
                   ByVal userName As String,
                   ByVal shiftCode As String,
                   ByVal shiftName As String,
                   Optional ByVal optMode As String = "",
                   Optional ByVal optData As String = "")


        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        R_Proc = proc
        R_TargetDate = targetDate
        R_UserCode = userCode
        R_UserName = userName
        R_ShiftCode = shiftCode
        R_ShiftName = shiftName
        R_DisplayOptionMode = optMode
        R_DisplayOptionData = optData

    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call InitForm()

    End Sub
    ''' <summary>
    ''' The order matters. All_load must run first because it fills Other and sets the position.
    ''' Select_Config must come before the size settings and GridMain_Init, since it supplies the
    ''' minimum and start sizes, fonts, colours and column list. The combo items must exist before
    ''' Load_IniSetting, which checks the saved index against their count.
    ''' </summary>
    Private Sub InitForm()
        Cursor.Current = Cursors.WaitCursor

        ' The form stays hidden while it is built, so the grid fill and resizing are not shown
        ' step by step. The end of this method makes it visible again.
        Me.Visible = False

        Dim rscale As String = ""
        Dim Other As String = ""
        Dim wClass As New DevClassLib.ClassCommon
        'フォーム上のコントロールの初期セット
        wClass.All_load(Me, Nothing, "", rscale, "", "", 0, 0, 0, 0, 0, 0, Other)
        'Other情報の変数置換
        Ini_Other = Other

        '画面サイズが記録されていない場合はtrue
        Dim NotAutoSize As Boolean = False
        ' A Top and Left of -1 after All_load is taken to mean that no size was stored. The form
        ' is then placed near the top-left corner and later given the configured start size.
        If Me.Top = -1 And Me.Left = -1 Then
            Me.Top = 2
            Me.Left = 2

            '記録なし
            NotAutoSize = True
        End If

        Grid_Scale = 1.0

        'タイトル
        Me.LblTitle.Text = "日誌検索"

        'ツールボックスの台帳名
        Me.Text = Me.LblTitle.Text

        '直・担当者名
        Me.RBtnShift.Text = R_ShiftName
        ' The button text shows only the name, so the tooltip adds the code.
        Me.ToolTip1.SetToolTip(Me.RBtnShift, R_ShiftCode & " " & R_ShiftName)
        Me.RBtnTantou.Text = R_UserName
        Me.ToolTip1.SetToolTip(Me.RBtnTantou, R_UserCode & " " & R_UserName)

        'Config読込
        Call Select_Config()

        'Formをリサイズ可能にする
        Me.MinimumSize = New System.Drawing.Size(Form_MinWidth, Form_MinHeight)
        '開始サイズ
        If NotAutoSize = True Then
            ' Used only when no stored size exists; otherwise the size set by All_load is kept.
            Me.Height = Form_StartHeight
            Me.Width = Form_StartWidth
        End If

        CmbDateRange.Items.Clear()
        ' ReportRec_Read branches on these exact texts. The first two set a start date counted
        ' back from the target date, and "全て" sets none.
        CmbDateRange.Items.AddRange({"過去1週間", "過去1ヶ月", "全て"})
        ' Gives the combo a valid selection before the saved one is restored. Flg_Shown is still
        ' False, so this does not read records.
        CmbDateRange.SelectedIndex = 0

        '前回の選択状態を復元
        Call Load_IniSetting()

        'ボタンアイコン変更用にMENUBTNconfigから画像path取得
        INI_IconPath = DevClassLib.ClassCommon.GetDefault("資料先Path") & DevClassLib.ClassCommon.GetDefault("IconPath")
        ' Makes sure a separator sits between the folder and the icon file names added in
        ' Button_Load.
        If Not INI_IconPath.EndsWith("\") Then INI_IconPath &= "\"

        ' Must run before Button_Load, because it fills in the default icon file names that
        ' Button_Load appends to INI_IconPath.
        Call Select_Config_MenuBtn()

        'ボタンアイコン設定
        Call Button_Load()

        '初期
        Call GridMain_Init()
        '再表示
        Call GridMain_ReDisp()

        Me.Visible = True

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Looks up ComboIdx and RadioIdx in the saved string, which Local_Unload writes as for example
    ''' "ComboIdx|1|RadioIdx|0"; that restores the past-month range and the all-records scope. A
    ''' missing or out-of-range combo value falls back to 0, and a missing or out-of-range radio
    ''' value falls back to 2 (own records). Val turns non-numeric text into 0. Flg_Shown is still
    ''' False, so setting the controls here does not read anything.
    ''' </summary>
    Public Sub Load_IniSetting()
        Dim tmpstr As String = DevClassLib.ClassCommon.GetSplitData("ComboIdx", Ini_Other, "|")
        Dim tmpint As Integer
        Select Case tmpstr
            Case ""
                Ini_ComboIndex = 0
            Case Else
                tmpint = CInt(Val(tmpstr))
                Ini_ComboIndex = tmpint
                ' The check uses the combo's item count, so the items must already be added. For
                ' example, a saved 5 with three items becomes 0.
                If tmpint >= 0 AndAlso tmpint < CmbDateRange.Items.Count Then
                    Ini_ComboIndex = tmpint
                Else
                    Ini_ComboIndex = 0
                End If
        End Select
        CmbDateRange.SelectedIndex = Ini_ComboIndex

        tmpstr = DevClassLib.ClassCommon.GetSplitData("RadioIdx", Ini_Other, "|")
        Select Case tmpstr
            Case ""
                Ini_RadioIndex = 2
            Case Else
                tmpint = CInt(Val(tmpstr))
                Ini_RadioIndex = tmpint
                ' Only 0 to 2 are allowed, one for each radio button.
                If tmpint >= 0 AndAlso tmpint <= 2 Then
                    Ini_RadioIndex = tmpint
                Else
                    Ini_RadioIndex = 2
                End If
        End Select
        ' 0 selects all records, 1 the shift, and anything else the own-records button.
        Select Case Ini_RadioIndex
            Case 0
                RBtnAll.Checked = True

            Case 1
                RBtnShift.Checked = True

            Case Else
                RBtnTantou.Checked = True

        End Select

    End Sub

    ''' <summary>
    ''' From this point, a change of combo or radio triggers a re-read.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Flg_Shown = True
    End Sub

    ''' <summary>
    ''' Runs only once per enabling, because the first tick switches the timer off. It clears
    ''' TopMost so that message boxes opened later are not kept behind the form, then brings the
    ''' form to the front.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Timer1.Enabled = False

        'MsgBox, InputBox等が裏にならないように設定
        Try
            Me.TopMost = False  '解除
        Catch ex As Exception
        End Try
        Me.Activate()

    End Sub

    Private Sub Me_Activated(sender As Object, e As EventArgs) Handles Me.Activated
    End Sub

    ''' <summary>
    ''' Settings are saved while the form's controls and indices are still available, and only then
    ''' is the shared reference to this form dropped.
    ''' </summary>
    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        Call Local_Unload()

        cPwReportSearch = Nothing

    End Sub

    ''' <summary>
    ''' Saves the last accepted selection, which is what Ini_ComboIndex and Ini_RadioIndex hold
    ''' after ReportRec_Read or its restore. The format is the key|value pairs that Load_IniSetting
    ''' reads back.
    ''' </summary>
    Public Sub Local_Unload()
        Dim wClass As New DevClassLib.ClassCommon

        '設定情報保存

        Dim OtherInfo As String = "ComboIdx|" & CStr(Ini_ComboIndex) & "|RadioIdx|" & CStr(Ini_RadioIndex)
        ' A Left just off screen, between -100 and 0 exclusive, is moved to 0 before saving, so
        ' for example -8 becomes 0 while -150 is kept. This also stops a Left of -1 from being
        ' stored, which InitForm would read (together with Top -1) as no stored position.
        If Me.Left < 0 And Me.Left > -100 Then
            Me.Left = 0
        End If

        wClass.All_UNload(Me, "Close", "", "", 0, 0, 0, 0, 0, 0, OtherInfo)

    End Sub

    ''' <summary>
    ''' Reads and then displays. Bak_ComboIndex and Bak_RadioIndex are updated only afterwards, so
    ''' they describe the rows now shown and give ReportRec_Read something to return to if the next
    ''' large read is refused.
    ''' </summary>
    Private Sub GridMain_ReDisp()
        'レコード読込
        Call ReportRec_Read()
        '再表示
        Call GridMain_Disp()
        Bak_ComboIndex = Ini_ComboIndex
        Bak_RadioIndex = Ini_RadioIndex

    End Sub

    ''' <summary>
    ''' Reads the reports for the chosen scope and date range into ReportRec. If the count is above
    ''' DefalutReadCnt and the user answers No, the last accepted selection is restored and, when it
    ''' differs from the refused one, read instead.
    ''' </summary>
    Private Sub ReportRec_Read()
        ' Cleared first, so any early exit leaves zero records and a count of 0.
        ReportRec = Nothing
        ReportRec_Cnt = 0
        Dim wClas As New DevClassLib.ClassPwReport

        '取得件数
        Dim get_rec As Integer = 20

        '検索条件
        With wClas.KeyD_Report
            ' The scope decides the key field: all records sets no code, the shift scope sets the
            ' shift code, and the own scope sets the user code. Ini_RadioIndex records the scope
            ' used, so a refusal can be compared against the accepted one.
            If RBtnAll.Checked Then
                Ini_RadioIndex = 0

            ElseIf RBtnShift.Checked Then
                .M02_ShiftCode = R_ShiftCode
                Ini_RadioIndex = 1

            Else
                .M02_UserCode = R_UserCode
                Ini_RadioIndex = 2
            End If

            '範囲検索：条件1：開始日
            Select Case CmbDateRange.Text
                Case "過去1週間"
                    ' Six days back plus the target day gives seven days. The date is passed as a
                    ' yyyy/MM/dd string.
                    .M02_StartDate = R_TargetDate.AddDays(-6).ToString("yyyy/MM/dd")

                Case "過去90日"
                    .M02_StartDate = R_TargetDate.AddDays(-90).ToString("yyyy/MM/dd")

                Case "過去1ヶ月"
                    ' AddMonths keeps the day of month, moving to the last day of the earlier
                    ' month when that month is shorter.
                    .M02_StartDate = R_TargetDate.AddMonths(-1).ToString("yyyy/MM/dd")

                Case "過去1年"
                    .M02_StartDate = R_TargetDate.AddYears(-1).ToString("yyyy/MM/dd")

            End Select

        End With

        'combo選択項目を保存
        Ini_ComboIndex = CmbDateRange.SelectedIndex

        '件数
        Dim CountRows As Long = wClas.ReportGetRowsCount(get_rec)

        ' The limit comes from config (yobi11, default 1000). At or below the limit the rows are
        ' read without asking.
        If CountRows > DefalutReadCnt Then
            Dim message As String = "対象レコード数が " & CountRows & " 件あります。"
            ' Once a selection has been accepted, the question is whether to continue. On the
            ' first read it offers to show everything, or else narrow the conditions.
            If Bak_ComboIndex >= 0 AndAlso Bak_RadioIndex >= 0 Then
                message &= vbCrLf & "処理に時間がかかる場合がありますが、続行しますか？"
            Else
                message &= vbCrLf & "処理に時間がかかる場合がありますが、全て表示しますか？" & vbCrLf &
                               "「いいえ」を選択すると、条件を絞って表示します。"
            End If

            Dim btn As DialogResult = MessageBox.Show(message,
                                                      Me.Text,
                                                      MessageBoxButtons.YesNo,
                                                      MessageBoxIcon.Question)

            If btn = DialogResult.No Then
                'combo、radio、選択を戻して終了
                Flg_Shown = False
                ' On the first read nothing has been accepted, so a refusal falls back to the past
                ' week and own records. For example, a saved "全て" with all records that finds 1500
                ' rows becomes combo 0 and radio 2.
                If Bak_ComboIndex = -1 Then Bak_ComboIndex = 0
                If Bak_RadioIndex = -1 Then Bak_RadioIndex = 2
                ' Compared before Ini_ is overwritten, so it tells whether the refused selection
                ' was already the accepted one.
                Dim sameSel As Boolean = (Bak_ComboIndex = Ini_ComboIndex AndAlso Bak_RadioIndex = Ini_RadioIndex)
                ' Flg_Shown was cleared just before, so these control changes do not start a read
                ' through their change handlers.
                CmbDateRange.SelectedIndex = Bak_ComboIndex

                If Bak_RadioIndex = 0 Then
                    RBtnAll.Checked = True
                ElseIf Bak_RadioIndex = 1 Then
                    RBtnShift.Checked = True
                Else
                    RBtnTantou.Checked = True
                End If

                ' Makes the restored selection current, so it is what gets saved and compared
                ' next.
                Ini_ComboIndex = Bak_ComboIndex
                Ini_RadioIndex = Bak_RadioIndex

                Flg_Shown = True

                ' Reads again with the restored selection when it differs from the refused one.
                ' If that is still above the limit, the question is asked again.
                If sameSel Then
                    StatusMessage.Text = CStr(ReportRec_Cnt) & "件"
                Else
                    Call GridMain_ReDisp()
                End If

                Exit Sub

            End If

        End If

        ' Rows are fetched with the same key as the count. Only an "OK" result fills the array,
        ' and its size comes from GetRecordCount rather than from CountRows.
        If CountRows > 0 Then
            If wClas.ReportGetRows(get_rec) = "OK" Then
                ReportRec_Cnt = wClas.GetRecordCount
                ReDim ReportRec(0 To ReportRec_Cnt - 1)

                ' Copies each record into ReportRec. Its index here is the value the grid later
                ' stores in the hidden column.
                For i As Integer = 0 To ReportRec_Cnt - 1
                    ReportRec(i) = wClas.Get_Back_Report(i)
                Next
            End If
        End If

        ' The status shows how many records were loaded; filters may hide some of them in the
        ' grid.
        StatusMessage.Text = CStr(ReportRec_Cnt) & "件"

    End Sub

    ''' <summary>
    ''' Rebuilds the columns from ColumnConfig: one per entry, plus a hidden last column at
    ''' Col_RecIdx for each row's ReportRec index. It then resets the per-column filter state to fit
    ''' the new column count. Select_Config must already have filled ColumnConfig, the fonts and the
    ''' colours.
    ''' </summary>
    Private Sub GridMain_Init()

        With GridMain
            .AllowUserToDeleteRows = False

            '初期化
            .Columns.Clear()
            .Rows.Clear()

            '列ヘッダー部分の文字のアライメント
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            '行ヘッダー部分の文字の折り返し
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            ' The row headers show the row number, which GridMain_RowPostPaint draws inside this
            ' width.
            .RowHeadersWidth = 52
            .EnableHeadersVisualStyles = False
            ' GridMain_Copy uses the grid's own clipboard content, so this setting makes copies
            ' leave out the header text.
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText

            '背景色
            .RowsDefaultCellStyle.BackColor = Color_Back1
            .AlternatingRowsDefaultCellStyle.BackColor = Color_Back2
            ' The size is the config size times Grid_Scale. With the default 12 and scale 1.0, the
            ' font is 12 points.
            .Font = New Font(Grid_FontName, Convert.ToSingle(Grid_FontSize) * Grid_Scale)

            .AllowUserToDeleteRows = False       '行ユーザー削除の可・不可属性
            .AllowUserToAddRows = False          '行ユーザー追加の可・不可属性
            .AllowUserToResizeRows = False       '行サイズ変更の可・不可属性
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells

            .AllowUserToResizeColumns = True     '列サイズ変更の可・不可属性
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect             'セル選択モード
            ' The user never edits cells; only GridMain_Disp writes values into them.
            .ReadOnly = True
        End With

        'グリッド表示項目
        GridMain.ColumnCount = ColumnConfig_Cnt + 1
        Col_RecIdx = ColumnConfig_Cnt
        For c As Integer = 0 To ColumnConfig_Cnt - 1
            With GridMain.Columns(c)
                '表示名（列ヘッダーテキスト）
                .HeaderText = ColumnConfig(c).ColName

                '列幅
                .Width = ColumnConfig(c).ColWidth
                ' Any code other than 16, 32 or 64 leaves the column's default alignment
                ' unchanged.
                Select Case ColumnConfig(c).Alignment
                    Case 16
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Case 32
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Case 64
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End Select

                'Report列位置
                Select Case ColumnConfig(c).Value
                    Case "Report"
                        ReportColIdx = c
                End Select

                .DefaultCellStyle.WrapMode = DataGridViewTriState.True 'セル内折り返し

            End With

            ' Hidden on every pass of the loop; it is always the same last column.
            GridMain.Columns(Col_RecIdx).Visible = False

        Next

        ' Must come after the columns are set up, since Filter_Init sizes its array from the
        ' column count and turns every filter off.
        Call Filter_Init()

    End Sub

    ''' <summary>
    ''' Refills every row from ReportRec in array order. This drops any user sort and shows all rows
    ''' again, and ReportRec_Filter then reapplies the active filters. The grid is hidden during the
    ''' fill so it is not repainted cell by cell.
    ''' </summary>
    Private Sub GridMain_Disp(Optional mode As String = "")

        With GridMain
            .Hide()

            .Rows.Clear()
            ' Setting the count first creates all rows at once, so they can be filled by index.
            .RowCount = ReportRec_Cnt
            Dim w As New DevClassLib.ClassPwReport

            For r As Integer = 0 To ReportRec_Cnt - 1
                '行毎の高さ設定
                GridMain.Rows(r).Height = CInt(Grid_RowHeight * Grid_Scale)

                '項目名一覧
                For c As Integer = 0 To ColumnConfig_Cnt - 1
                    Select Case ColumnConfig(c).Value

                        ' This column ignores FieldName and shows two lines: the shift name, then
                        ' the user name.
                        Case "ShiftName"
                            GridMain(c, r).Value = w.GetFieldData("shiftname", ReportRec(r)).Trim & vbCrLf & w.GetFieldData("username", ReportRec(r)).Trim

                        Case "Comment"
                            ' yobi2 is split on "|", and when it has at least two parts the first
                            ' two are added as a second line joined by "-". For example, yobi1 "A"
                            ' with yobi2 "x|y|z" gives "A", a line break, then "x-y"; with yobi2
                            ' "x" it gives just "A".
                            Dim yobi1 As String = w.GetFieldData("yobi1", ReportRec(r)).Trim
                            Dim comm As String() = w.GetFieldData("yobi2", ReportRec(r)).Trim.Split("|")
                            If comm.Length >= 2 Then
                                yobi1 &= vbCrLf & comm(0) & "-" & comm(1)
                            End If

                            GridMain(c, r).Value = yobi1

                        Case Else
                            ' Every other column shows the field named in its config.
                            GridMain(c, r).Value = w.GetFieldData(ColumnConfig(c).FieldName, ReportRec(r)).Trim

                    End Select
                Next

                ' The record index stays with the row when the user sorts. GridMain_Transfer reads
                ' it back to find the record.
                GridMain(Col_RecIdx, r).Value = r

            Next
        End With

        'フィルター対応
        Call ReportRec_Filter()

        'スクロールを一番上に移動
        If GridMain.RowCount > 0 Then
            ' Filters may hide the first rows, so the view scrolls to the first row that is still
            ' visible.
            For r As Integer = 0 To GridMain.RowCount - 1
                If GridMain.Rows(r).Visible = True Then
                    GridMain.FirstDisplayedScrollingRowIndex = r
                    Exit For
                End If
            Next
        End If

        'カーソルをはずす
        GridMain.CurrentCell = Nothing
        ' Shown again only once all rows, filters and stripes are in place.
        GridMain.Show()

    End Sub

    ''' <summary>
    ''' A right click on a header is passed to the cell handler with RowIndex -1, which takes its
    ''' header branch and opens the filter panel. The call is skipped when the panel is already open
    ''' for the same column, so the panel is not rebuilt twice for one click.
    ''' </summary>
    Private Sub GridMain_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridMain.ColumnHeaderMouseClick
        '並び替えを行う際にカーソルが残ってしまう為、
        'デフォルトイベントハンドラを消し、このルーチンとする。

        'カーソルをはずす
        GridMain.CurrentCell = Nothing
        '列見出しの右クリックで CellMouseClick が発生しない環境（Mono）でもフィルターを開く
        If e.Button = MouseButtons.Right AndAlso Not (PnlFilter.Visible AndAlso FilterCol = e.ColumnIndex) Then GridMain_CellMouseClick(sender, e)

    End Sub
    ''' <summary>
    ''' Only right clicks act. On a data cell, the cell is selected and a context menu appears. On a
    ''' column header (RowIndex -1), the filter panel opens just below that header.
    ''' </summary>
    Private Sub GridMain_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridMain.CellMouseClick
        'セル選択イベント

        If e.Button = MouseButtons.Right Then
            '選択されているか？
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                '右クリック：メニュー

                'セルを選択状態
                GridMain(e.ColumnIndex, e.RowIndex).Selected = True

                ' The menu is rebuilt on every click. MenuMain_ItemClicked dispatches by item
                ' text, so these strings must match its cases.
                MenuMain.Items.Clear()
                MenuMain.Items.Add("転送")

                'コピー
                MenuMain.Items.Add("コピー")

                MenuMain.Items.Add(New ToolStripSeparator())

                MenuMain.Items.Add("再表示")

                MenuMain.Show(Cursor.Position)

                Try
                    'MsgBox, InputBox等が裏にならないように設定
                    Me.TopMost = True
                    Me.TopMost = False
                Catch ex As Exception
                End Try


            ElseIf e.ColumnIndex <> -1 Then
                'ヘッダータイトルが選択されている
                '列の見出し

                Dim cell As Rectangle = GridMain.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
                ' Passes the header cell's bottom-left corner in grid coordinates; Filter_Create
                ' adds the grid's own offset.
                Call Filter_Create(e.ColumnIndex, cell.Location.X, cell.Location.Y + cell.Size.Height)

            End If

        End If
    End Sub
    ''' <summary>
    ''' A right click on empty grid area (hit test None) gets a menu with only the redisplay item,
    ''' which re-reads records even when there are no rows.
    ''' </summary>
    Private Sub GridMain_MouseClick(sender As Object, e As MouseEventArgs) Handles GridMain.MouseClick
        'セル以外を選択：再表示可能とする

        If e.Button = MouseButtons.Right Then
            Dim ht As DataGridViewHitTestType = DirectCast(sender, DataGridView).HitTest(e.X, e.Y).Type
            If ht = DataGridViewHitTestType.None Then
                '右クリック：メニュー（再表示）
                MenuMain.Items.Clear()
                MenuMain.Items.Add("再表示")

                MenuMain.Show(Cursor.Position)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Dispatches on the clicked item's text. The separator has no text, so it falls to Case Else
    ''' and nothing happens.
    ''' </summary>
    Private Sub MenuMain_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuMain.ItemClicked
        MenuMain.Hide()

        '選択ボタンによる分岐
        Dim itemName As String = e.ClickedItem.Text

        Select Case itemName
            Case "転送"
                Call GridMain_Transfer()

            Case "コピー"
                Call GridMain_Copy()

            Case "再表示"
                Call GridMain_ReDisp()

            Case "追加", "全選択", "標準サイズ"
                '何もしない

            Case Else
                Exit Sub

        End Select

    End Sub

    ''' <summary>
    ''' Copies what the grid's own Ctrl+C copies, so ClipboardCopyMode applies: the selected
    ''' cell text without its header.
    ''' </summary>
    Private Sub GridMain_Copy()
        If GridMain.SelectedCells.Count <= 0 Then
            MessageBox.Show("項目が選択されていません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        GridMain.Focus()
        Clipboard.SetDataObject(GridMain.GetClipboardContent())
    End Sub

    ''' <summary>
    ''' Uses the row of the first selected cell, so the whole record's M02_DayReport is sent no
    ''' matter which column was clicked. A blank report is ignored without a message. If the edit
    ''' form exists, it gets the text through NotifyProcess, tagged with this form's Name and
    ''' "Transfer"; otherwise the user is told it isn't open. Any exception ends in a message
    ''' suggesting copy and paste.
    ''' </summary>
    Private Sub GridMain_Transfer()
        If GridMain.SelectedCells.Count <= 0 Then
            MessageBox.Show("項目が選択されていません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Try
            Dim selectNo As Integer = GridMain.SelectedCells.Item(0).RowIndex
            ' Maps the displayed row, which may be sorted, back to its record. For example, a row
            ' sorted to the top whose hidden value is 5 sends ReportRec(5).
            Dim idx As Double = Val(StrNVL(GridMain(Col_RecIdx, selectNo).Value))
            Dim sel As String = ReportRec(idx).M02_DayReport

            If sel.Trim = "" Then
                Exit Sub
            End If

            '日誌入力画面を確認
            If cPersonWorkReportEdit Is Nothing Then
                MessageBox.Show("日誌入力画面が表示されていません。", "転送", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Call cPersonWorkReportEdit.NotifyProcess(Me.Name, "Transfer", -1, "", sel)
                cPersonWorkReportEdit.Activate()
            End If

        Catch ex As Exception
            MessageBox.Show("転送できませんでした。コピー＆ペーストで行ってください。" & vbCrLf & ex.Message, "転送", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Returns "" for Nothing, and also if ToString throws. The search and transfer code use it so
    ''' empty cells compare as empty text instead of failing.
    ''' </summary>
    Private Function StrNVL(src As Object) As String
        Try
            If src Is Nothing Then
                Return ""
            Else
                Return src.ToString
            End If
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Reads two config sets with ConfigSelect(14, key): "PwReportSearch" for form and grid
    ''' settings, and "PwReportSearchCol" for the columns. "NG" means no record. The first set then
    ''' starts from a cleared record, so every setting takes its default; the second falls back to
    ''' six built-in columns.
    ''' </summary>
    Private Sub Select_Config()
        '画面設定
        Dim wClass As New DevClassLib.ClassConfig

        'グリッド項目設定Config取得
        wClass.KeyD_Config.M90_configname = "PwReportSearch"
        Dim GetRec As String = wClass.ConfigSelect(14, wClass.KeyD_Config)
        If GetRec = "NG" Then
            '読込データなし
            wClass.ConfigClear(PwReportSearchConfig)

        Else
            'データあり
            PwReportSearchConfig = wClass.Get_Back_Config(0)

        End If

        With PwReportSearchConfig
            ' OrElse matters here: CInt is only evaluated when the text is numeric, so non-numeric
            ' text never reaches the conversion. For example, "0" or "abc" becomes "30" and gives
            ' a row height of 30, while "45" gives 45.
            If IsNumeric(.M90_yobi2) = False OrElse CInt(.M90_yobi2) <= 0 Then
                .M90_yobi2 = "30"
            End If
            Grid_RowHeight = CInt(.M90_yobi2)
            ' A blank font name gets a default, so the Font constructed in GridMain_Init always
            ' has a name.
            If .M90_yobi3.Trim = "" Then .M90_yobi3 = "Meiryo UI"
            Grid_FontName = .M90_yobi3.Trim
            If IsNumeric(.M90_yobi4) = False OrElse CSng(.M90_yobi4) <= 0 Then
                .M90_yobi4 = "12"
            End If
            ' Stored in a Decimal field. GridMain_Init converts it back to Single and multiplies
            ' by the scale, and the export receives it rounded with CInt.
            Grid_FontSize = CSng(.M90_yobi4)

            If IsNumeric(.M90_yobi5) = False OrElse CInt(.M90_yobi5) <= 0 Then
                .M90_yobi5 = "600"
            End If
            ' The minimum size becomes the form's MinimumSize in InitForm, so the user cannot
            ' shrink the window below it.
            Form_MinHeight = CInt(.M90_yobi5)

            If IsNumeric(.M90_yobi6) = False OrElse CInt(.M90_yobi6) <= 0 Then
                .M90_yobi6 = "800"
            End If
            Form_MinWidth = CInt(.M90_yobi6)

            If IsNumeric(.M90_yobi14) = False OrElse CInt(.M90_yobi14) <= 0 Then
                .M90_yobi14 = "880"
            End If
            ' The start size is applied only when All_load found no stored size.
            Form_StartHeight = CInt(.M90_yobi14)

            If IsNumeric(.M90_yobi15) = False OrElse CInt(.M90_yobi15) <= 0 Then
                .M90_yobi15 = "940"
            End If
            Form_StartWidth = CInt(.M90_yobi15)

            If .M90_yobi7.Trim = "" Then .M90_yobi7 = "Orange"
            ' Accepts colour names as well as #RRGGBB values. Blank text gets a default first.
            Color_Search = System.Drawing.ColorTranslator.FromHtml(.M90_yobi7.Trim)

            If .M90_yobi8.Trim = "" Then .M90_yobi8 = "#FFFFFF"
            Color_Back1 = System.Drawing.ColorTranslator.FromHtml(.M90_yobi8.Trim)
            If .M90_yobi9.Trim = "" Then .M90_yobi9 = "#FFF7F7"
            Color_Back2 = System.Drawing.ColorTranslator.FromHtml(.M90_yobi9.Trim)

            If IsNumeric(.M90_yobi11) = False OrElse CLng(.M90_yobi11) <= 0 Then
                .M90_yobi11 = "1000"
            End If
            ' The row count above which ReportRec_Read asks before loading.
            DefalutReadCnt = CLng(.M90_yobi11)

        End With

        'グリッド表示項目Config取得
        wClass.KeyD_Config.M90_configname = "PwReportSearchCol"
        GetRec = wClass.ConfigSelect(14, wClass.KeyD_Config)
        If GetRec = "NG" Then
            '暫定設定
            ColumnConfig_Cnt = 6
            ReDim ColumnConfig(0 To ColumnConfig_Cnt - 1)

            With ColumnConfig(0)
                .Number = 1
                .Value = "Date"
                .ColWidth = 100
                .ColName = "日付"
                .FieldName = "startdate"
                .Alignment = 16
            End With
            With ColumnConfig(1)
                .Number = 2
                .Value = "ShiftName"
                .ColWidth = 110
                .ColName = "部署"
                .FieldName = "shiftname"
                .Alignment = 16
            End With
            With ColumnConfig(2)
                .Number = 3
                .Value = "LinkDiv"
                .ColWidth = 80
                .ColName = "直名"
                .FieldName = "namedivision"
                .Alignment = 16
            End With
            With ColumnConfig(3)
                .Number = 4
                .Value = "No"
                .ColWidth = 40
                .ColName = "順"
                .FieldName = "number"
                .Alignment = 32
            End With
            With ColumnConfig(4)
                .Number = 5
                .Value = "Report"
                .ColWidth = 400
                .ColName = "日誌内容"
                .FieldName = "dayreport"
                .Alignment = 16
            End With
            With ColumnConfig(5)
                .Number = 6
                .Value = "Comment"
                .ColWidth = 100
                .ColName = "備考"
                .FieldName = "comment"
                .Alignment = 16
            End With
        Else
            ' One column per config record, in the order Get_Back_Config returns them. Width comes
            ' from yobi2, header text from yobi4, alignment code from yobi9 and field name from
            ' yobi10; Val turns non-numeric width or alignment into 0.
            ColumnConfig_Cnt = wClass.GetRecordCount
            ReDim ColumnConfig(0 To ColumnConfig_Cnt - 1)
            Dim wConfig As DevClassLib.ClassConfig.TYPE_Config
            For i As Integer = 0 To ColumnConfig_Cnt - 1
                wConfig = wClass.Get_Back_Config(i)
                With ColumnConfig(i)
                    .Number = Convert.ToInt32(wConfig.M90_number)
                    .Value = wConfig.M90_value.Trim    'システム配置項目
                    .ColWidth = Val(wConfig.M90_yobi2)
                    .ColName = wConfig.M90_yobi4.Trim
                    .Alignment = Val(wConfig.M90_yobi9)
                    .FieldName = wConfig.M90_yobi10.Trim
                End With
            Next
        End If

        wClass = Nothing

    End Sub

    ''' <summary>
    ''' Does the same as the context menu's transfer item, including its check for a selected cell.
    ''' </summary>
    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        GridMain_Transfer()
    End Sub

    ''' <summary>
    ''' Rebuilds visibility from scratch. Every row is shown, the panel closed, Filter_DispProc
    ''' hides the rows that fail any active filter, and the stripes are recomputed over visible
    ''' rows. Only then does the view scroll to the first visible row.
    ''' </summary>
    Private Sub ReportRec_Filter()
        'フィルター対応

        '全行見せる
        For r As Integer = 0 To GridMain.RowCount - 1
            GridMain.Rows(r).Visible = True
        Next

        'フィルタパネルが表示中の場合は閉じる
        PnlFilter.Hide()

        Call Filter_DispProc()

        'GridView背景色
        Call GridMain_SetBackColor()

        'スクロールを一番上に移動
        For r As Integer = 0 To GridMain.RowCount - 1
            If GridMain.Rows(r).Visible = True Then
                GridMain.FirstDisplayedScrollingRowIndex = r
                Exit For
            End If
        Next

    End Sub

    '********************* フィルター機能 *********************

    '変数宣言

    'フィルタ機能用
    '項目
    Private Structure FilterColumn_Type
        ''' <summary>
        ''' Per-column filter state. The Init arrays keep the value list from when the filter was
        ''' first built while Off; the other arrays hold the list and checks last applied. Entry 0
        ''' of each list is TV_AllSelect, so values start at index 1, and blank cells appear as
        ''' TV_Space.
        ''' </summary>
        Dim FilterInitItem() As String            'フィルタ文字（初期）
        Dim FilterInitItemCount As Integer        'フィルタ文字数（初期）
        Dim FilterInitCheck() As Boolean  'フィルタ選択（初期）

        Dim FilterItem() As String            'フィルタ文字
        Dim FilterItemCount As Integer        'フィルタ文字数
        Dim FilterCheck() As Boolean      'フィルタ選択

        ''' <summary>
        ''' "On" after the first apply and "Off" after Clear or a lift. Filter_DispProc acts only on
        ''' columns that are "On".
        ''' </summary>
        Dim FilterStatus As String        'フィルタ選択中

        ''' <summary>
        ''' Resets to one-element placeholder arrays with counts of 0. That means no value list has
        ''' been built yet for the column.
        ''' </summary>
        Public Sub Clear()
            FilterInitItem = {""}
            FilterInitItemCount = 0
            ReDim FilterInitCheck(0 To 0)

            FilterItem = {""}
            FilterItemCount = 0
            ReDim FilterCheck(0 To 0)

            FilterStatus = "Off"
        End Sub
    End Structure

    'フィルタ列一覧
    Private FilterColumn() As FilterColumn_Type
    'フィルタ変数
    Private FilterCreating As Boolean = True
    ''' <summary>
    ''' FilterCol is the column whose panel is open, and the panel's buttons act on it.
    ''' FilterCreating stays True while the tree is filled, so node clicks during the build are
    ''' ignored.
    ''' </summary>
    Private FilterCol As Integer
    ''' <summary>
    ''' The list that Filter_TreeViewItems builds: select-all first, the sorted values, then the
    ''' blank entry if any cell is blank. TreeViewCnt is its length.
    ''' </summary>
    Private TreeViewItems() As String
    Private TreeViewCnt As Integer

    Private ColOccupation As Integer
    ''' <summary>
    ''' Empty returns a header to its default colours. Green and white mark a column whose filter
    ''' hides some values.
    ''' </summary>
    Private FiltercolIBColor As Color = Color.Empty
    Private FiltercolIFColor As Color = Color.Black
    Private FiltercolCBColor As Color = Color.ForestGreen
    Private FiltercolCFColor As Color = Color.White

    'フィルタメニュー関連設定
    Private Const TV_AllSelect As String = "（すべて選択）" '絞込一覧用
    ''' <summary>
    ''' Stands for blank cells in the tree. Filter_DispProc turns it back into "" when matching
    ''' rows.
    ''' </summary>
    Private Const TV_Space As String = "（空白）"     'フィルタ空白選択用

    ''' <summary>
    ''' Turns every column's filter Off, so rebuilding the grid drops all filters.
    ''' </summary>
    Private Sub Filter_Init()
        ReDim FilterColumn(0 To GridMain.Columns.Count)

        For i As Integer = 0 To (GridMain.Columns.Count - 1)
            FilterColumn(i).Clear()
        Next

    End Sub
    ''' <summary>
    ''' Shows the panel under the header with a placeholder node first, so the user sees that work
    ''' is going on, then fills the tree. The list comes from visible rows only, so values hidden by
    ''' other columns' filters are not offered. Every node starts checked, even when this column
    ''' already has an active filter.
    ''' </summary>
    Private Sub Filter_Create(targetcol As Integer, xGridView As Integer, yGridView As Integer)

        'フィルタ一覧作成
        FilterCreating = True
        FilterCol = targetcol

        Cursor.Current = Cursors.WaitCursor

        '大きさと位置
        PnlFilter.Location = New System.Drawing.Point(xGridView + GridMain.Left, yGridView + GridMain.Top)
        ' Shifts the panel left so its right edge does not pass the grid's width.
        If PnlFilter.Right > GridMain.Width Then
            PnlFilter.Left = GridMain.Width - PnlFilter.Width
        End If
        ' Stretches the panel down to the bottom of the grid.
        PnlFilter.Height = (GridMain.Height - yGridView) - 2
        With FilterTreeView
            .Height = PnlFilter.Height - FilterTreeView.Top - 6
            .Nodes.Clear()
            .Nodes.Add("一覧作成中...")
            .Refresh()
        End With
        ' Every node starts checked, so the apply button starts enabled.
        BtnFilterDisp.Enabled = True
        PnlFilter.Show()

        'TreeViewをクリア（次の処理がかかるため時間がかかる）
        '一旦時間がかかる旨を表示する必要がある。

        'TreeView項目作成
        Call Filter_TreeViewItems(FilterCol)

        'TreeView作成
        With FilterTreeView
            ' Hidden while the nodes are added and shown again afterwards.
            .Visible = False
            .Nodes.Clear()

            .CheckBoxes = True
            .Scrollable = True

            For i As Integer = 0 To (TreeViewCnt - 1)
                .Nodes.Add(TreeViewItems(i))
                .Nodes.Item(i).Checked = True
            Next

            .Visible = True
            .Scrollable = False
            .Scrollable = True
        End With

        ' Grey text marks the placeholder, and TxtTreeSearch_GotFocus clears it only while it is
        ' grey.
        TxtTreeSearch.ForeColor = Color.Silver
        TxtTreeSearch.Text = "検索文字"

        FilterCreating = False

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' For each column that is On, collects the checked values (skipping entry 0 and turning
    ''' TV_Space back into "") and hides visible rows whose cell is not among them. Only rows still
    ''' visible are tested, so several filters combine: a row must pass all of them. Headers are
    ''' then coloured green when some values are unchecked.
    ''' </summary>
    Private Sub Filter_DispProc()
        'フィルタ
        If FilterColumn Is Nothing Then Exit Sub

        Dim filteron As Integer = 0
        For ColumnNo As Integer = 0 To (GridMain.ColumnCount - 1)
            If FilterColumn(ColumnNo).FilterStatus = "On" Then
                filteron += 1
            End If
        Next
        If filteron <> 0 Then
            For ColumnNo As Integer = 0 To (GridMain.Columns.Count - 1)
                If FilterColumn(ColumnNo).FilterStatus = "On" Then
                    Dim FilterStrings() As String = {}
                    Dim FilterIdxCnt As Integer = 0

                    For i As Integer = 1 To (FilterColumn(ColumnNo).FilterItemCount - 1)

                        If FilterColumn(ColumnNo).FilterCheck(i) Then
                            ReDim Preserve FilterStrings(0 To FilterIdxCnt)
                            If FilterColumn(ColumnNo).FilterItem(i) = TV_Space Then
                                FilterStrings(FilterIdxCnt) = ""
                            Else
                                FilterStrings(FilterIdxCnt) = FilterColumn(ColumnNo).FilterItem(i)
                            End If

                            FilterIdxCnt += 1
                        End If
                    Next

                    For r As Integer = 0 To (GridMain.RowCount - 1)
                        If GridMain.Rows(r).Visible = True Then
                            ' The cell must match one checked value exactly, including the line
                            ' break in the two-line columns.
                            If FilterStrings.Contains(GridMain(ColumnNo, r).Value) = True Then
                            Else
                                GridMain.Rows(r).Visible = False
                            End If

                        End If
                    Next

                End If

            Next

            For ColumnNo As Integer = 0 To (GridMain.Columns.Count - 1)
                If FilterColumn(ColumnNo).FilterStatus = "On" Then
                    Dim checkedcnt As Integer = 0
                    For i As Integer = 1 To (FilterColumn(ColumnNo).FilterItemCount - 1)
                        If FilterColumn(ColumnNo).FilterCheck(i) Then
                            checkedcnt += 1
                        End If
                    Next
                    ' FilterInitItemCount includes the select-all entry, hence minus one. For
                    ' example, with values A, B and blank, the count is 4; checking only A and B
                    ' gives 2, not 3, so the header turns green.
                    If checkedcnt = (FilterColumn(ColumnNo).FilterInitItemCount - 1) Then
                        GridMain.Columns(ColumnNo).HeaderCell.Style.BackColor = FiltercolIBColor
                        GridMain.Columns(ColumnNo).HeaderCell.Style.ForeColor = FiltercolIBColor
                    Else
                        'ヘッダー背景色：フィルタ
                        GridMain.Columns(ColumnNo).HeaderCell.Style.BackColor = FiltercolCBColor
                        GridMain.Columns(ColumnNo).HeaderCell.Style.ForeColor = FiltercolCFColor
                    End If
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Collects the distinct non-blank texts of the column from visible rows, sorts them, and
    ''' builds the list with select-all first and TV_Space last if any cell was blank. For example,
    ''' visible values "B", "A", "" and "A" give select-all, A, B, blank, and TreeViewCnt 4. The
    ''' Init list is saved only while the column is Off, so an active filter keeps its original full
    ''' list for the all-checked test.
    ''' </summary>
    Private Sub Filter_TreeViewItems(targetcol As Integer)
        Dim itemEmpty As Boolean = False
        Dim GridMainViewCellValues() As String = Nothing
        Dim GridMainViewCellValueCnt As Integer = 0

        ReDim Preserve GridMainViewCellValues(0 To GridMainViewCellValueCnt)

        For r As Integer = 0 To (GridMain.RowCount - 1)
            ' Reflects row visibility, so rows hidden by filters are skipped.
            If GridMain(targetcol, r).Visible = True Then
                If GridMainViewCellValues.Contains(GridMain(targetcol, r).Value.ToString) = False Then
                    If GridMain(targetcol, r).Value.ToString.Trim = "" Then
                        itemEmpty = True
                    Else
                        ReDim Preserve GridMainViewCellValues(0 To GridMainViewCellValueCnt)
                        GridMainViewCellValues(GridMainViewCellValueCnt) = GridMain(targetcol, r).Value.ToString
                        GridMainViewCellValueCnt += 1
                    End If
                End If
            End If
        Next
        ' Sorted so the tree lists the values in order rather than in order of first appearance.
        Array.Sort(GridMainViewCellValues)

        TreeViewItems = Nothing

        TreeViewCnt = GridMainViewCellValueCnt + 1
        ReDim TreeViewItems(0 To TreeViewCnt)
        TreeViewItems(0) = TV_AllSelect

        For i As Integer = 0 To (GridMainViewCellValueCnt - 1)
            TreeViewItems(i + 1) = GridMainViewCellValues(i)
        Next

        If itemEmpty = True Then
            ReDim Preserve TreeViewItems(0 To TreeViewCnt)
            TreeViewItems(TreeViewCnt) = TV_Space

            TreeViewCnt += 1
        End If

        '保持
        ReDim FilterColumn(targetcol).FilterItem(0 To TreeViewCnt)
        ReDim FilterColumn(targetcol).FilterCheck(0 To TreeViewCnt)
        ' With the filter already On, the Init list from the first build is kept, so
        ' Filter_DispProc can still tell whether every original value is checked.
        If FilterColumn(targetcol).FilterStatus = "Off" Then
            ReDim FilterColumn(targetcol).FilterInitItem(0 To TreeViewCnt)
            ReDim FilterColumn(targetcol).FilterInitCheck(0 To TreeViewCnt)
            FilterColumn(targetcol).FilterInitItemCount = TreeViewCnt
        End If

        For i As Integer = 0 To (TreeViewCnt - 1)
            FilterColumn(targetcol).FilterItem(i) = TreeViewItems(i)
            FilterColumn(targetcol).FilterCheck(i) = True

            If FilterColumn(targetcol).FilterStatus = "Off" Then
                FilterColumn(targetcol).FilterInitItem(i) = TreeViewItems(i)
                FilterColumn(targetcol).FilterInitCheck(i) = True
            End If
        Next
        FilterColumn(targetcol).FilterItemCount = TreeViewCnt

    End Sub

    ''' <summary>
    ''' Marks the column's filter On, then clears all checks and copies each node's state onto the
    ''' entry with the same text; entries with no matching node stay unchecked. ReportRec_Filter
    ''' then rebuilds visibility from every active filter, not only this column's.
    ''' </summary>
    Private Sub BtnFilterDisp_Click(sender As Object, e As EventArgs) Handles BtnFilterDisp.Click

        PnlFilter.Hide()
        Dim filtercount As Integer = 0

        If FilterColumn(FilterCol).FilterStatus = "Off" Then
            FilterColumn(FilterCol).FilterStatus = "On"
        End If

        For i As Integer = 0 To (FilterColumn(FilterCol).FilterItemCount - 1)
            FilterColumn(FilterCol).FilterCheck(i) = False
        Next

        For i1 As Integer = 0 To (FilterTreeView.Nodes.Count - 1)
            For i2 As Integer = 0 To (FilterColumn(FilterCol).FilterItemCount - 1)
                If FilterTreeView.Nodes(i1).Text = FilterColumn(FilterCol).FilterItem(i2) Then
                    FilterColumn(FilterCol).FilterCheck(i2) = FilterTreeView.Nodes(i1).Checked

                    If FilterColumn(FilterCol).FilterCheck(i2) = False Then
                        Exit For
                    Else
                        filtercount += 1
                        Exit For
                    End If
                End If
            Next
        Next

        Call ReportRec_Filter()

    End Sub

    ''' <summary>
    ''' Header colours are reset afterwards, because Filter_DispProc only touches columns that are
    ''' On, and this one is now Off.
    ''' </summary>
    Private Sub BtnFilterLift_Click(sender As Object, e As EventArgs) Handles BtnFilterLift.Click

        'フィルタ解除
        PnlFilter.Hide()

        FilterColumn(FilterCol).FilterStatus = "Off"

        'フィルタ終了
        Call ReportRec_Filter()

        GridMain.Columns(FilterCol).HeaderCell.Style.BackColor = FiltercolIBColor
        GridMain.Columns(FilterCol).HeaderCell.Style.ForeColor = FiltercolIBColor

    End Sub

    ''' <summary>
    ''' Closes the panel and keeps the column's last applied filter state.
    ''' </summary>
    Private Sub BtnFilterClose_Click(sender As Object, e As EventArgs) Handles BtnFilterClose.Click
        'フィルタキャンセル
        PnlFilter.Hide()

    End Sub

    ''' <summary>
    ''' Keeps node 0 in step with the others. Clicking it gives every node its state; unchecking a
    ''' value while select-all is on clears select-all; checking the last unchecked value sets it
    ''' again. Apply is disabled only when select-all is off and no value is checked, for example
    ''' right after select-all is unchecked.
    ''' </summary>
    Private Sub FilterTreeView_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles FilterTreeView.NodeMouseClick

        Dim checkedNode As Integer = 0
        If FilterCreating = True Then

        Else
            If e.Node.Index = 0 Then
                For i As Integer = 0 To (FilterTreeView.Nodes.Count - 1)
                    FilterTreeView.Nodes(i).Checked = e.Node.Checked
                Next
            Else
                If FilterTreeView.Nodes(0).Checked = True Then
                    If e.Node.Checked = False Then
                        FilterTreeView.Nodes(0).Checked = False
                        checkedNode = FilterTreeView.Nodes.Count - 2
                    End If
                Else
                    For i As Integer = 1 To (FilterTreeView.Nodes.Count - 1)
                        If FilterTreeView.Nodes(i).Checked = True Then
                            checkedNode += 1
                        End If
                    Next
                    If e.Node.Checked = True AndAlso checkedNode = (FilterTreeView.Nodes.Count - 1) Then
                        FilterTreeView.Nodes(0).Checked = True
                    End If
                End If

            End If

            If FilterTreeView.Nodes(0).Checked = True Then
                'すべて選択
                BtnFilterDisp.Enabled = True
            Else
                If checkedNode = 0 Then
                    BtnFilterDisp.Enabled = False
                Else
                    BtnFilterDisp.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking a node's text toggles its checkbox, as clicking the box does. NodeMouseClick, which
    ''' follows the mouse-down, then sees the new state.
    ''' </summary>
    Private Sub FilterTreeView_MouseDown(sender As Object, e As MouseEventArgs) Handles FilterTreeView.MouseDown

        Dim targetNode As TreeNode
        Dim tvthi As TreeViewHitTestInfo = FilterTreeView.HitTest(e.Location)

        If tvthi.Location = TreeViewHitTestLocations.Label Then
            targetNode = tvthi.Node
            targetNode.Checked = Not targetNode.Checked
        End If

    End Sub

    ''' <summary>
    ''' Stripes count visible rows only, so hidden rows do not break the alternation; visible rows
    ''' 0, 2 and 3 get Back1, Back2 and Back1. Colours are set on every cell's own style. A row is
    ''' rewritten only when its first cell's colour differs.
    ''' </summary>
    Private Sub GridMain_SetBackColor()
        '2色ストライプする
        Dim dspCnt As Integer = 0

        For r As Integer = 0 To (GridMain.RowCount - 1)
            If GridMain.Rows(r).Visible = True Then

                '背景色設定する値を取得
                Dim cl As Color
                If dspCnt Mod 2 = 0 Then
                    cl = Color_Back1
                Else
                    cl = Color_Back2
                End If

                If GridMain.Rows(r).Cells(0).Style.BackColor <> cl Then
                    '行すべての背景色を設定
                    For Each c As DataGridViewCell In GridMain.Rows(r).Cells
                        c.Style.BackColor = cl
                    Next
                End If
                dspCnt += 1

            End If
        Next
    End Sub

    ''' <summary>
    ''' A user sort moves rows, so the stripes are recomputed to alternate again.
    ''' </summary>
    Private Sub GridMain_Sorted(sender As Object, e As EventArgs) Handles GridMain.Sorted
        'ソート後の処理
        GridMain_SetBackColor()

    End Sub

    ''' <summary>
    ''' Draws the row's index plus one, right-aligned and 4 pixels inside the header width. The
    ''' number is the row's position in the grid, so it runs 1 to n after sorting, and hidden rows
    ''' leave gaps such as 1, 3.
    ''' </summary>
    Private Sub GridMain_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles GridMain.RowPostPaint
        'データグリッドビューの行ヘッダーに行番号を自動的に表示

        '右寄せにするときはTextFormatFlags.Right
        Dim flags As TextFormatFlags = TextFormatFlags.Right Or TextFormatFlags.VerticalCenter

        '行の大きさを計算
        Dim rect As Rectangle = New Rectangle(e.RowBounds.Location.X,
            e.RowBounds.Location.Y,
            GridMain.RowHeadersWidth - 4,
            e.RowBounds.Height)

        'i + 1 が行番号
        TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(),
            If(e.InheritedRowStyle.Font, GridMain.Font), rect, e.InheritedRowStyle.ForeColor, flags)

    End Sub

    '********************* 検索処理 *********************
    Private GridSearchCol As Integer = 0
    ''' <summary>
    ''' The last found cell and the text searched for, kept so repeated searches with the same text
    ''' step to the next match.
    ''' </summary>
    Private GridSearchRow As Integer = 0
    Private GridSearchBackText As String = ""

    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Call GridMain_Search(TxtSearch.Text)
    End Sub

    Private Sub TxtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSearch.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                Call GridMain_Search(TxtSearch.Text)

            Case Else
                '不要

        End Select

    End Sub

    ''' <summary>
    ''' New text redisplays the grid and restarts before row 0; column -1 makes the first attempt
    ''' start at column 0. The first pass counts rows with a match, at most one per row, and scrolls
    ''' the first to the top. The second moves the cursor to the next match after the last one,
    ''' wrapping to the top. For example, with matches at rows 2 and 5, Enter finds 2, then 5, then
    ''' 2 again.
    ''' </summary>
    Private Sub GridMain_Search(targetText As String)

        If GridSearchBackText <> targetText Then
            Call GridMain_Disp()
            GridSearchCol = -1
            GridSearchRow = 0
            GridSearchBackText = targetText
        End If
        If targetText = "" Then
            LblSearchMsg.Hide()
            Exit Sub
        End If

        Dim wIdx As Integer = -1
        Dim wMatchCnt As Integer = 0

        '検索
        For r As Integer = 0 To (GridMain.RowCount - 1)
            For c As Integer = 0 To (GridMain.ColumnCount - 1)
                ' Only visible rows and columns are searched, so the hidden record column and
                ' filtered-out rows never match.
                If GridMain.Rows(r).Visible AndAlso GridMain.Columns(c).Visible AndAlso
                    StrNVL(GridMain(c, r).Value).Contains(targetText) Then
                    '集計
                    wMatchCnt += 1
                    If wIdx = -1 Then
                        'ヒット位置指定が複数ある場合、最初にあるレコードを対象とする
                        wIdx = r
                    End If
                    Exit For
                End If
            Next
        Next
        If wMatchCnt > 0 Then
            '最初に見つかった行をいちばん上にする
            GridMain.FirstDisplayedScrollingRowIndex = wIdx
        End If
        ' Shows the number of matching rows, not the number of matching cells.
        LblSearchMsg.Text = CStr(wMatchCnt) & " 件"
        LblSearchMsg.Show()

        Dim wBak_Row As Integer = GridSearchRow
        Dim wBak_Col As Integer
        Dim wIsFirst As Boolean = True

        '下の行へ検索
        For r As Integer = GridSearchRow To (GridMain.RowCount - 1)
            ' Only in the starting row are the columns up to the last hit skipped; later rows
            ' start at column 0.
            If wIsFirst Then
                wBak_Col = GridSearchCol + 1
                wIsFirst = False
            Else
                wBak_Col = 0
            End If
            For c As Integer = wBak_Col To (GridMain.ColumnCount - 1)
                If GridMain.Rows(r).Visible AndAlso GridMain.Columns(c).Visible AndAlso
                    StrNVL(GridMain(c, r).Value).Contains(targetText) Then
                    'カーソルをcellに移動する
                    GridMain.CurrentCell = GridMain(c, r)

                    'カーソル行の最終表示行を記録
                    GridSearchRow = r
                    GridSearchCol = c
                    Exit Sub

                End If
            Next

        Next

        '上記行以降になければ以前の行にカーソル移動
        For r As Integer = 0 To Math.Min(wBak_Row, GridMain.RowCount - 1)
            For c As Integer = 0 To (GridMain.ColumnCount - 1)
                If GridMain.Rows(r).Visible AndAlso GridMain.Columns(c).Visible AndAlso
                    StrNVL(GridMain(c, r).Value).ToString.Contains(targetText) Then
                    'カーソルをcellに移動する
                    GridMain.CurrentCell = GridMain(c, r)

                    'カーソル行の最終表示行を記録
                    GridSearchRow = r
                    GridSearchCol = c
                    Exit Sub

                End If
            Next

        Next


    End Sub

    '   検索項目名検索
    Private Sub TxtTreeSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtTreeSearch.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                Call Filter_TreeSearch(TxtTreeSearch.Text)

            Case Else
                '不要

        End Select

    End Sub
    ''' <summary>
    ''' Turns the tree into the values that contain the text: select-all is cleared, and each value
    ''' node is checked or unchecked by whether it contains the text. The first hit scrolls to the
    ''' top and Apply gets the focus; with no hit Apply is disabled. Empty text only clears
    ''' select-all. Any exception is ignored.
    ''' </summary>
    Private Sub Filter_TreeSearch(targetText As String)

        Try
            FilterTreeView.Nodes(0).Checked = False
            'すべて選択checkをはずしてTreeをスクロール

            If targetText = "" Then
                Exit Sub
            End If

            'スクロール
            Dim hit As Integer = -1
            Dim matchCnt As Integer = 0
            For n As Integer = 1 To FilterTreeView.Nodes.Count - 1
                If FilterTreeView.Nodes(n).Text.Contains(targetText) Then
                    '検索とcheck
                    FilterTreeView.Nodes(n).Checked = True
                    matchCnt += 1
                    If hit = -1 Then
                        hit = n
                    End If
                Else
                    '検索とcheck
                    FilterTreeView.Nodes(n).Checked = False

                End If
            Next
            If matchCnt > 0 Then
                FilterTreeView.TopNode = FilterTreeView.Nodes(hit)
                BtnFilterDisp.Enabled = True
                BtnFilterDisp.Focus()
            Else
                BtnFilterDisp.Enabled = False
            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Clears the placeholder only while it is grey, so text the user typed is kept.
    ''' </summary>
    Private Sub TxtTreeSearch_GotFocus(sender As Object, e As EventArgs) Handles TxtTreeSearch.GotFocus
        If TxtTreeSearch.ForeColor = Color.Silver Then
            TxtTreeSearch.ForeColor = Color.Black
            TxtTreeSearch.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Ignored until Shown, so the restores in InitForm and ReportRec_Read do not read records.
    ''' </summary>
    Private Sub CmbDateRange_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbDateRange.SelectedIndexChanged
        If Flg_Shown Then
            'レコード読込
            Call GridMain_ReDisp()
        End If
    End Sub
    ''' <summary>
    ''' Acts only on the button that becomes checked. Unchecking the previous button raises
    ''' CheckedChanged too, so this gives one read per switch.
    ''' </summary>
    Private Sub RBtnAll_CheckedChanged(sender As Object, e As EventArgs) Handles RBtnAll.CheckedChanged
        If RBtnAll.Checked Then
            Call RBtn_CheckedChanged()
        End If
    End Sub
    Private Sub RBtnShift_CheckedChanged(sender As Object, e As EventArgs) Handles RBtnShift.CheckedChanged
        If RBtnShift.Checked Then
            Call RBtn_CheckedChanged()
        End If

    End Sub
    Private Sub RBtnTantou_CheckedChanged(sender As Object, e As EventArgs) Handles RBtnTantou.CheckedChanged
        If RBtnTantou.Checked Then
            Call RBtn_CheckedChanged()
        End If

    End Sub

    Private Sub RBtn_CheckedChanged()

        If Flg_Shown Then
            'レコード読込
            Call GridMain_ReDisp()
        End If

    End Sub

    ''' <summary>
    ''' When TxtSearch has text, paints each data cell itself: the background first, then the text
    ''' line by line with its own wrapping, with every occurrence of the search text drawn in red.
    ''' It uses the box's current text, not the last searched text. Header cells and an empty box
    ''' keep the default painting.
    ''' </summary>
    Private Sub GridMain_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles GridMain.CellPainting
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            '検索結果を赤色にする
            '改行,半角スペースを区切り文字にしてすべてのblock間の検索文字に色をつける

            Dim value As String = e.FormattedValue.ToString
            Dim searchText As String = TxtSearch.Text
            If searchText = "" Then
                Exit Sub
            End If
            Dim searchBrush As New SolidBrush(Color.Red)

            'セルの背景,枠を塗りつぶす
            'セルの標準のテキストの高さ
            Dim lineHeight As Single = e.Graphics.MeasureString("あ", e.CellStyle.Font).Height - 2.0F
            ' セルの背景を描画する   
            Dim bounds As Rectangle = e.CellBounds
            ' Paints every part except the text, which the code below draws.
            e.Paint(bounds, DataGridViewPaintParts.Background Or
                                       DataGridViewPaintParts.Border Or
                                       DataGridViewPaintParts.ContentBackground Or
                                       DataGridViewPaintParts.ErrorIcon Or
                                       DataGridViewPaintParts.Focus Or
                                       DataGridViewPaintParts.SelectionBackground)

            Dim strWidth As Single = e.Graphics.MeasureString(value, e.CellStyle.Font).Width
            'セルにテキストを描画する範囲
            Dim bounds2 As RectangleF = New RectangleF(
                                CSng(bounds.X),
                                CSng(bounds.Y + 1),
                                CSng(bounds.Width),
                                CSng(bounds.Height - 2))
            'セルの内側にテキストを描画する
            bounds.Inflate(-1, -1)
            'セルがテキストを描画する長方形でクリップされるようにする
            e.Graphics.SetClip(bounds)
            'すべてのblock間に色をつけるテキストを描画する

            Dim tmpinfo() As String
            Dim tmpText As String
            Dim oneword As String
            Dim oneWordWidth As Single
            Dim i As Integer
            Dim nextword As String
            Dim contln As Single
            Dim hit As String
            ' CRLF is first turned into CR, so both CRLF and a lone CR start a new line; a lone LF
            ' stays inside the line.
            Dim oneLine() As String = value.Replace(vbNewLine, vbCr).Split(ControlChars.Cr)

            Dim yPosi As Single = bounds2.Y
            For Each hitLine As String In oneLine
                Dim xPosi As Single = bounds2.X
                Dim xCnt As Single = 0.0
                nextword = ""

                ' Lines without the search text go to nextRow and are drawn black, wrapped only.
                If hitLine.Contains(searchText) = False Then
                    '１行ごとループ：１行の描画とリターン
                    GoTo nextRow
                End If
                ' For example, "xAyA" split on "A" gives "x", "y", "". The pieces are drawn black,
                ' with the search text in red between neighbours.
                tmpinfo = hitLine.Split({searchText}, StringSplitOptions.None)
                contln = 0
                For n As Integer = 0 To tmpinfo.Length - 1
                    oneword = tmpinfo(n)
                    Do Until oneword = ""
                        oneWordWidth = e.Graphics.MeasureString(oneword, e.CellStyle.Font).Width
                        ' A piece that fits in the rest of the line is drawn, and x moves on by
                        ' its width.
                        If xCnt + oneWordWidth <= bounds.Width Then
                            'bounds幅以内 文字追加
                            e.Graphics.DrawString(oneword, e.CellStyle.Font, Brushes.Black, xPosi, yPosi)
                            xPosi += oneWordWidth
                            xCnt += oneWordWidth
                            Exit Do
                        End If
                        'bounds幅超え
                        tmpText = ""
                        ' Finds the first character count that overflows. The fitting prefix is
                        ' drawn and the rest moves to the next line. When even the first character
                        ' does not fit and the same leftover comes back, nextword stops the loop
                        ' instead of repeating forever.
                        For i = 0 To hitLine.Length - 1
                            oneWordWidth = e.Graphics.MeasureString(oneword.Substring(0, 1 + i), e.CellStyle.Font).Width
                            If xCnt + oneWordWidth > bounds.Width Then
                                'bounds幅超え
                                If i = 0 Then
                                    If nextword = oneword Then
                                        'nextword=oneword処理不能
                                        Exit Do
                                    End If
                                    tmpText = ""
                                    hit = oneword
                                Else
                                    tmpText = oneword.Substring(0, i)
                                    hit = oneword.Substring(i)
                                End If
                                oneword = hit
                                nextword = oneword
                                Exit For
                            End If
                        Next
                        If tmpText <> "" Then
                            '上記１文字ループの結果bounds幅内となった文字
                            e.Graphics.DrawString(tmpText, e.CellStyle.Font, Brushes.Black, xPosi, yPosi)
                        End If
                        '改行
                        xPosi = bounds2.X
                        xCnt = 0.0
                        yPosi += lineHeight
                    Loop
                    ' MeasureString widths include some padding, so x is pulled back 4 pixels
                    ' after a black piece (2 after a red one). This closes the gap to the next
                    ' piece.
                    If xPosi <> bounds2.X Then
                        xPosi -= 4.0F
                    End If
                    ' The search text is drawn only between pieces, never after the last one.
                    If n < tmpinfo.Length - 1 Then
                        '検索語（赤）
                        oneword = searchText
                        Do Until oneword = ""
                            oneWordWidth = e.Graphics.MeasureString(oneword, e.CellStyle.Font).Width
                            If xCnt + oneWordWidth <= bounds.Width Then
                                'bounds幅以内 文字追加
                                e.Graphics.DrawString(oneword, e.CellStyle.Font, searchBrush, xPosi, yPosi)
                                xPosi += oneWordWidth
                                xCnt += oneWordWidth
                                Exit Do
                            End If
                            'bounds幅超え
                            tmpText = ""
                            For i = 0 To hitLine.Length - 1
                                oneWordWidth = e.Graphics.MeasureString(oneword.Substring(0, 1 + i), e.CellStyle.Font).Width
                                If xCnt + oneWordWidth > bounds.Width Then
                                    'bounds幅超え
                                    If i = 0 Then
                                        If nextword = oneword Then
                                            'nextword=oneword処理不能
                                            Exit Do
                                        End If
                                        tmpText = ""
                                        hit = oneword
                                    Else
                                        tmpText = oneword.Substring(0, i)
                                        hit = oneword.Substring(i)
                                    End If
                                    oneword = hit
                                    nextword = oneword
                                    Exit For
                                End If
                            Next
                            If tmpText <> "" Then
                                '上記１文字ループの結果bounds幅内となった文字
                                e.Graphics.DrawString(tmpText, e.CellStyle.Font, searchBrush, xPosi, yPosi)
                            End If
                            '改行
                            xPosi = bounds2.X
                            xCnt = 0.0
                            yPosi += lineHeight
                        Loop
                        If xPosi <> bounds2.X Then
                            xPosi -= 2.0F
                        End If
                    End If
                Next

                ' Skips the plain-line drawing, which is only for lines without a hit.
                GoTo Row_OK '1行の改行処理ありなしでの改行処理をスキップ
' Lines without a hit are drawn whole if they fit. Otherwise they are broken at the longest prefix
' that fits and continue on the following lines.
nextRow:
                '一部bounds幅超え処理。ただし位置がわからない
                oneword = hitLine
                Do Until oneword = ""
                    oneWordWidth = e.Graphics.MeasureString(oneword, e.CellStyle.Font).Width
                    If oneWordWidth <= bounds.Width Then
                        'bounds幅以内 1行文字追加
                        e.Graphics.DrawString(oneword, e.CellStyle.Font, Brushes.Black, xPosi, yPosi)
                        Exit Do
                    End If
                    'bounds幅超え
                    tmpText = ""
                    For i = 0 To hitLine.Length - 1
                        oneWordWidth = e.Graphics.MeasureString(oneword.Substring(0, 1 + i), e.CellStyle.Font).Width
                        If oneWordWidth > bounds.Width Then
                            'bounds幅超え
                            If i = 0 Then
                                If nextword = oneword Then
                                    'nextword=oneword処理不能
                                    Exit Do
                                End If
                                tmpText = ""
                                hit = oneword
                            Else
                                tmpText = oneword.Substring(0, i)
                                hit = oneword.Substring(i)
                            End If
                            oneword = hit
                            nextword = oneword
                            Exit For
                        End If
                    Next
                    If tmpText <> "" Then
                        '上記１文字ループの結果bounds幅内となった文字
                        e.Graphics.DrawString(tmpText, e.CellStyle.Font, Brushes.Black, xPosi, yPosi)
                    End If
                    '改行
                    xPosi = bounds2.X
                    yPosi += lineHeight
                Loop
' Each source line starts a new drawn line, wrapped or not.
Row_OK:
                '改行
                xPosi = bounds2.X
                yPosi += lineHeight

            Next

            'クリップを元に戻す
            e.Graphics.ResetClip()
            searchBrush.Dispose()

            ' Marks the cell as painted, so the grid does not draw the default text over it.
            e.Handled = True

        End If

    End Sub

    '**************************************
    'ユーザー設定(MENUボタン)
    Private Sub Select_Config_MenuBtn()

        '画面表示での切替可
        'ユーザー設定保存
        '既に日誌入力で取得済みの場合を考慮し、そちらを検討
        If Not cPersonWorkStart Is Nothing AndAlso
                 Not cPersonWorkStart.MenuBtnConfig.M90_yobi1 Is Nothing Then
            ' Reuses the config already loaded by the start form when its yobi1 is set, which
            ' saves a read. Otherwise the "MenuBtn" record is read, with the same "NG" fallback to
            ' a cleared record.
            Me.MenuBtnConfig = cPersonWorkStart.MenuBtnConfig
        Else

            '画面設定
            Dim wClass As New DevClassLib.ClassConfig

            'MenuBtnConfig取得
            wClass.KeyD_Config.M90_configname = "MenuBtn"  'key

            'Configテーブルの該当レコードを読込
            Dim GetRec As String = wClass.ConfigSelect(14, wClass.KeyD_Config)
            If GetRec = "NG" Then
                '読込データなし
                wClass.ConfigClear(Me.MenuBtnConfig)
            Else
                'データあり
                Me.MenuBtnConfig = wClass.Get_Back_Config(0)
            End If

            wClass = Nothing
        End If

        ' Blank icon names get defaults. Button_Load here uses yobi10 and yobi14.
        With Me.MenuBtnConfig
            '未設定の場合の初期値
            If .M90_yobi10.Trim = "" Then .M90_yobi10 = "Excel出力(ワーク君).png"
            If .M90_yobi11.Trim = "" Then .M90_yobi11 = "検索(ワーク君).png"

            If .M90_yobi14.Trim = "" Then .M90_yobi14 = "転送(ワーク君).png"

            If .M90_yobi15.Trim = "" Then .M90_yobi15 = "保存(ワーク君).png"

        End With

    End Sub

    ''' <summary>
    ''' Sets icons for the export button and the transfer button. The transfer button gets an empty
    ''' text argument, so its caption is used as the fallback text.
    ''' </summary>
    Private Sub Button_Load()

        'ボタン画像path取得　⇒　Buttonにセット
        'Excel出力
        Button_SetImage(Me.BtnExcel, INI_IconPath & Me.MenuBtnConfig.M90_yobi10, "Excel出力", "Excel" & vbCrLf & "出力")

        '転送
        '他と同じサイズ
        Button_SetImage(Me.BtnOk, INI_IconPath & Me.MenuBtnConfig.M90_yobi14, "転送", "")

    End Sub

    ''' <summary>
    ''' With an image path, the image is zoomed to fit, the caption becomes the tooltip and the text
    ''' is cleared. With an empty path or any load error, no image is set and the text is shown
    ''' instead. An empty buttonText falls back to the caption.
    ''' </summary>
    Private Sub Button_SetImage(ByRef targetButton As Button, imagePath As String, caption As String, Optional buttonText As String = "")
        If buttonText = "" Then
            '表示文字未設定の場合、Caption = 表示文字
            buttonText = caption
        End If

        Try
            'Buttonに画像path取得⇒各Btnにセット
            If imagePath <> "" Then
                targetButton.BackgroundImage = CreateImage(imagePath)
                targetButton.BackgroundImageLayout = ImageLayout.Zoom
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
    ''' Delegates to PersonWorkStart.CreateImage.
    ''' </summary>
    Public Shared Function CreateImage(ByVal filename As String) As Image
        Return PersonWorkStart.CreateImage(filename)
    End Function

    ''' <summary>
    ''' The grid passed to the export. BtnExcel_Click sets it to GridMain.
    ''' </summary>
    Dim wDataGridView As DataGridView

    ''' <summary>
    ''' Grows the grid, and the window if needed, so every row is shown, then asks for the output
    ''' type. 1 copies a screen image of the form to the clipboard and then exports, 2 exports the
    ''' contents, and 0 cancels. The chosen number goes on to Excel_PersonWork. Every path ends at
    ''' Label_Exit, which restores the window and grid heights.
    ''' </summary>
    Private Sub BtnExcel_Click(sender As Object, e As EventArgs) Handles BtnExcel.Click

        Cursor.Current = Cursors.WaitCursor

        Dim RecordedHeight As Integer = Me.Height
        Dim GridMain_Height_Bak As Integer = GridMain.Height

        Dim screenText As String = ""
        '選択中のボタン
        If RBtnAll.Checked Then
            screenText = RBtnAll.Text
        ElseIf RBtnShift.Checked Then
            screenText = RBtnShift.Text
        Else
            screenText = RBtnTantou.Text
        End If

        wDataGridView = GridMain
        ' Enlarged before the dialog and the capture, so the image and export see every row.
        Call GridMeisai_Height(GridMain)

        '出力ダイアログだす
        Dim frmx As New DevClassLib.MessageDialog("出力する形式のボタンを選択してください。",
                                "日誌検索 「Excel出力」",
                                "日誌検索画面のハードコピーを出力する",
                                "日誌検索画面の内容を出力する",
                                "",
                                "",
                                -1,
                                -1,
                                "1",
                                 "")
        frmx.ShowDialog()

        Dim FLG As Integer = frmx.ResultNo
        Dim RESULT As String = frmx.Result
        frmx.Dispose()

        Select Case FLG
            Case 1
                ' Screen_Caputure creates a new bitmap and assigns it to bmp through its ByRef
                ' argument.
                Call Screen_Caputure(bmp)

                Clipboard.SetDataObject(New Bitmap(bmp), True)  '複製を渡す（Monoのクリップボードは渡した画像そのものを持ち続ける）
                bmp.Dispose()

            Case 2

            Case 0
                GoTo Label_Exit

        End Select

        Cursor.Current = Cursors.Default

        'Excel出力

        Dim wExcel As New DevClassLib.ClassExcel

        wExcel.Excel_PersonWork("SR",
                    "XslPath",
                    CmbDateRange.Text,
                    wDataGridView,
                    GridMain.ColumnCount - 1,
                    Nothing,
                    Grid_FontName,
                    CInt(Grid_FontSize),
                    Nothing,
                    Nothing,
                    Nothing,
                    GridMain.ColumnCount,
                    Nothing,
                    Nothing,
                    Nothing,
                    screenText,
                    FLG,
                    TxtSearch.Text,
                    0)

' Reached from every choice, so the grid and window always get back the heights recorded before
' enlarging.
Label_Exit:
        '高さ元に戻す
        Dim rec As Rectangle = New Rectangle(Me.Left, Me.Top, Me.Width, RecordedHeight)
        Call Me.SetWindowBounds(rec)
        GridMain.Height = GridMain_Height_Bak

    End Sub

    'グリッドの高さを全行が表示されるサイズに設定
    Private Sub GridMeisai_Height(MeisaiGridView As DataGridView)
        ' Sums the heights of all rows, including hidden ones, and adds the header plus 10. The
        ' window is raised when the grid's bottom would reach it. For example, a header of 30 with
        ' 20 rows of 30 gives 640; with the grid top at 60, a 600-high form becomes 750.
        Dim sumHeight As Integer = 0
        For i As Integer = 0 To MeisaiGridView.RowCount - 1
            sumHeight += MeisaiGridView.Rows(i).Height
        Next
        MeisaiGridView.Height = MeisaiGridView.ColumnHeadersHeight + sumHeight + 10
        Dim tmpint As Integer = MeisaiGridView.Top + MeisaiGridView.Height
        If Me.Height <= tmpint Then
            Dim rec As Rectangle = New Rectangle(Me.Left, Me.Top, Me.Width, tmpint + 50)
            Call Me.SetWindowBounds(rec)
        End If

    End Sub

    ''' <summary>
    ''' Raises each MaximumSize dimension below the target before SetBounds sets the window.
    ''' UpdateBounds then brings the form's Bounds in line with the window.
    ''' </summary>
    Public Sub SetWindowBounds(ByVal rect As Rectangle)
        If rect.Width > Me.MaximumSize.Width Then
            Me.MaximumSize = New System.Drawing.Size(rect.Width, Me.MaximumSize.Height)
        End If
        If rect.Height > Me.MaximumSize.Height Then
            Me.MaximumSize = New System.Drawing.Size(Me.MaximumSize.Width, rect.Height)
        End If
        Me.SetBounds(rect.X, rect.Y, rect.Width, rect.Height)
        Me.UpdateBounds()
    End Sub


    'ハードコピー作成
    Dim bmp As Bitmap

    ''' <summary>
    ''' Copies the window's area of the screen into a bitmap of the form's outer size, returned
    ''' through the ByRef argument.
    ''' </summary>
    Private Sub Screen_Caputure(ByRef R_MyImage As Bitmap)
        ' Processes pending messages, including repaints after the resize, before the screen is
        ' copied.
        Application.DoEvents()
        '画面のイメージを取得
        R_MyImage = New Bitmap(Me.Width, Me.Height)
        Using g As Graphics = Graphics.FromImage(R_MyImage)
            ' Copies whatever is on screen at the form's location, so anything covering the form
            ' appears in the image.
            g.CopyFromScreen(Me.Location, Point.Empty, Me.Size)
        End Using

    End Sub



End Class
