Imports System.IO
Imports DevClassLib

'=========================================================
'PersonWorkDisp3D.vb
'---------------------------------------------------------
'機能：３日表示（Start_NewDay から３日間の全部署直の日当直者を表示する）
'      表は３つ（部署直を表示順に３つに分けて上から並べる）。行が日、列は
'      日付部分（休日・日・二次救・曜日）のあとに部署直ごとに「氏名・電話・区切り」。
'      氏名・電話は１行目が日直（区分1）、２行目が当直（区分2）。
'      部署直の列をクリック → 利用者認証 → 日当直者設定（３日 PersonWorkInput3D / １か月 PersonWorkInput）
'入力：Start_NewDay  表示開始日（未設定なら今日。日勤帯の開始前は前日）
'=========================================================
Public Class PersonWorkDisp3D
    ''' <summary>
    ''' Load replaces Date.MinValue (not set) with today or yesterday, and always cuts the value to
    ''' its date part. The Prev and Next buttons move it by DayCount.
    ''' </summary>
    Public Start_NewDay As Date                     '表示する３日間の先頭日

    ''' <summary>
    ''' rShiftName through rShiftCode are parallel arrays filled by ShiftName_Read. Only indexes 0
    ''' to rShift_Cnt hold shifts.
    ''' </summary>
    Dim rShiftName() As String                      '部署直名称（namename）
    Dim rShiftName1() As String                     '見出し（shortname1）
    Dim rShiftName2() As String                     '直名（shortname2 "日直|列|当直|列"）
    Dim rShiftName3() As String                     '見出しの色（shortname3 "背景色|文字色"）
    Dim rShiftCode() As String
    Dim rShift_Cnt As Short = -1                    '最後の添字（-1 は０件）

    ''' <summary>
    ''' Row 0 supplies the manager password (yobi11), sign-in position (yobi20, yobi21) and holiday
    ''' mark (yobi22). It also supplies the rescue code (yobi23), rescue mark (yobi24) and the
    ''' yobi45 value passed to sign-in.
    ''' </summary>
    Public rPersonWorkList() As ClassConfig.TYPE_Config
    Dim rPersonWork_cnt As Short
    ''' <summary>
    ''' Row 0 supplies the day-shift start as "HH:mm" (yobi11) and the default header color
    ''' (yobi23).
    ''' </summary>
    Public rPersonWork1day() As ClassConfig.TYPE_Config
    Dim rPersonWork1day_cnt As Short
    Private PersonWork3DConfig As ClassConfig.TYPE_Config
    Dim MenuBtnConfig As ClassConfig.TYPE_Config

    Public R_UserCode As String = ""
    Private R_DemoDepart As String
    Private R_ManagerPassword As String = ""
    Private AuthenticatedUserID As String = "" ' 認証されたユーザーID
    Private AuthenticatedPassword As String = "" ' 認証されたパスワード
    Private INI_IconPath As String

    Private Const DayCount As Integer = 3           '表示日数
    Private Const DepGrid_Col As Integer = 4        '日付部分の列数（休日・日・二次救・曜日）
    Private Const ShiftColCnt As Integer = 3        '１部署直の列数（氏名・電話・区切り）
    Private ColWidthDay() As Integer = {44, 30, 56, 36}
    Private ColWidthShift() As Integer = {160, 80, 6}
    ''' <summary>
    ''' Set in Grid_Init as the number of shift slots in each table. Every table gets that many
    ''' name/phone/separator column groups.
    ''' </summary>
    Private JustDispCnt As Integer = 1              '１つの表に表示する部署直の数
    Private GridTable() As DataGridView
    ''' <summary>
    ''' Each table has JustDispCnt names, with "" for unused slots. Excel output uses these as
    ''' column titles.
    ''' </summary>
    Private GridShiftName()() As String             '表ごとの部署直名称（Excel出力の見出し）
    ''' <summary>
    ''' Number of real shifts per table. A count of 0 hides the table and leaves it out of the
    ''' layout.
    ''' </summary>
    Private GridShiftCnt() As Integer               '表ごとの部署直の数

    Private Grid_RowHeight As Integer
    Private Grid_FontName As String
    Private Grid_FontSize As Single

    ''' <summary>
    ''' Set_ShiftCode and Set_Date are set by the cell click and read by the context-menu handler.
    ''' </summary>
    Private Set_ShiftCode As String = ""            'クリックされた部署直
    Private Set_Date As Date                        'クリックされた日

    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            ' Registers the form in the shared module field, which FormClosed clears again.
            cPersonWorkDisp3D = Me

            Dim clsCom As New ClassCommon

            ' DEFAULT_W.ini is tried first. DEFAULT.ini is used only if the user agrees; otherwise
            ' Load ends without building the tables.
            Dim DefaultFile As String = "..\..\..\..\DEFAULT_W.ini"
            If clsCom.Get_Defalut_Read(DefaultFile) <> "OK" Then
                If MessageBox.Show("設定ファイル「" & DefaultFile & "」がありません。DEFAULT.iniを使用して続行しますか？", "設定読込", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    DefaultFile = "..\..\..\..\DEFAULT.ini"
                    If clsCom.Get_Defalut_Read(DefaultFile) <> "OK" Then
                        MessageBox.Show("設定ファイル「" & DefaultFile & "」がありません。フォルダ構成を確認してください。", "設定読込", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Else
                    Exit Sub          '終了
                End If
            End If

            Dim clsCon As New ClassConfig

            Cursor.Current = Cursors.WaitCursor
            Me.Visible = False
            Me.MaximizeBox = False

            ' A caller may set R_UserCode before the form loads. If it is blank, the Windows user
            ' name is used.
            If R_UserCode = "" Then
                R_UserCode = Environment.UserName
            End If

            '◎日直設定（日勤帯、当直帯）の読込
            Dim iLcnt As Integer
            ' Stays -1 when the read returns "NG".
            rPersonWork_cnt = -1
            clsCon.KeyD_Config.M90_configname = "PersonWorkDisp"
            If clsCon.ConfigSelect(14, clsCon.KeyD_Config, "") <> "NG" Then
                rPersonWork_cnt = clsCon.GetConfig_Cnt()
                ' GetConfig_Cnt is used as the last index here: the array is sized to it and the
                ' loop runs up to it inclusive.
                ReDim rPersonWorkList(rPersonWork_cnt)
                For iLcnt = 0 To rPersonWork_cnt
                    rPersonWorkList(iLcnt) = clsCon.Get_Back_Config(iLcnt)
                Next
            End If

            '◎１日単位の設定（日勤帯の開始時刻、帯の色）の読込
            rPersonWork1day_cnt = -1
            clsCon.KeyD_Config.M90_configname = "PersonWorkDisp1Day"
            If clsCon.ConfigSelect(14, clsCon.KeyD_Config, "") <> "NG" Then
                rPersonWork1day_cnt = clsCon.GetConfig_Cnt()
                ReDim rPersonWork1day(rPersonWork1day_cnt)
                For iLcnt = 0 To rPersonWork1day_cnt
                    rPersonWork1day(iLcnt) = clsCon.Get_Back_Config(iLcnt)
                Next
            End If

            ' If the day start time is blank, fixed times are put in memory only, so the date
            ' choice and header color still have values.
            If Trim(rPersonWork1day(0).M90_yobi11) = "" Then
                MsgBox("日勤帯、当直帯の時間が設定されていません。")
                rPersonWork1day(0).M90_yobi11 = "08:30"
                rPersonWork1day(0).M90_yobi12 = "08:31"
                rPersonWork1day(0).M90_yobi21 = "17:30"
                rPersonWork1day(0).M90_yobi22 = "17:31"
            End If

            '◎３日表示の設定の読込
            Select_Config()
            ' The title comes from the 3-day settings after Select_Config has filled in defaults.
            Me.Text = PersonWork3DConfig.M90_value

            R_ManagerPassword = rPersonWorkList(0).M90_yobi11.Trim

            Dim MeTop As String = ""
            Dim R_Tag As String = ""

            clsCom.All_load(Me, TextBox1, "", MeTop, "", "", 0, 0, 0, 0, 0, 0, R_Tag)

            ' 保存された位置がない場合はツールバーの下に表の大きさで表示する
            Dim LocationDefault As Boolean = False
            ' Top and Left at -1 mean no saved position. The form is then placed just below the
            ' start window, and LocationDefault later fits the size to the tables.
            If Me.Top = -1 And Me.Left = -1 Then
                If cPersonWorkStart IsNot Nothing Then
                    Me.Top = cPersonWorkStart.Top + cPersonWorkStart.Height
                    Me.Left = cPersonWorkStart.Left
                Else
                    Me.Top = 2
                    Me.Left = 2
                End If
                LocationDefault = True
            End If

            'デモ用（機能十分デモ）
            clsCon.KeyD_Config.M90_configname = "DepartInfo"
            clsCon.ConfigSelect(15, clsCon.KeyD_Config, "")
            ' Reads yobi1 of the first DepartInfo row. It is compared with the demo facility name
            ' at the end of Load.
            R_DemoDepart = clsCon.Get_Back_Config(0).M90_yobi1

            INI_IconPath = ClassCommon.GetDefault("資料先Path") & ClassCommon.GetDefault("IconPath")
            ' A trailing backslash is added so an icon file name can be appended directly.
            If INI_IconPath.EndsWith("\") = False Then INI_IconPath &= "\"

            Select_Config_MenuBtn()
            Button_Load()

            ' 表示開始日の指定がない場合は今日。日勤帯の開始前は前日（当直中）から表示する
            If Start_NewDay = Date.MinValue Then
                Start_NewDay = Now.Date
                If Now.ToString("HH:mm") < rPersonWork1day(0).M90_yobi11 Then
                    Start_NewDay = Start_NewDay.AddDays(-1)
                End If
            End If
            ' Drops any time part a caller may have put in Start_NewDay.
            Start_NewDay = Start_NewDay.Date

            ' This order fixes tables 0, 1 and 2. Excel output reads the column count of table 0.
            GridTable = New DataGridView() {Grid1, Grid2, Grid3}
            ' The order matters. Names come first because Grid_Init needs the shift count,
            ' Grid_Init sets the column Tags that Disp_3Day reads, and the layout needs
            ' GridShiftCnt.
            ShiftName_Read()
            Grid_Init()
            Disp_3Day()
            Frm_Layout(LocationDefault)
            If LocationDefault Then
                ' 画面の下にはみ出す場合は上に寄せる
                Dim wArea As Rectangle = Screen.FromControl(Me).WorkingArea
                ' The form is pushed up to fit the working area but never above its top. With
                ' bottom 1040, Top 700 and Height 400, Top becomes 640.
                If Me.Top + Me.Height > wArea.Bottom Then Me.Top = Math.Max(wArea.Top, wArea.Bottom - Me.Height)
            End If

            clsCom = Nothing
            clsCon = Nothing

            Me.Visible = True

            Cursor.Current = Cursors.Default
            ' 試用版（架空の施設）は Excel 出力を使えない。表示後にメッセージを出す
            If R_DemoDepart = "架空の施設" Then
                MsgBox("試用版は【Excel出力】ボタンは使用できません。")
                ' The demo facility keeps the form open but disables Excel output after the
                ' message.
                Btn_Excel.Enabled = False
                Exit Sub
            Else
                Btn_Excel.Enabled = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Resize can fire before Load has built the tables; Frm_Layout returns early in that case.
        Frm_Layout()
    End Sub

    ''' <summary>
    ''' ３日表示の設定（M90_Config PersonWorkDisp3Day）。無い項目は既定値
    ''' value 画面タイトル、yobi2 行の高さ、yobi3 表のフォント、yobi4 フォントサイズ
    ''' </summary>
    Private Sub Select_Config()
        Dim clsCon As New ClassConfig
        clsCon.KeyD_Config.M90_configname = "PersonWorkDisp3Day"
        If clsCon.ConfigSelect(14, clsCon.KeyD_Config, "") = "NG" Then
            ' When no row exists the record is cleared, and the defaults below fill each setting.
            clsCon.ConfigClear(PersonWork3DConfig)
        Else
            PersonWork3DConfig = clsCon.Get_Back_Config(0)
        End If
        With PersonWork3DConfig
            If .M90_value.Trim = "" Then .M90_value = "当直･日直表　３日表示"
            ' A value such as "abc" or "0" becomes "44". OrElse keeps CInt from running on
            ' non-numeric text.
            If Not IsNumeric(.M90_yobi2) OrElse CInt(.M90_yobi2) <= 0 Then .M90_yobi2 = "44"
            Grid_RowHeight = CInt(.M90_yobi2)
            If .M90_yobi3.Trim = "" Then .M90_yobi3 = "Meiryo UI"
            Grid_FontName = .M90_yobi3.Trim
            If Not IsNumeric(.M90_yobi4) OrElse CSng(.M90_yobi4) <= 0 Then .M90_yobi4 = "10"
            Grid_FontSize = CSng(.M90_yobi4)
        End With
        clsCon = Nothing
    End Sub

    ''' <summary>
    ''' 部署直（K06）を表示順に読む。名称のない行は表示しない
    ''' </summary>
    Private Sub ShiftName_Read()
        Dim clsGrp As New ClassName
        Dim wName As ClassName.TYPE_Name

        rShift_Cnt = -1
        clsGrp.KeyD_Name.M09_namedivision = "K06"
        If clsGrp.NameSelect(12) = "OK" Then
            ' The arrays are sized for every name, but only named rows are copied, so the indexes
            ' stay compact. With 5 rows and one blank, rShift_Cnt is 3 and the last slot is
            ' unused.
            ReDim rShiftCode(clsGrp.GetName_Cnt())
            ReDim rShiftName(clsGrp.GetName_Cnt())
            ReDim rShiftName1(clsGrp.GetName_Cnt())
            ReDim rShiftName2(clsGrp.GetName_Cnt())
            ReDim rShiftName3(clsGrp.GetName_Cnt())
            For iLcnt As Integer = 0 To clsGrp.GetName_Cnt()
                wName = clsGrp.Get_Back_Name(iLcnt)
                If Trim(wName.M09_namename) <> "" Then
                    rShift_Cnt = rShift_Cnt + 1
                    rShiftCode(rShift_Cnt) = wName.M09_namecode.Trim
                    rShiftName(rShift_Cnt) = wName.M09_namename.Trim
                    rShiftName1(rShift_Cnt) = wName.M09_shortname1.Trim
                    ' shortname2 and shortname3 are kept untrimmed because Grid_Init splits them
                    ' and trims each part.
                    rShiftName2(rShift_Cnt) = wName.M09_shortname2
                    rShiftName3(rShift_Cnt) = wName.M09_shortname3
                End If
            Next
        End If
        clsGrp = Nothing
    End Sub

    ''' <summary>
    ''' ３つの表の列を作る。どの表も同じ列数（DepGrid_Col + JustDispCnt * ShiftColCnt）にする
    ''' （Excel出力が表０の列数で３つの表を読むため）。部署直は表示順に、各表の数がなるべく同じになるように分け（例：4 → 2・1・1）、
    ''' 足りない列は空の列で埋める。部署直のない表は表示しない
    ''' </summary>
    Private Sub Grid_Init()
        ' Shifts per table, rounded up. 4 shifts over 3 tables give 2, and 0 shifts still give 1
        ' slot.
        JustDispCnt = Math.Max(1, CInt(Math.Ceiling((rShift_Cnt + 1) / GridTable.Length)))
        ReDim GridShiftName(GridTable.Length - 1)
        ReDim GridShiftCnt(GridTable.Length - 1)

        Dim gridFont As New Font(Grid_FontName, Grid_FontSize)
        ' 見出しの既定色は日勤帯の色（Excel出力で色のない見出しに使われる）
        Dim baseColor As Color = ColorFromText(rPersonWork1day(0).M90_yobi23, Color.LightYellow)
        Dim wShiftTotal As Integer = rShift_Cnt + 1
        Dim wStart As Integer = 0

        For iGrid As Integer = 0 To GridTable.Length - 1
            GridShiftName(iGrid) = New String(JustDispCnt - 1) {}
            ' Spreads shifts so the first tables get the extra ones. 4 shifts: 4\3=1 and 4 Mod
            ' 3=1, so 2, 1, 1. 7 shifts: 3, 2, 2.
            Dim wCount As Integer = wShiftTotal \ GridTable.Length + If(iGrid < wShiftTotal Mod GridTable.Length, 1, 0)
            GridShiftCnt(iGrid) = wCount
            With GridTable(iGrid)
                .Columns.Clear()
                .Rows.Clear()
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .ReadOnly = True
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .RowHeadersVisible = False
                .EnableHeadersVisualStyles = False
                .Font = gridFont
                .BackgroundColor = Me.BackColor
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
                .ColumnHeadersDefaultCellStyle.BackColor = baseColor
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.Black
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersHeight = Grid_RowHeight
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .DefaultCellStyle.BackColor = Color.White

                ' Every table gets the same width. JustDispCnt 2 gives 4 + 2*3 = 10 columns.
                .ColumnCount = DepGrid_Col + JustDispCnt * ShiftColCnt

                '日付部分（「日」の列は Excel で数値に、「曜日」の列は縦書きになる）
                .Columns(0).HeaderText = ""
                .Columns(1).HeaderText = "日"
                .Columns(2).HeaderText = "二次救"
                .Columns(3).HeaderText = "曜日"
                For iCol As Integer = 0 To DepGrid_Col - 1
                    .Columns(iCol).Width = ColWidthDay(iCol)
                    .Columns(iCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Next

                '部署直ごとに 氏名・電話・区切り（氏名の見出しは２行：Excel で電話の列と結合して部署直名を付ける）
                For iShift As Integer = 0 To JustDispCnt - 1
                    ' wStart is the index of this table's first shift. It grows by wCount after
                    ' each table, so shifts stay in display order.
                    Dim idx As Integer = wStart + iShift
                    Dim colName As DataGridViewColumn = .Columns(DepGrid_Col + iShift * ShiftColCnt)
                    Dim colTel As DataGridViewColumn = .Columns(DepGrid_Col + iShift * ShiftColCnt + 1)
                    Dim colSep As DataGridViewColumn = .Columns(DepGrid_Col + iShift * ShiftColCnt + 2)
                    colName.Width = ColWidthShift(0)
                    colTel.Width = ColWidthShift(1)
                    colSep.Width = ColWidthShift(2)
                    colName.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    colTel.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    colName.HeaderText = ""
                    colTel.HeaderText = ""
                    colSep.HeaderText = ""
                    GridShiftName(iGrid)(iShift) = ""
                    ' Slots past wCount keep an empty header and no Tag. Disp_3Day and the click
                    ' handler skip columns whose Tag is empty.
                    If iShift < wCount Then
                        GridShiftName(iGrid)(iShift) = rShiftName(idx)
                        ' 直名は shortname2 の１番目と３番目（４項目ある場合）
                        Dim WorkTitle1 As String = "日直"
                        Dim WorkTitle2 As String = "当直"
                        Dim itemlist() As String = rShiftName2(idx).Split("|"c)
                        ' With "A|x|B|y" the titles become "A" and "B". Fewer than four parts keep
                        ' the default titles.
                        If itemlist.Length >= 4 Then
                            WorkTitle1 = itemlist(0).Trim()
                            WorkTitle2 = itemlist(2).Trim()
                        End If
                        colName.HeaderText = If(rShiftName1(idx) <> "", rShiftName1(idx), rShiftName(idx)) & vbCrLf & WorkTitle1 & "／" & WorkTitle2
                        ' The code goes on both the name and phone columns, so a click on either
                        ' finds the shift. The separator column has no Tag.
                        colName.Tag = rShiftCode(idx)
                        colTel.Tag = rShiftCode(idx)
                        ' 見出しの色は shortname3 の "背景色|文字色"
                        itemlist = rShiftName3(idx).Split("|"c)
                        ' "#FFE0E0|Red" sets background and text color. Each part that cannot be
                        ' read falls back on its own default.
                        If itemlist.Length >= 2 Then
                            colName.HeaderCell.Style.BackColor = ColorFromText(itemlist(0), baseColor)
                            colName.HeaderCell.Style.ForeColor = ColorFromText(itemlist(1), Color.Black)
                            colTel.HeaderCell.Style.BackColor = colName.HeaderCell.Style.BackColor
                            colTel.HeaderCell.Style.ForeColor = colName.HeaderCell.Style.ForeColor
                        End If
                    End If
                Next

                For Each C As DataGridViewColumn In .Columns
                    C.SortMode = DataGridViewColumnSortMode.NotSortable
                Next

                ' One row per day, each with the configured fixed height.
                .RowCount = DayCount
                For iDay As Integer = 0 To DayCount - 1
                    .Rows(iDay).Height = Grid_RowHeight
                Next
                ' A table with no shifts is hidden.
                .Visible = (wCount > 0)
            End With
            wStart += wCount
        Next

    End Sub

    ''' <summary>
    ''' Start_NewDay から３日間を表示する。３日間が月末をまたぐときは翌月の当直表・休日も読む
    ''' </summary>
    Private Sub Disp_3Day()
        Dim ClsPW As New ClassPersonWork
        Dim clsGrp As New ClassName
        ' Both dictionaries are keyed "yyyy/MM", so each month is read once. Three days touch at
        ' most two months.
        Dim monthWork As New Dictionary(Of String, ClassPersonWork.Type_PersonWork())
        Dim monthHoliday As New Dictionary(Of String, ClassName.TYPE_Name)
        Dim lastDay As Date = Start_NewDay.AddDays(DayCount - 1)
        Dim wDate As Date
        Dim wMonth As String

        LblDate.Text = Start_NewDay.ToString("M月d日(ddd)") & "～" & lastDay.ToString("M月d日(ddd)")
        ToolTipBtn.SetToolTip(LblDate, Start_NewDay.ToString("yyyy/MM/dd") & "～" & lastDay.ToString("yyyy/MM/dd"))

        '月ごとに当直表（M01_PersonWork は月１行：startdate "yyyy/MM"、workday1～31）と休日（K07）を読む
        For iDay As Integer = 0 To DayCount - 1
            wDate = Start_NewDay.AddDays(iDay)
            wMonth = wDate.ToString("yyyy/MM")
            If monthWork.ContainsKey(wMonth) = False Then
                ' Starts as an empty array, so a month with no rows simply yields blank names in
                ' DutyText.
                Dim wRec() As ClassPersonWork.Type_PersonWork = New ClassPersonWork.Type_PersonWork() {}
                ClsPW.KeyD_PersonWork.M01_startdate = wMonth
                If ClsPW.PersonWorkGetRows(10) = "OK" Then
                    ' Here GetRecordCount is treated as a count, so the last index is one less.
                    ReDim wRec(ClsPW.GetRecordCount() - 1)
                    For iLcnt As Integer = 0 To ClsPW.GetRecordCount() - 1
                        wRec(iLcnt) = ClsPW.Back_PersonWork(iLcnt)
                    Next
                End If
                monthWork.Add(wMonth, wRec)

                Dim wHoliday As New ClassName.TYPE_Name
                ' Holidays are one K07 row per month, keyed by the "yyyyMM" code.
                clsGrp.KeyD_Name.M09_namecode = wDate.ToString("yyyyMM")
                clsGrp.KeyD_Name.M09_namedivision = "K07"
                If clsGrp.NameSelect(13) = "OK" Then
                    wHoliday = clsGrp.Get_Back_Name(0)
                Else
                    ' 月の行がない場合は空の行で休日なしとする
                    clsGrp.NameClear(wHoliday)
                End If
                monthHoliday.Add(wMonth, wHoliday)
            End If
        Next

        For iDay As Integer = 0 To DayCount - 1
            wDate = Start_NewDay.AddDays(iDay)
            wMonth = wDate.ToString("yyyy/MM")

            Dim wForeColor As Color
            Select Case wDate.DayOfWeek
                Case DayOfWeek.Sunday
                    wForeColor = Color.Red
                Case DayOfWeek.Saturday
                    wForeColor = Color.Blue
                Case Else
                    wForeColor = Color.Black
            End Select

            ' 休日・二次救：K07 の日の欄 "休日名|区分1|区分2|…"（１日表示と同じ判定）
            Dim wHolidayMark As String = ""
            Dim wHolidayName As String = ""
            Dim wRescue As String = ""
            ' yobiTbl is indexed by day of month. For example, on the 5th it reads yobiTbl(5) of
            ' that month's row.
            Dim wData() As String = Split(monthHoliday(wMonth).yobiTbl(wDate.Day), "|")
            ' Needs at least three parts. "X|3|" marks a holiday named X in red and shows the
            ' rescue mark if 3 equals yobi23.
            If wData.Length >= 3 Then
                If wData(0) <> "" Then
                    wHolidayMark = rPersonWorkList(0).M90_yobi22
                    wHolidayName = wData(0)
                    wForeColor = Color.Red
                End If
                If wData(1) = rPersonWorkList(0).M90_yobi23 Or wData(2) = rPersonWorkList(0).M90_yobi23 Then
                    wRescue = rPersonWorkList(0).M90_yobi24
                End If
            End If

            ' The date columns are written into every table, so each table can be read on its own.
            For Each grid As DataGridView In GridTable
                With grid.Rows(iDay)
                    .Cells(0).Value = wHolidayMark
                    .Cells(0).ToolTipText = wHolidayName
                    .Cells(1).Value = wDate.Day.ToString()
                    .Cells(1).ToolTipText = wDate.ToString("yyyy/MM/dd")
                    .Cells(2).Value = wRescue
                    .Cells(3).Value = wDate.ToString("ddd")
                    ' 日付部分の文字色（Excel出力は表０の「日」の列の色を行に使う）
                    For iCol As Integer = 0 To DepGrid_Col - 1
                        .Cells(iCol).Style.ForeColor = wForeColor
                    Next
                End With

                For iShift As Integer = 0 To JustDispCnt - 1
                    Dim iCol As Integer = DepGrid_Col + iShift * ShiftColCnt
                    ' CStr of an empty Tag gives "", so unused slots are skipped.
                    Dim wCode As String = CStr(grid.Columns(iCol).Tag)
                    If wCode = "" Then Continue For
                    Dim wName1 As String = "", wTel1 As String = ""
                    Dim wName2 As String = "", wTel2 As String = ""
                    ' workday is zero-based, so day 1 reads index 0. Area 1 is day duty and area 2
                    ' is night duty.
                    DutyText(monthWork(wMonth), wCode, "1", wDate.Day - 1, wName1, wTel1)
                    DutyText(monthWork(wMonth), wCode, "2", wDate.Day - 1, wName2, wTel2)
                    ' １行目が日直、２行目が当直
                    grid.Rows(iDay).Cells(iCol).Value = wName1 & If(wName2 <> "", vbCrLf & wName2, "")
                    grid.Rows(iDay).Cells(iCol + 1).Value = wTel1 & If(wTel2 <> "", vbCrLf & wTel2, "")
                Next
            Next
        Next

        For Each grid As DataGridView In GridTable
            ' Removes the selection highlight from all three tables.
            grid.CurrentCell = Nothing
        Next

        ClsPW = Nothing
        clsGrp = Nothing
    End Sub

    ''' <summary>
    ''' 当直表の月の行から、部署直・区分・日の担当者を取り出す。
    ''' workday は "コード|氏名|電話|コード|氏名|電話"（２人分）。複数人は「・」でつなぐ
    ''' </summary>
    Private Sub DutyText(ByVal recs() As ClassPersonWork.Type_PersonWork, ByVal shiftCode As String, ByVal linkDiv As String,
                         ByVal dayIdx As Integer, ByRef names As String, ByRef tels As String)
        names = ""
        tels = ""
        For Each rec As ClassPersonWork.Type_PersonWork In recs
            ' Only the first record with a matching shift and area is used; Exit For stops the
            ' search.
            If rec.M01_shiftCode.Trim = shiftCode AndAlso rec.M01_linkdivision.Trim = linkDiv Then
                Dim xl_line() As String = Split(rec.M01_workday(dayIdx), "|")
                ' Names sit at positions 1, 4 and so on, with phones just after each.
                ' "c1|A|111|c2|B|222" gives "A・B" and "111・222"; a blank name skips its group.
                For ipos As Integer = 1 To xl_line.Length - 2 Step 3
                    If Trim(xl_line(ipos)) <> "" Then
                        names &= If(names = "", "", "・") & Trim(xl_line(ipos))
                        tels &= If(tels = "", "", "・") & Trim(xl_line(ipos + 1))
                    End If
                Next
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' 表を上から並べる。fitSize のときは画面の大きさを表に合わせる（保存された大きさがない場合）
    ''' </summary>
    Private Sub Frm_Layout(Optional ByVal fitSize As Boolean = False)
        If GridTable Is Nothing OrElse GridShiftCnt Is Nothing Then Exit Sub

        ' Starts at 3 px for the borders. Grid1's columns stand for all tables, since every table
        ' has the same widths.
        Dim contentWidth As Integer = 3
        For Each C As DataGridViewColumn In Grid1.Columns
            contentWidth += C.Width
        Next
        If fitSize Then
            ' 日付・ボタンの並びより狭くはしない
            Dim wWidth As Integer = Math.Max(contentWidth + 8, BtnNext.Left + BtnNext.Width + Btn_Excel.Width + 12)
            Me.ClientSize = New Size(Math.Min(wWidth, Screen.FromControl(Me).WorkingArea.Width - 20), Me.ClientSize.Height)
        End If

        Dim wTop As Integer = BtnPrev.Top + BtnPrev.Height + 6
        For iGrid As Integer = 0 To GridTable.Length - 1
            Dim grid As DataGridView = GridTable(iGrid)
            ' Hidden tables take no vertical space.
            If GridShiftCnt(iGrid) = 0 Then Continue For
            ' Header height plus three rows plus 3 px for the border.
            Dim wHeight As Integer = grid.ColumnHeadersHeight + DayCount * Grid_RowHeight + 3
            ' 横に収まらない場合はスクロールバーの分だけ高くする
            If contentWidth > Me.ClientSize.Width - 8 Then wHeight += SystemInformation.HorizontalScrollBarHeight
            grid.SetBounds(4, wTop, Me.ClientSize.Width - 8, wHeight)
            wTop = grid.Top + grid.Height + 6
        Next

        If fitSize Then
            ' The client area ends right after the last visible table.
            Me.ClientSize = New Size(Me.ClientSize.Width, wTop)
        End If
        ' Keeps the Excel button 4 px from the right edge after every layout.
        Btn_Excel.Left = Me.ClientSize.Width - Btn_Excel.Width - 4
    End Sub

    ''' <summary>
    ''' Blank text returns the default. FromHtml reads "#RRGGBB" or color names, and anything it
    ''' cannot parse throws, which also returns the default.
    ''' </summary>
    Private Function ColorFromText(ByVal colorText As String, ByVal defaultColor As Color) As Color
        Try
            If colorText.Trim = "" Then Return defaultColor
            Return ColorTranslator.FromHtml(colorText.Trim)
        Catch ex As Exception
            Return defaultColor
        End Try
    End Function

    Private Sub BtnPrev_Click(sender As Object, e As EventArgs) Handles BtnPrev.Click
        ' ３日前から。月初をまたぐと前月の当直表を読む
        Start_NewDay = Start_NewDay.AddDays(-DayCount)
        Disp_3Day()
    End Sub

    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        ' ３日後から。月末をまたぐと翌月の当直表を読む
        Start_NewDay = Start_NewDay.AddDays(DayCount)
        Disp_3Day()
    End Sub

    Private Sub LblDate_Click(sender As Object, e As EventArgs) Handles LblDate.Click
        ' カレンダーは日付の下に表示する
        Dim calTop As Integer = Me.Top + SystemInformation.CaptionHeight + LblDate.Top + LblDate.Height + 5
        Dim calLeft As Integer = Me.Left + LblDate.Left
        Dim cl As New PwCalendar("", Start_NewDay, calTop, calLeft, "", "")
        Dim selectedDay As Date

        cl.ShowDialog()
        Dim Result As String = cl.ResultMode
        selectedDay = cl.ResultDate
        cl.Dispose()

        ' Only "OK" changes the start date; cancelling keeps the current display.
        If Result = "OK" Then
            Start_NewDay = selectedDay.Date
            Disp_3Day()
        End If

    End Sub

    Private Sub Grid_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Grid1.CellMouseClick, Grid2.CellMouseClick, Grid3.CellMouseClick

        Dim grid As DataGridView = DirectCast(sender, DataGridView)
        ' Ignores clicks that do not fall on a column.
        If e.ColumnIndex < 0 Then Exit Sub
        ' 部署直の列（氏名・電話）だけ。列の Tag が部署直コード
        Dim wCode As String = CStr(grid.Columns(e.ColumnIndex).Tag)
        If wCode = "" Then Exit Sub

        Set_ShiftCode = wCode
        ' 見出しをクリックした場合は先頭日
        Set_Date = Start_NewDay.AddDays(Math.Max(0, e.RowIndex))

        Dim vPos As Point = Cursor.Position
        ' 項目の文字は ContextMenuStrip1_ItemClicked の Case と合わせる
        ContextMenuStrip1.Items.Clear()
        ContextMenuStrip1.Items.Add("日当直者設定 (3日)")
        ContextMenuStrip1.Items.Add("日当直者設定 (1か月)")
        ContextMenuStrip1.Show(vPos)

    End Sub

    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        Dim ClickedItem As String = e.ClickedItem.Text
        Select Case ClickedItem
            Case "日当直者設定 (3日)", "日当直者設定 (1か月)"
                Dim LeftX, TopY As Integer
                ' Val turns yobi21 and yobi20 into offsets; SignInPosition returns the dialog
                ' position in LeftX and TopY.
                SignInPosition(Me, ContextMenuStrip1, Val(rPersonWorkList(0).M90_yobi21), Val(rPersonWorkList(0).M90_yobi20), LeftX, TopY)

                ' Finds the shift index from the clicked code, so its name can go in the sign-in
                ' prompt.
                Dim Shift_idx As Integer = Array.IndexOf(rShiftCode, Set_ShiftCode)
                ' If sign-in fails or is cancelled, no input form opens.
                If InputUserPass(rShiftName(Shift_idx) & "の利用者情報を入力してください。", "利用者認証", LeftX, TopY, "UserEmpty", "") = False Then
                    Exit Sub
                End If

                Select Case ClickedItem
                    Case "日当直者設定 (1か月)"
                        ' Any open instance is closed first, so only one exists; ?. skips this
                        ' when none is open.
                        cPersonWorkInput?.Close()
                        cPersonWorkInput = New PersonWorkInput("", Set_Date, Set_ShiftCode, AuthenticatedUserID, "", "")
                        cPersonWorkInput.Show()
                    Case Else
                        ' ３日表示と同じ３日間を入力する
                        cPersonWorkInput3D?.Close()
                        ' The 3-day input gets Start_NewDay rather than the clicked day, so it
                        ' covers the same three days as this display.
                        cPersonWorkInput3D = New PersonWorkInput3D("", Start_NewDay, Set_ShiftCode, AuthenticatedUserID, "", "")
                        cPersonWorkInput3D.Show()
                End Select

        End Select

    End Sub

    Private Sub PersonWorkDisp3D_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Local_Unload()
        cPersonWorkDisp3D = Nothing

    End Sub

    Private Sub Local_Unload()
        Dim CC As New ClassCommon
        Dim wRunMode As String = "３日表示"
        Dim R_Tag As String = "|" & wRunMode & "|"

        ' The position is saved under "100|" plus the title, tagged with the run mode "|３日表示|".
        CC.All_UNload(Me, "100|" & Me.Text, "", "", 0, 0, 0, 0, 0, 0, R_Tag)
    End Sub

    ''' <summary>
    ''' ユーザー認証を行う（UserSignIn.InputUserPass に自画面の利用者・管理者パスワードを渡す）
    ''' </summary>
    Private Function InputUserPass(Optional ByVal prompt As String = "利用者情報を入力してください。", Optional ByVal title As String = "利用者認証", Optional ByVal posX As Integer = -1, Optional ByVal posY As Integer = -1, Optional ByVal mode As String = "", Optional ByVal optData As String = "") As Boolean
        ' AuthenticatedUserID and AuthenticatedPassword go to the sign-in call. The ID is later
        ' passed to the input forms.
        Return UserSignIn.InputUserPass(R_UserCode, R_ManagerPassword, rPersonWorkList(0).M90_yobi45, AuthenticatedUserID, AuthenticatedPassword,
                                        prompt, title, posX, posY, mode, optData)
    End Function

    Private Sub Btn_Excel_Click(sender As Object, e As EventArgs) Handles Btn_Excel.Click

        ' ClassExcel gets all three tables, the shift names of each table and the number of date
        ' columns, and lays the tables out one below another.
        Dim cls As New ClassExcel

        Cursor.Current = Cursors.WaitCursor

        ' ３つの表を上から出力する。見出しの部署直名は表ごと（JustDispCnt 個ずつ）、日付部分は DepGrid_Col 列
        cls.Excel_PersonWork("3D", "XslPath", Start_NewDay.ToString("yyyy/MM/dd"), Nothing, JustDispCnt, GridShiftName(0), "Meiryo UI", 10, GridTable, GridShiftName(1), GridShiftName(2), DepGrid_Col)

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Select_Config_MenuBtn()
        ' Reuses the start form's button settings when they are loaded (yobi1 set); otherwise
        ' reads the MenuBtn config itself.
        If cPersonWorkStart IsNot Nothing AndAlso cPersonWorkStart.MenuBtnConfig.M90_yobi1 IsNot Nothing Then
            MenuBtnConfig = cPersonWorkStart.MenuBtnConfig
        Else
            Dim clsCon As New ClassConfig
            clsCon.KeyD_Config.M90_configname = "MenuBtn"
            If clsCon.ConfigSelect(14, clsCon.KeyD_Config, "") = "NG" Then
                clsCon.ConfigClear(MenuBtnConfig)
            Else
                MenuBtnConfig = clsCon.Get_Back_Config(0)
            End If
            clsCon = Nothing
        End If
        With MenuBtnConfig
            ' A blank icon name falls back to a fixed file name, so the button always gets an
            ' image path.
            If .M90_yobi10.Trim = "" Then .M90_yobi10 = "Excel出力(ワーク君).png"
        End With
    End Sub

    Private Sub Button_Load()
        ' The icon path is the icon folder plus the file name from MenuBtnConfig.
        Button_SetImage(Btn_Excel, INI_IconPath & MenuBtnConfig.M90_yobi10, "Excel出力", "Excel" & vbCrLf & "出力")
    End Sub

    Private Sub Button_SetImage(ByRef targetButton As System.Windows.Forms.Button, ByVal imagePath As String, ByVal caption As String, Optional ByVal buttonText As String = "")

        If buttonText = "" Then buttonText = caption
        Try
            ' アイコンのファイルがない場合は Catch で文字表示にする
            If imagePath <> "" Then
                targetButton.BackgroundImage = PersonWorkDisp1D.CreateImage(imagePath)
                targetButton.BackgroundImageLayout = ImageLayout.Zoom
                ToolTipBtn.SetToolTip(targetButton, caption)
                ' The text is cleared while an image is shown, and the caption moves to the
                ' tooltip.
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

End Class
