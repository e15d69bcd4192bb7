' Lets a user assign staff to one day's two duty bands for one shift code, with two slots per
' band, and maintains that shift's staff list. InitForm loads the settings, the holiday data, the
' shift's K06 master record and the day's M01 rows, then fills four slot labels and a staff grid
' that shows per-month duty counts. The user selects a slot label and clicks or drops a staff row
' on it. PnlMain_Plot then writes the slot into PersonDisp, saves it with Save_ChangeRec, journals
' it with LogWrite and adjusts the counts. When the shift asks for it, a phone list opens and
' blocks other input until GridTel_Fix takes a number.
Imports ADODB
Imports System.Text.RegularExpressions
Imports DevClassLib

Public Class PersonWorkInput1D
    Inherits System.Windows.Forms.Form
#Region "メンバー / 定数"
    Dim HiKg As String
    Dim HiKan As String
    ''' <summary>
    ''' Connection state passed to ClassDB.DB_Connect and DB_Disconnect around each statement.
    ''' CreateSqlCommand binds its commands to this Cnn, so it is only called between those two
    ''' calls.
    ''' </summary>
    Dim Cnn As ADODB.Connection

    Dim Flg_Shown As Boolean = False   '初回表示済フラグ
    Dim LastWindowsState As Integer = 0  '最後のウィンドウ状態を保持するフィールド

    ''' <summary>
    ''' -1 means no slot is selected. 0 and 1 are the two band 1 slots and 2 and 3 the two band 2
    ''' slots, the same order as LabelTable.
    ''' </summary>
    Dim SelectedLabelIndex As Integer = -1      '選択中のラベル
    Dim LabelTable() As Label                   'ラベル配列

    ''' <summary>
    ''' Cleared in Me_Load when the journal table check fails. LogWrite then returns True without
    ''' writing anything for the rest of the form's life.
    ''' </summary>
    Dim LogActive As Boolean = True     'ログ出力中フラグ

    ''' <summary>
    ''' Puts the name on the first line of a slot label and the phone number on the second.
    ''' </summary>
    Private Const Delimiter_Name As String = vbCrLf

    ''' <summary>
    ''' Select_Config fills these records and writes defaults back into blank or invalid fields.
    ''' Later reads, such as M90_yobi16 to M90_yobi18 for the name font, can therefore use them
    ''' directly.
    ''' </summary>
    Dim PersonWorkInput1dConfig As ClassConfig.TYPE_Config       '日当直者設定　１日表示　の設定レコード
    Dim PersonWorkConfig As ClassConfig.TYPE_Config              '日当直者設定　の設定レコード
    Dim PersonWork1dConfig As ClassConfig.TYPE_Config            '日当直者１日　の設定レコード

    ''' <summary>
    ''' Set in Select_Config from the 'back|fore' pairs in M90_yobi8 (unselected) and M90_yobi9
    ''' (selected).
    ''' </summary>
    Dim Color_Back1 As Color        '選択していない場合の背景色
    Dim Color_Back2 As Color        '選択されている場合の背景色
    Dim Color_Fore1 As Color        '選択されていない時の文字色
    Dim Color_Fore2 As Color        '選択されている時の文字色
    ''' <summary>
    ''' LabelSelect uses these for a slot whose occupant replaced a different person: red text when
    ''' the label is unselected, pink when it is selected.
    ''' </summary>
    Dim Color_Upd As Color = Color.Red          '更新時文字色
    Dim Color_Upd_Reverse As Color = Color.Pink '反転時の更新時文字色

    '担当者一覧の列設定配列（DB上の設定順から、列番号昇順に格納する）
    Private Structure ColumnConfig_Type
        Dim Number As Integer               '列番号
        Dim Value As String                 '設定値
        Dim ColWidth As Integer             '列幅
        Dim ColName As String               '表示列名
        ''' <summary>
        ''' A value of 1 hides the grid column; any other value leaves it visible.
        ''' </summary>
        Dim HideFlg As Integer              '非表示フラグ
        ''' <summary>
        ''' Holds a DataGridViewContentAlignment value. GridSub_Init applies only MiddleLeft,
        ''' MiddleCenter and MiddleRight; any other value keeps the grid default.
        ''' </summary>
        Dim Alignment As Integer            '表示位置
    End Structure
    Dim TantouListColConfig() As ColumnConfig_Type  '担当者一覧の列設定（ColumnConfig_Typeの配列）
    Dim TantouListColConfig_Cnt As Integer '担当者一覧列設定の設定レコード件数
    ''' <summary>
    ''' Each TantouCol_ value is an index into TantouListColConfig and also the GridSub column at
    ''' that position. -1 means the column is not configured, and GridSub_Disp and
    ''' GridSub_RefreshCnt check for that before writing a cell.
    ''' </summary>
    Dim TantouCol_No As Integer         '列設定：No　の列番号
    Dim TantouCol_Code As Integer       '列設定：スタッフコード　の列番号
    Dim TantouCol_Name As Integer       '列設定：スタッフ名　の列番号
    Dim TantouCol_Tel As Integer        '列設定：電話番号　の列番号
    Dim TantouCol_Work1 As Integer      '列設定：日直　の列番号（動的に変化）
    Dim TantouCol_Work2 As Integer      '列設定：当直　の列番号（動的に変化）
    ''' <summary>
    ''' GridSub_Init sets this to the column just after the configured ones. That hidden column
    ''' holds each row's TantouList index, or -1 on padding rows.
    ''' </summary>
    Dim TantouCol_RecIdx As Integer     '列設定：レコードインデックス　の列番号

    Dim BodyColsSub As Integer = 6              '右部グリッドの列数（初期値=6）
    Dim ColWidthSub() As Integer = {28, 90, 40, 40, 50, 50}    '右部グリッドの列幅配列（初期値）
    ''' <summary>
    ''' TantouList_Read builds one entry per TantouListRec row in the same order. A TantouList index
    ''' is therefore also a GridSub row index and a TantouListRec index.
    ''' </summary>
    Private Structure TantouList_Type           '一覧表示設定に基づいた担当者表示用レコード
        Dim TantouCode As String        '担当者コード（電子カルテ番号）
        Dim TantouName As String        '担当者名
        ''' <summary>
        ''' Taken from M09_yobi3, or from M09_yobi4 when M09_yobi3 is blank.
        ''' </summary>
        Dim TelNo As String
        Dim ShortName1 As String        '略称1
        Dim ShortName2 As String        '略称2
        Dim ShortName3 As String        '略称3
        ''' <summary>
        ''' Counts of band 1 and band 2 entries for this person in the summed month. PnlMain_Plot
        ''' and PnlMain_Delete change them by +1 or -1 without reloading.
        ''' </summary>
        Dim Work1Cnt As Integer         '集計結果（日直）
        Dim Work2Cnt As Integer         '集計結果（当直）
        ''' <summary>
        ''' Leaves TelNo and the short names as they are; TantouList_Read sets them right after
        ''' calling this.
        ''' </summary>
        Sub Clear()
            TantouCode = ""
            TantouName = ""
            Work1Cnt = 0
            Work2Cnt = 0
        End Sub
    End Structure
    ''' <summary>
    ''' K03 rows for the shift, in the order the query returns them. TantouList_RowChange reorders
    ''' this array and writes its line values back to the database.
    ''' </summary>
    Dim TantouListRec() As ClassName.TYPE_Name  'M09_Name から取得した生データ
    Dim TantouList() As TantouList_Type
    Dim TantouList_Cnt As Integer               '担当者一覧に表示するメンバーの数

    Dim CalendarSelectedDate As Date            '画面を開いた時点で選択されていた日付
    Dim CalendarYear As Integer                 '表示している月の年
    Dim CalendarMonth As Integer                '表示している月（1～12）
    Dim CalendarFirstWeek As Integer            '表示している月の第１週目の日付（1～7）
    Dim CalendarDayCount                        '表示している月の日数（28/30/31）

    Dim CalendarStartDay As Date                'カレンダー先頭の日付
    Const CalendarBoxCount = 42                 'カレンダーのマス目数（7 * 6 = 42）
    ''' <summary>
    ''' Taken from R_StartDate. Its day minus one indexes the second dimension of PersonDisp and
    ''' PersonHoliday, so the 15th uses index 14.
    ''' </summary>
    Dim TargetDate As Date                      '表示している日付
    ''' <summary>
    ''' InitForm sets this equal to TargetDate, so the month loop in PersonRec_ReadSummary covers
    ''' only TargetDate's month.
    ''' </summary>
    Dim TargetDate2 As Date                     '集計の起点となる日付
    ''' <summary>
    ''' For each day, Col1 holds band 1 (linkdivision 1) and Col2 holds band 2 (linkdivision 2).
    ''' Code, name and tel are parallel arrays whose entries 0 and 1 are the two slots shown on the
    ''' labels.
    ''' </summary>
    Private Structure PersonWorkDisp_Type       '画面右部の集計結果（表示用）
        Dim Col1_Code() As String               '１日目
        Dim Col1_Name() As String
        Dim Col1_Tel() As String
        Dim Col1_UpdFlg() As Boolean
        Dim Col2_Code() As String
        Dim Col2_Name() As String               '２日目
        Dim Col2_Tel() As String
        Dim Col2_UpdFlg() As Boolean
        ''' <summary>
        ''' ReDim (3) gives four entries per array, matching the four update flags stored per day in
        ''' M01_Yobi(0). Only entries 0 and 1 ever hold names.
        ''' </summary>
        Sub Clear()
            ReDim Col1_Code(3)
            ReDim Col1_Name(3)
            ReDim Col1_Tel(3)
            ReDim Col1_UpdFlg(3)
            ReDim Col2_Code(3)
            ReDim Col2_Name(3)
            ReDim Col2_Tel(3)
            ReDim Col2_UpdFlg(3)
            For Idx As Integer = 0 To Col1_Code.Length - 1
                Col1_Code(Idx) = ""
                Col1_Name(Idx) = ""
                Col1_Tel(Idx) = ""
                Col1_UpdFlg(Idx) = False
                Col2_Code(Idx) = ""
                Col2_Name(Idx) = ""
                Col2_Tel(Idx) = ""
                Col2_UpdFlg(Idx) = False
            Next
        End Sub
    End Structure
    ''' <summary>
    ''' First index of PersonDisp and PersonHoliday, and the month chosen in Save_ChangeRec.
    ''' PersonRec_Read and PersonHoliday_Read fill only ThisMonth (0).
    ''' </summary>
    Private Enum PD_Idx As Integer              '対象月
        ThisMonth = 0
        NextMonth = 1
        PrevMonth = 2
    End Enum
    ''' <summary>
    ''' 31 entries per month, so days 1 to 31 map to indexes 0 to 30 whatever the month length.
    ''' </summary>
    Dim PersonDisp(2, 30) As PersonWorkDisp_Type    '画面右部の集計結果（表示用・３ヶ月分）
    ''' <summary>
    ''' Copy of the update flags for the current day's four slots, indexed like LabelTable.
    ''' LabelSelect reads it to pick the text color.
    ''' </summary>
    Dim UpdateFlgTbl(3) As Boolean              '１日目、２日目、当直１日目、２日目の順
    Dim ShiftName() As ClassName.TYPE_Name      'M09_Name から取得した生データ
    Dim ShiftName_Cnt As Integer
    ''' <summary>
    ''' The K06 record whose code matches R_ShiftCode. GridTel_Disp reads the phone choices from its
    ''' yobiTbl(11) to yobiTbl(30).
    ''' </summary>
    Dim TargetShiftName As ClassName.TYPE_Name  '対象のシフト帯　選択された利用者（M09)
    Dim WorkTitle1 As String = "日直"           '勤務帯名１（日直用）
    Dim WorkTitle2 As String = "当直"           '勤務帯名２（当直用）
    ''' <summary>
    ''' Select_Config overwrites this from M90_yobi31. PnlMain_Plot refuses to put a person into a
    ''' band whose title equals it.
    ''' </summary>
    Dim WorkTitleNonTarget As String = "-"      '（集計対象外を示す）勤務帯名
    ''' <summary>
    ''' Set in InitForm when the shift's M09_linkdivision2, upper-cased and split on '|', contains
    ''' the phone-attached token. While set, every plot of a person opens the phone list.
    ''' </summary>
    Dim HasPasteWithTel As Boolean = False      '貼付時の電話番号選択あり　フラグ
    Private Structure PersonWorkHoliday_Type    '休日情報（表示用・３ヶ月分）
        Dim HolidayName As String               '休日区分（キー値から取得）
        Dim IsHoliday As Boolean                '休日判定（キー値.Trim()="休診日"、"休日"、"休み"、"祝日"）
        Dim Name1 As String                     '名前１
        Dim Name2 As String                     '名前２
        Dim Name3 As String                     '名前３
        Dim DateText As String                  '休日定義日（YYYY/MM/DD）
        Sub Clear()
            IsHoliday = False
            HolidayName = ""
            Name1 = ""
            Name2 = ""
            Name3 = ""
            DateText = ""
        End Sub
    End Structure

    ''' <summary>
    ''' PersonHoliday_Read fills only row 0, indexed by day minus one.
    ''' </summary>
    Dim PersonHoliday(2, 30) As PersonWorkHoliday_Type    '休日情報（表示用・３ヶ月分）

    ''' <summary>
    ''' Working area of the primary screen, read once when the form is built. Select_Config uses
    ''' half the width as the default minimum width and start width.
    ''' </summary>
    Dim SagyouHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Dim SagyouWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width

    Dim Grid_RowHeight As Integer
    Dim Grid_FontName As String
    Dim Grid_FontSize As Decimal
    Dim Grid_FontName2 As String
    Dim Grid_FontSize2 As Decimal
    Dim Form_MinHeight As Integer
    Dim Form_MinWidth As Integer
    Dim Form_StartHeight As Integer
    Dim Form_StartWidth As Integer

    Dim R_Proc As String = ""
    Dim R_StartDate As Date
    Dim R_ShiftCode As String
    ''' <summary>
    ''' R_CommonTel is the shift's shared phone list, taken from M09_linkdivision1 as 'a|b|c'.
    ''' CommonTel holds the split items, and R_SelectedCommonTel is the one PnlMain_Plot gives to a
    ''' person who has no number.
    ''' </summary>
    Dim R_CommonTel As String                   '共通PHS設定
    Dim CommonTel() As String                   '共通PHS設定配列
    Dim CommonTel_Cnt As Integer                '共通PHSの数
    Dim R_SelectedCommonTel As String           '現在選択されている共通PHS
    Dim R_UserCode As String
    ''' <summary>
    ''' Pipe-separated. InitForm reads only its fourth field: '1' preselects the first band 1 slot
    ''' and '2' the first band 2 slot.
    ''' </summary>
    Dim R_DisplayOptionMode As String = ""
    Dim R_DisplayOptionData As String = ""

    ''' <summary>
    ''' Receives the KeyPara text returned by ClassCommon.All_load in InitForm.
    ''' </summary>
    Dim Ini_Other As String = ""            '画面設定
    Dim Ini_InputMode As Integer = 0       '入力モード１＝予定表方式、２＝直接入力方式

    ''' <summary>
    ''' The action Timer1_Tick performs once. 'Hilight' selects the row whose code is in TimerData;
    ''' 'HilightOff' clears the grid's current cell.
    ''' </summary>
    Dim TimerMode As String = ""
    Dim TimerData As String = ""

    Private Structure TelSet_Type       '貼付時に選択した電話番号の設定情報
        Dim PD_Idx As Integer           '対象月（０＝当月、１＝翌月、２＝前月）
        Dim Day_Idx As Integer          '対象日付（０～３０）
        Dim Data_Idx As Integer         '貼付区分（0=１日目、1=２日目）
        Dim LinkDiv As String           '貼付区分（1=日直、2=当直）
        Dim CalendarDate As Date        '同（IDで日付を特定した場合）
        Dim TargetRow As Integer        '同（行位置）
        Dim TargetCol As Integer        '同（列位置）
        Dim TargetName As String        '同（スタッフ名）（行/列位置で特定した場合）
        Dim DefaultTel As String        'デフォルトの電話番号
    End Structure
    ''' <summary>
    ''' PnlMain_Plot fills this just before it opens the phone list, and GridTel_Fix reads it after
    ''' a number is chosen. Only one choice is pending at a time because IsInputWaiting blocks the
    ''' slot handlers while PnlTel is visible.
    ''' </summary>
    Dim TelSetInfo As TelSet_Type       '貼付時に選択した電話番号の設定情報

#End Region

#Region "Initialize"

    ''' <summary>
    ''' Stores the launch arguments; an empty userCode falls back to the Windows user name. No
    ''' database reads happen until the Load event runs InitForm.
    ''' </summary>
    Public Sub New(proc As String, startDate As Date, shiftCode As String, userCode As String, Optional optMode As String = "", Optional optData As String = "")
        InitializeComponent()

        Me.R_Proc = proc
        Me.R_StartDate = startDate
        Me.R_ShiftCode = shiftCode
        Me.R_UserCode = userCode
        If Me.R_UserCode = "" Then
            Me.R_UserCode = System.Environment.UserName
        End If
        Me.R_DisplayOptionMode = optMode
        Me.R_DisplayOptionData = optData

    End Sub

    ''' <summary>
    ''' Runs InitForm first, then checks the journal table. If the JnlRecordKey field is missing,
    ''' the form still works but LogActive stays False.
    ''' </summary>
    Private Sub Me_Load(sender As Object,
               e As System.EventArgs) Handles MyBase.Load

        '初期化処理
        Call InitForm()

        Dim classJournal As New ClassPwJournal
        If Not (classJournal.ExistField("JnlRecordKey")) Then
            MessageBox.Show("ログ出力用テーブル「M20_PwJournal」が存在しないか、テーブルの形式が異なります。" & vbCrLf &
                            "このまま続行できますが、ログデータは出力されません。",
                            "DBチェック", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            LogActive = False
        End If

    End Sub

    ''' <summary>
    ''' Builds the screen in a fixed order: layout restore, Select_Config (which sets the sizes,
    ''' fonts and colors used below), holiday data for the date label, the shift's K06 record, then
    ''' the day panel and the staff grid. GridSub_Init must run after the shift lookup because it
    ''' uses WorkTitle1 and WorkTitle2 as column headers. The form stays hidden until the end.
    ''' </summary>
    Private Sub InitForm()

        Dim I As Integer

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.Visible = False

        Dim KeyCode As String = ""
        Dim KeyPara As String = ""

        Dim CommonClass As New ClassCommon

        ' Besides restoring the saved layout, All_load returns the screen's extra settings text in
        ' KeyPara.
        CommonClass.All_load(Me, Nothing, "", KeyCode, "", "", 0, 0, 0, 0, 0, 0, KeyPara)
        Ini_Other = KeyPara

        '位置の設定がない場合は、画面の左上に表示する
        Dim FlgInit As Boolean = False
        If Me.Top = -1 And Me.Left = -1 Then
            Me.Top = 2
            Me.Left = 2
            FlgInit = True
        End If

        TargetDate = R_StartDate

        LblMsg.Hide()
        Call Select_Config()        '設定テーブル読込

        ' MinimumSize needs the values from Select_Config. The start size is applied only when no
        ' saved position was found, so a restored window keeps its saved size.
        Me.MinimumSize = New System.Drawing.Size(Form_MinWidth, Form_MinHeight)

        If FlgInit = True Then
            Me.Height = Form_StartHeight
            Me.Width = Form_StartWidth
        End If

        Me.Text = PersonWorkInput1dConfig.M90_value
        ' Status bar shows the K01 name of the user code and the time the form opened.
        ToolStripStatusLabel1.Text = GetUserName(R_UserCode) & Now.ToString("　HH:mm　")

        Call PersonHoliday_Read()

        ' Both texts come from PersonWorkConfig; Select_Config has already replaced blanks with
        ' defaults.
        LblHolidayFlg.Text = PersonWorkConfig.M90_yobi22.Trim
        LblSecondEgc.Text = PersonWorkConfig.M90_yobi24.Trim

        LblDate.Text = TargetDate.ToString("M月d日(ddd)")        '２月８日(木)
        TargetDate2 = TargetDate
        LblDate2.Text = TargetDate2.ToString("yyyy年 M月")     '２０２４年 ７月

        Dim DefDaiNiShort As String = PersonWorkConfig.M90_yobi23
        Dim DefEgcShort As String = PersonWorkConfig.M90_yobi24
        Dim DateColor As Color             '日付の文字色
        Dim DateBcolor As Color            '日付の背景色
        Dim DateFcolor As Color            '休日表示の文字色
        ' PersonHoliday_Read has already filled row 0. A holiday entry takes precedence over the
        ' weekday colors, so a Saturday that is a holiday is shown in red rather than blue.
        With PersonHoliday(0, TargetDate.Day - 1)
            If .IsHoliday = True Then
                DateFcolor = Color.Red      '赤
                DateBcolor = DateFcolor     '背景赤
                DateColor = Color.White     '文字白
                LblHolidayFlg.Show()
            Else
                Select Case TargetDate.DayOfWeek
                    Case DayOfWeek.Sunday   '日曜日
                        DateFcolor = Color.Red      '赤
                        DateBcolor = DateFcolor     '背景赤
                        DateColor = Color.White     '文字白
                    Case DayOfWeek.Saturday '土曜日
                        DateFcolor = Color.Blue     '青
                        DateBcolor = DateFcolor     '背景青
                        DateColor = Color.White     '文字白
                    Case Else
                        DateFcolor = Color.Black    '黒
                        DateBcolor = Color.White    '背景白
                        DateColor = DateFcolor      '文字黒
                End Select
                LblHolidayFlg.Hide()
            End If
            ' When either of the first two holiday names equals M90_yobi23, the second label shows
            ' M90_yobi24. Name3 is not compared.
            If .Name1 = DefDaiNiShort OrElse .Name2 = DefDaiNiShort Then    '第１救 Or 第２救
                LblSecondEgc.Text = DefEgcShort
                LblSecondEgc.Show()
            Else
                LblSecondEgc.Hide()
            End If
        End With

        LblDate.ForeColor = DateColor
        LblDate.BackColor = DateBcolor

        ' The marker labels use the weekday or holiday color as text color, while the date label
        ' uses it as background.
        LblSecondEgc.ForeColor = DateFcolor
        LblHolidayFlg.ForeColor = DateFcolor

        SelectedLabelIndex = -1
        Dim words() As String

        ' The fourth pipe field of the option mode picks the slot that starts selected; any other
        ' value, or fewer than four fields, leaves none selected.
        words = R_DisplayOptionMode.Split("|")
        If words.Length >= 4 Then
            If words(3) = "1" Then
                SelectedLabelIndex = 0
            ElseIf words(3) = "2" Then
                SelectedLabelIndex = 2
            End If
        End If

        ' Fixes the slot order used everywhere: 0 and 1 sit in PnlWork1, 2 and 3 in PnlWork2. The
        ' click handlers read the index from each label's Tag, so each Tag has to hold the same
        ' number as the label's position here.
        ReDim LabelTable(3)

        LabelTable(0) = LblWork1_1
        LabelTable(1) = LblWork1_2
        LabelTable(2) = LblWork2_1
        LabelTable(3) = LblWork2_2

        Dim FontUpd As Font  'Font の新しいインスタンスを Font コンストラクタを使用して作成します。
        ' One bold font shared by all four slot labels, built from M90_yobi11 and M90_yobi12.
        FontUpd = New Font(Grid_FontName2, Convert.ToSingle(Grid_FontSize2), System.Drawing.FontStyle.Bold)
        For Idx As Integer = 0 To 3
            LabelTable(Idx).Font = FontUpd
            If Idx = SelectedLabelIndex Then
                LabelTable(Idx).BackColor = Color_Back2
                LabelTable(Idx).ForeColor = Color_Fore2
            Else
                LabelTable(Idx).BackColor = Color_Back1
                LabelTable(Idx).ForeColor = Color_Fore1
            End If
        Next

        '日当直者設定の背景色
        LblName.BackColor = ColorTranslator.FromHtml(PersonWorkConfig.M90_yobi26)

        '★日当直表の帯背景色
        PnlWork1.BackColor = ColorTranslator.FromHtml(PersonWork1dConfig.M90_yobi23)
        PnlWork2.BackColor = ColorTranslator.FromHtml(PersonWork1dConfig.M90_yobi24)

        '日当直者設定１日表示の名前フォント
        Dim NameReturn As String = PersonWorkInput1dConfig.M90_yobi16
        ' Val turns blank or non-numeric text into 0. If the Font constructor rejects the values,
        ' the empty Catch keeps the designer font.
        Dim SizeReturn As Single = Val(PersonWorkInput1dConfig.M90_yobi17)
        Dim StyleReturn As Integer = Val(PersonWorkInput1dConfig.M90_yobi18)
        Try
            LblName.Font = New Drawing.Font(NameReturn, SizeReturn, If(StyleReturn = 1, FontStyle.Bold, FontStyle.Regular))
        Catch ex As Exception
        End Try

        '対象のシフト帯　選択された利用者　を検索
        Call ShiftName_Read()
        LblName.Text = R_ShiftCode
        LblCommonTel.Text = ""
        R_CommonTel = ""
        ' Linear search of the K06 records for R_ShiftCode. With no match, the label keeps the raw
        ' code, the default titles stay, and no shared phones are set.
        For I = 0 To ShiftName_Cnt - 1
            If ShiftName(I).M09_namecode.Trim = R_ShiftCode Then
                TargetShiftName = ShiftName(I)
                LblName.Text = TargetShiftName.M09_namename.Trim
                ' The first and third pipe fields of M09_shortname2 are the band titles. Fewer
                ' than four fields keeps the defaults.
                words = TargetShiftName.M09_shortname2.Split("|")
                If words.Length >= 4 Then
                    WorkTitle1 = words(0).Trim
                    WorkTitle2 = words(2).Trim
                End If
                ' The first two fields of M09_shortname3 are the back and fore colors of the name
                ' area, in any form ColorTranslator.FromHtml accepts, such as 'Yellow' or
                ' '#FFFF00'.
                words = ShiftName(I).M09_shortname3.Split("|")  '★日当直表の帯背景色
                If words.Length >= 2 Then
                    LblName.BackColor = ColorTranslator.FromHtml(words(0))
                    LblName.ForeColor = ColorTranslator.FromHtml(words(1))
                    PnlName.BackColor = LblName.BackColor
                End If
                R_CommonTel = TargetShiftName.M09_linkdivision1.Trim
                words = TargetShiftName.M09_linkdivision2.ToUpper.Split("|")
                ' Contains on the split array needs an exact element match, so the token must be a
                ' whole field between '|' marks.
                If words.Contains("電話番号付") Then
                    HasPasteWithTel = True
                End If
                Exit For
            End If
        Next
        LblWorkTitle1.Text = WorkTitle1
        LblWorkTitle2.Text = WorkTitle2

        PnlCommonTel.Hide()
        CommonTel_Cnt = 0
        R_SelectedCommonTel = ""
        ' One shared number is shown as plain text after the caption. Two or three become radio
        ' buttons laid out left to right, and the panel width follows the last visible control.
        ' Entries beyond the third are kept in CommonTel but get no button.
        If R_CommonTel <> "" Then
            RBtnTel1.Hide()
            RBtnTel2.Hide()
            RBtnTel3.Hide()
            CommonTel = R_CommonTel.Split("|")
            CommonTel_Cnt = CommonTel.Length
            ' The first number is in effect before any radio button is clicked.
            R_SelectedCommonTel = CommonTel(0)
            LblCommonTel.Text = PersonWorkInput1dConfig.M90_yobi30
            If CommonTel_Cnt = 1 Then
                LblCommonTel.Text &= CommonTel(0)
                PnlCommonTel.Width = LblCommonTel.Right + 1
            Else
                RBtnTel1.Show()
                RBtnTel1.Left = LblCommonTel.Right + 1
                RBtnTel1.Text = CommonTel(0)
                RBtnTel2.Show()
                RBtnTel2.Left = RBtnTel1.Right + 1
                RBtnTel2.Text = CommonTel(1)
                PnlCommonTel.Width = RBtnTel2.Right + 1
                If CommonTel_Cnt >= 3 Then
                    RBtnTel3.Show()
                    RBtnTel3.Left = RBtnTel2.Right + 1
                    RBtnTel3.Text = CommonTel(2)
                    PnlCommonTel.Width = RBtnTel3.Right + 1
                End If
            End If
            ' Centers the panel over LblName: Left 100, Width 300 and a 200-wide panel give 100 +
            ' (300 - 200) / 2 = 150.
            PnlCommonTel.Left = CInt(LblName.Left + (LblName.Width - PnlCommonTel.Width) / 2)
            PnlCommonTel.Show()
        End If

        ' The day panel and the staff grid load separately; the counts in GridSub_ReDisp do not
        ' depend on PersonDisp.
        Call PnlMain_ReDisp()

        Call GridSub_Init()
        Call GridSub_ReDisp()

        If HasPasteWithTel Then
            ' GridTel is set up only when plotting will ask for a phone choice.
            Call GridTel_Init()
        End If

        Me.Visible = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Public Sub Load_IniSetting()


    End Sub

    Private Sub Me_Shown(sender As Object,
               e As System.EventArgs) Handles MyBase.Shown

        '初回表示済フラグをセット
        Flg_Shown = True

    End Sub

    ''' <summary>
    ''' Saves the layout. When the daily display form is open, it closes that form and opens a new
    ''' one on the same date so the saved changes show there. r_addNissu is the day offset from
    ''' today: a start date three days ahead gives 3. Errors while reopening are ignored. The shared
    ''' reference to this form is cleared last.
    ''' </summary>
    Private Sub Me_FormClosed(sender As Object,
               e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        'アンロード処理
        Call Local_Unload()

        If Not (cPersonWorkDisp1D Is Nothing) Then

            LblMsg.Text = "親画面の表示を更新しています。しばらくお待ちください。"
            LblMsg.Show()
            Refresh()
            Try
                cPersonWorkDisp1D.Close()
                Radio_CheckedFlg = "1Day"
                cPersonWorkDisp1D = New PersonWorkDisp1D
                cPersonWorkDisp1D.r_addNissu = DateDiff(DateInterval.Day, Now.Date, R_StartDate.Date)
                cPersonWorkDisp1D.Show()

            Catch ex As Exception

            End Try

        End If

        cPersonWorkInput1D = Nothing

    End Sub

    Public Sub Local_Unload()

        Dim CommonClass As New ClassCommon
        Dim MenuID As String = "100|" & Me.Text
        Dim DisplayOption As String = ""

        ' A window pushed slightly off the left edge (Left between -99 and -1) is moved to 0
        ' before the layout is saved; more negative values are kept.
        If Me.Left < 0 AndAlso Me.Left > -100 Then Me.Left = 0

        CommonClass.All_UNload(Me, MenuID, "", "", 0, 0, 0, 0, 0, 0, DisplayOption)

    End Sub

    ''' <summary>
    ''' Reads four configuration groups and replaces blank or non-positive values with defaults,
    ''' writing each default back into the record. A missing group ('NG') becomes a cleared record
    ''' and then receives the same defaults. The staff column layout comes from the TantouListCol
    ''' records, or from a built-in six-column layout when none exist.
    ''' </summary>
    Private Sub Select_Config()

        Dim Buff As String
        Dim IniFile As New ClassConfig
        Dim BackSplit_Config() As String

        '日当直者設定　の設定レコードを取得
        IniFile.KeyD_Config.M90_configname = "PersonWorkDisp"
        IniFile.KeyD_Config.M90_number = 0
        ' 'NG' means nothing matched; otherwise the first result is read with Get_Back_Config(0).
        Buff = IniFile.ConfigSelect(10, IniFile.KeyD_Config)
        If Buff = "NG" Then
            IniFile.ConfigClear(PersonWorkConfig)
        Else
            PersonWorkConfig = IniFile.Get_Back_Config(0)
        End If
        With PersonWorkConfig
            If .M90_yobi22 = "" Then .M90_yobi22 = "🚩"
            If .M90_yobi23 = "" Then .M90_yobi23 = "bralafen"
            If .M90_yobi24 = "" Then .M90_yobi24 = "二次救"
        End With


        '日当直者１日　の設定レコードを取得
        IniFile.KeyD_Config.M90_configname = "PersonWorkDisp1day"
        IniFile.KeyD_Config.M90_number = 0
        Buff = IniFile.ConfigSelect(10, IniFile.KeyD_Config)
        If Buff = "NG" Then
            IniFile.ConfigClear(PersonWork1dConfig)
        Else
            PersonWork1dConfig = IniFile.Get_Back_Config(0)
        End If
        With PersonWork1dConfig
            If .M90_yobi23 = "" Then .M90_yobi23 = "Yellow"
            If .M90_yobi24 = "" Then .M90_yobi24 = "LightGray"
        End With


        '日当直者設定１日表示　の設定レコードを取得
        IniFile.KeyD_Config.M90_configname = "PersonWorkInput1day"
        Buff = IniFile.ConfigSelect(14, IniFile.KeyD_Config)
        If Buff = "NG" Then
            IniFile.ConfigClear(PersonWorkInput1dConfig)
        Else
            PersonWorkInput1dConfig = IniFile.Get_Back_Config(0)
        End If
        With PersonWorkInput1dConfig
            If .M90_value = "" OrElse .M90_value = "設定" Then .M90_value = "日当直者設定　１日表示"
            ' IsNumeric guards each CInt, so 'abc' and '0' both fall back to the default, here a
            ' 24-pixel row.
            If Not IsNumeric(.M90_yobi2) OrElse CInt(.M90_yobi2) <= 0 Then .M90_yobi2 = "24"        '追加
            Grid_RowHeight = CInt(.M90_yobi2)

            If .M90_yobi3.Trim = "" Then .M90_yobi3 = "Meiryo UI"        '追加
            Grid_FontName = .M90_yobi3.Trim

            If Not IsNumeric(.M90_yobi4) OrElse Single.Parse(.M90_yobi4) <= 0 Then .M90_yobi4 = "9.75"      '追加 
            Grid_FontSize = Single.Parse(.M90_yobi4)

            If Not IsNumeric(.M90_yobi5) OrElse CInt(.M90_yobi5) <= 0 Then .M90_yobi5 = "738"
            Form_MinHeight = CInt(.M90_yobi5)

            ' The default minimum width is half the working area, so 1920 gives 960. The Integer
            ' goes back into the String field by implicit conversion.
            If Not IsNumeric(.M90_yobi6) OrElse CInt(.M90_yobi6) <= 0 Then .M90_yobi6 = CInt(SagyouWidth * 0.5)
            Form_MinWidth = CInt(.M90_yobi6)

            ' Colors are 'back|fore' pairs. A value with no '|' uses the fixed pair in the Else
            ' branch instead.
            If .M90_yobi8.Trim = "" Then .M90_yobi8 = "White|Black"        '追加
            BackSplit_Config = .M90_yobi8.Split("|")
            If BackSplit_Config.Length >= 2 Then
                Color_Back1 = ColorTranslator.FromHtml(BackSplit_Config(0).Trim)
                Color_Fore1 = ColorTranslator.FromHtml(BackSplit_Config(1).Trim)
            Else
                Color_Back1 = Color.Wheat
                Color_Fore1 = Color.Black
            End If

            If .M90_yobi9.Trim = "" Then .M90_yobi9 = "Green|White"        '追加
            BackSplit_Config = .M90_yobi9.Split("|")
            If BackSplit_Config.Length >= 2 Then
                Color_Back2 = ColorTranslator.FromHtml(BackSplit_Config(0).Trim)
                Color_Fore2 = ColorTranslator.FromHtml(BackSplit_Config(1).Trim)
            Else
                Color_Back2 = Color.Green
                Color_Fore2 = Color.White
            End If


            If .M90_yobi11.Trim = "" Then .M90_yobi11 = "游ゴシック"        '追加
            Grid_FontName2 = .M90_yobi11

            If Not IsNumeric(.M90_yobi12) OrElse Single.Parse(.M90_yobi12) <= 0 Then .M90_yobi12 = "20.25"      '追加 
            Grid_FontSize2 = Single.Parse(.M90_yobi12)

            If Not IsNumeric(.M90_yobi14) OrElse CInt(.M90_yobi14) <= 0 Then .M90_yobi14 = "738"
            Form_StartHeight = CInt(.M90_yobi14)

            If Not IsNumeric(.M90_yobi15) OrElse CInt(.M90_yobi15) <= 0 Then .M90_yobi15 = CInt(SagyouWidth * 0.5)
            Form_StartWidth = CInt(.M90_yobi15)

            If .M90_yobi16.Trim = "" Then .M90_yobi16 = "游ゴシック"
            If Not IsNumeric(.M90_yobi17) OrElse Single.Parse(.M90_yobi17) <= 0 Then .M90_yobi17 = "22"
            If .M90_yobi18.Trim = "" Then .M90_yobi18 = "1"

            If Not IsNumeric(.M90_yobi21) OrElse CInt(.M90_yobi21) <= 0 Then .M90_yobi21 = "28"    '追加
            If Not IsNumeric(.M90_yobi22) OrElse CInt(.M90_yobi22) <= 0 Then .M90_yobi22 = "90"    '追加
            If Not IsNumeric(.M90_yobi23) OrElse CInt(.M90_yobi23) <= 0 Then .M90_yobi23 = "40"    '追加

            If .M90_yobi30.Trim = "" Then .M90_yobi30 = "共通PHS："
            If .M90_yobi31.Trim = "" Then .M90_yobi31 = "-"
            ' PnlMain_Plot compares band titles with this value.
            WorkTitleNonTarget = .M90_yobi31.Trim

        End With

        '担当者一覧　の設定レコードを取得
        IniFile.KeyD_Config.M90_configname = "TantouListCol"
        Buff = IniFile.ConfigSelect(14, IniFile.KeyD_Config)
        If Buff = "NG" Then
            '設定がない場合は、デフォルト値を使用する
            MessageBox.Show("担当者一覧の列設定がありません。デフォルト値を使用します。" & vbCrLf & vbCrLf &
                            "■設定名：" & "TantouListCol",
                            "設定読み込み", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Built-in layout: number, name, phone, the two band counts, and a hidden code column
            ' that PnlMain_Plot reads to find the person.
            TantouListColConfig_Cnt = 6
            ReDim TantouListColConfig(TantouListColConfig_Cnt - 1)
            TantouCol_No = 0
            With TantouListColConfig(TantouCol_No)
                .Number = 1
                .Value = "No"
                .ColWidth = 28
                .ColName = "No"
                .HideFlg = 0
                .Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            TantouCol_Name = 1
            With TantouListColConfig(TantouCol_Name)
                .Number = 2
                .Value = "TantouName"
                .ColWidth = 90
                .ColName = "担当者一覧"
                .HideFlg = 0
                .Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            TantouCol_Tel = 2
            With TantouListColConfig(TantouCol_Tel)
                .Number = 3
                .Value = "Tel"
                .ColWidth = 70
                .ColName = "電話番号"
                .HideFlg = 0
                .Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            TantouCol_Work1 = 3
            With TantouListColConfig(TantouCol_Work1)
                .Number = 4
                .Value = "Work1"
                .ColWidth = 40
                .ColName = "日直"
                .HideFlg = 0
                .Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            TantouCol_Work2 = 4
            With TantouListColConfig(TantouCol_Work2)
                .Number = 5
                .Value = "Work2"
                .ColWidth = 40
                .ColName = "当直"
                .HideFlg = 0
                .Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            TantouCol_Code = 5
            With TantouListColConfig(TantouCol_Code)
                .Number = 6
                .Value = "TantouCode"
                .ColWidth = 50
                .ColName = "Code"
                .HideFlg = 1
                .Alignment = DataGridViewContentAlignment.MiddleLeft
            End With
        Else
            TantouListColConfig_Cnt = IniFile.GetRecordCount
            ReDim TantouListColConfig(TantouListColConfig_Cnt - 1)
            ' Every index starts at -1, so a column missing from the stored layout stays unused.
            ' If a Value appears twice, the later record's index wins.
            TantouCol_No = -1
            TantouCol_Code = -1
            TantouCol_Name = -1
            TantouCol_Tel = -1
            TantouCol_Work1 = -1
            TantouCol_Work2 = -1
            Dim ConfigData As ClassConfig.TYPE_Config
            For I As Integer = 0 To TantouListColConfig_Cnt - 1
                ConfigData = IniFile.Get_Back_Config(CShort(I))

                With TantouListColConfig(I)
                    .Number = ConfigData.M90_number
                    .Value = ConfigData.M90_value.Trim
                    ' Val turns a blank width, hide flag or alignment into 0.
                    .ColWidth = Val(ConfigData.M90_yobi2)   '（幅）
                    .ColName = ConfigData.M90_yobi4.Trim    '（列名）
                    .HideFlg = Val(ConfigData.M90_yobi5)     '（非表示フラグ）
                    .Alignment = Val(ConfigData.M90_yobi9)

                    Select Case .Value
                        Case "No"
                            TantouCol_No = I
                        Case "TantouCode"
                            TantouCol_Code = I
                        Case "TantouName"
                            TantouCol_Name = I
                        Case "Tel"
                            TantouCol_Tel = I
                        Case "Work1"
                            TantouCol_Work1 = I
                        Case "Work2"
                            TantouCol_Work2 = I
                        Case Else
                    End Select
                End With
            Next
        End If
        ' The code and name columns are needed by plotting and deleting. The error is shown, but
        ' loading continues.
        If TantouCol_Code < 0 OrElse TantouCol_Name < 0 Then
            MessageBox.Show("担当者一覧の列設定に誤りがあります。確認してください。" & vbCrLf & vbCrLf &
                            "■設定名：" & "TantouListCol" & vbCrLf &
                            "■Value：" & "TantouCode、TantouName" & " は必須項目です。",
                            "設定読み込み", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        IniFile = Nothing

    End Sub

    ''' <summary>
    ''' Hides the phone list so IsInputWaiting stops blocking, then reloads the month from M01 and
    ''' redraws the day's slots.
    ''' </summary>
    Private Sub PnlMain_ReDisp()

        If PnlTel.Visible Then PnlTel.Hide()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'PersonWorkから該当レコードを取得
        Call PersonRec_Read()

        'パネル表示
        Call PnlMain_Disp()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Order matters: TantouList_Read rebuilds the list, PersonRec_ReadSummary writes counts into
    ''' that list, and GridSub_Disp paints both.
    ''' </summary>
    Private Sub GridSub_ReDisp()

        If PnlTel.Visible Then PnlTel.Hide()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        '担当者一覧（表示分）を読み込み
        Call TantouList_Read()

        'PersonWorkから該当レコードを取得して集計
        Call PersonRec_ReadSummary()

        'グリッド表示
        Call GridSub_Disp()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

#End Region

#Region "データアクセス（担当者一覧）"

    ''' <summary>
    ''' Loads the K03 names whose linkdivision1 equals R_ShiftCode into TantouListRec and derives
    ''' TantouList from them. With no match the count is 0 and TantouList becomes an empty array.
    ''' </summary>
    Private Sub TantouList_Read()

        TantouList_Cnt = 0

        With New ClassName
            Dim KeyNo As Integer = 16   ' KeyNo3=0 & KeyNo4=0
            .KeyD_Name.M09_namedivision = "K03"
            .KeyD_Name.M09_linkdivision1 = R_ShiftCode
            If .NameSelect(KeyNo) = "OK" Then
                TantouList_Cnt = .GetRecordCount
                ReDim TantouListRec(TantouList_Cnt - 1)
                For Idx As Integer = 0 To TantouList_Cnt - 1
                    TantouListRec(Idx) = .Get_Back_Name(Idx)
                Next
            End If

        End With

        ReDim TantouList(TantouList_Cnt - 1)
        For Idx As Integer = 0 To TantouList_Cnt - 1
            With TantouList(Idx)
                .Clear()
                .TantouCode = TantouListRec(Idx).M09_namecode.Trim
                .TantouName = TantouListRec(Idx).M09_namename.Trim
                .TelNo = TantouListRec(Idx).M09_yobi3.Trim
                If .TelNo = "" Then .TelNo = TantouListRec(Idx).M09_yobi4.Trim
                .ShortName1 = TantouListRec(Idx).M09_shortname1.Trim
                .ShortName2 = TantouListRec(Idx).M09_shortname2.Trim
                .ShortName3 = TantouListRec(Idx).M09_shortname3.Trim
            End With
        Next

    End Sub

    ''' <summary>
    ''' Rejects a code already in TantouList, selecting that row and saying whether the same name or
    ''' another person holds the code. Otherwise it stamps the record with the K03 division, the
    ''' shift code, the shown shift name, the next line number and the audit fields, then inserts
    ''' it. The grid reloads unless mode is 'NoRedisp'. Returns False on a duplicate or a failed
    ''' insert.
    ''' </summary>
    Private Function TantouList_Add(targetRec As ClassName.TYPE_Name, Optional mode As String = "Redisp") As Boolean
        '担当者一覧にメンバーを追加する
        ' mode の値：Redisp   担当者一覧を再表示する（新規追加１件）
        '            NoRedisp 担当者一覧を再表示しない（複数件追加）

        'キー重複チェック
        For Idx As Integer = 0 To TantouList_Cnt - 1
            If TantouList(Idx).TantouCode = targetRec.M09_namecode Then
                Dim msg As String
                Try
                    '追加対象の担当者を選択する
                    GridSub.Rows(Idx).Selected = True
                Catch ex As Exception

                End Try
                If TantouList(Idx).TantouName = targetRec.M09_namename Then
                    msg = "「" & targetRec.M09_namecode & "：" & targetRec.M09_namename & "」は既に追加されています。"
                Else
                    msg = "「" & targetRec.M09_namecode & "：" & targetRec.M09_namename & "」の担当者コードは、" &
                          "「" & TantouList(Idx).TantouName & "」で既に使用されています。"
                End If
                MessageBox.Show(msg,
                                "レコード追加", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Return False
            End If
        Next

        'データベースへの追加
        With targetRec

            Dim ClassFile As New ClassName
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Try
                .M09_namedivision = "K03"
                .M09_linkdivision1 = R_ShiftCode
                .M09_linkdivision2 = LblName.Text
                ' TantouList_GetLine looks at every K03 row, not only this shift's, so the new row
                ' is placed after the highest line in the whole division.
                .M09_line = TantouList_GetLine()
                .M09_adddate = Now.ToString("yyyy/MM/dd HH:mm:ss")
                .M09_addid = R_UserCode
                .M09_addterminal = System.Net.Dns.GetHostName()
                ClassFile.NameInsert(targetRec)

            Catch ex As Exception

                MessageBox.Show("担当者（" & .M09_namename & "）を追加できませんでした。" & vbCrLf &
                               ex.Message, "レコード追加", MessageBoxButtons.OK, MessageBoxIcon.Error)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Return False
            Finally
                ClassFile = Nothing
            End Try

        End With

        If mode = "Redisp" Then GridSub_ReDisp()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Return True

    End Function

    ''' <summary>
    ''' Full-width spaces become half-width and runs of whitespace collapse to one, so only the
    ''' first two words count. 'Abcd Efg' gives 'AbcdEfg', 'Ab' and 'A' for types 1 to 3. Any other
    ''' editType returns the normalized name, and an empty name gives an empty result.
    ''' </summary>
    Private Function CreateShortName(srcName As String, editType As Integer) As String
        '指定パターンで名前を編集する
        ' 【editType】
        '  　1:姓名の間のスペースを除いて結合
        '  　2:姓の最初の２文字
        '  　3:姓の最初の１文字
        Dim newName, resultName As String
        Dim words() As String
        newName = srcName.Trim.Replace("　", " ")
        newName = Regex.Replace(newName, "\s+", " ")  ' 連続する空白を半角スペース１個に変換
        words = newName.Split(" ")
        Dim firstName, secondName As String
        firstName = words(0)
        secondName = If(words.Length >= 2, words(1), "")
        Select Case editType
            Case 1  'スペースを除いて結合
                resultName = firstName & secondName
            Case 2  '姓の頭２文字
                If firstName.Length <= 2 Then
                    resultName = firstName
                Else
                    resultName = firstName.Substring(0, 2)
                End If
            Case 3  '姓の頭１文字
                If firstName.Length <= 1 Then
                    resultName = firstName
                Else
                    resultName = firstName.Substring(0, 1)
                End If
            Case Else   '標準編集
                resultName = newName
        End Select
        Return resultName

    End Function

    ''' <summary>
    ''' Single mode needs a selected row inside the list. 'All' jumps past the row checks and, after
    ''' one confirmation, deletes every K03 row of the shift. Both paths run a parameterized DELETE
    ''' and disconnect in Finally. The grid reloads only when the delete succeeds, because the Catch
    ''' returns first.
    ''' </summary>
    Private Function TantouList_Delete(Optional mode As String = "") As Boolean

        '選択行のレコードを削除する
        ' mode ＝ "All" の場合は　表示されている全てのレコードを削除する

        Dim targetRow As Integer
        If mode = "All" Then
            If TantouList_Cnt <= 0 Then Return False
            GoTo AskDelete
        Else
            If GridSub.SelectedCells.Count = 0 Then Return False
        End If
        ' FullRowSelect with MultiSelect off leaves at most one selected row, so SelectedRows(0)
        ' is that row.
        targetRow = GridSub.SelectedRows(0).Index
        If targetRow < 0 OrElse targetRow >= TantouList_Cnt Then Return False

AskDelete:

        '削除実行確認
        Dim targetName As String = ""
        Dim msg As String
        If mode = "All" Then
            msg = "担当者一覧から全ての担当者を削除します。"
        Else
            If TantouCol_Name >= 0 Then
                ' Uses the grid cell text when a name column exists, otherwise the list entry.
                targetName = StrNVL(GridSub.Item(TantouCol_Name, targetRow).Value)
            Else
                targetName = TantouList(targetRow).TantouName
            End If
            msg = "「" & targetName & "」を担当者一覧から削除します。"
        End If
        If MessageBox.Show(msg, "レコード削除", MessageBoxButtons.OKCancel,
                           MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Cancel Then
            Return False
        End If

        'レコード削除
        With New ClassDB
            Dim DelSql As String
            Dim SqlCmd As ADODB.Command
            Try
                Call .DB_Connect(Cnn, HiKg, HiKan)
                If mode = "All" Then
                    ' In 'All' mode an error message names the shift code with a bulk marker
                    ' instead of a person.
                    targetName = R_ShiftCode & " 一括"
                    DelSql = "DELETE FROM M09_Name " &
                             "WHERE namedivision = 'K03' AND linkdivision1 = ?"
                    SqlCmd = CreateSqlCommand(DelSql, R_ShiftCode)
                    SqlCmd.Execute()
                Else
                    DelSql = "DELETE FROM M09_Name " &
                             "WHERE namedivision = 'K03' AND linkdivision1 = ? AND " &
                                   "namecode = ?"
                    SqlCmd = CreateSqlCommand(DelSql, R_ShiftCode, TantouList(targetRow).TantouCode)
                    SqlCmd.Execute()
                End If

            Catch ex As Exception

                MessageBox.Show("担当者（" & targetName & "）を削除できませんでした。" & vbCrLf &
                                ex.Message, "レコード削除", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False

            Finally
                Call .DB_Disconnect(Cnn)
            End Try

            '担当者一覧を再表示する
            Call GridSub_ReDisp()
            Return True

        End With

    End Function

    ''' <summary>
    ''' Shows the stored fields of the selected row in a message box. It reads TantouListRec because
    ''' TantouList keeps only part of the record.
    ''' </summary>
    Private Sub TantouList_Property()

        Dim targetIdx As Integer
        If GridSub.SelectedCells.Count = 0 Then Exit Sub
        targetIdx = GridSub.SelectedRows(0).Index
        If targetIdx < 0 OrElse targetIdx >= TantouList_Cnt Then Exit Sub

        With TantouListRec(targetIdx)
            MessageBox.Show("担当者コード：" & .M09_namecode & vbCrLf &
                            "担当者名　　：" & .M09_namename & vbCrLf &
                            "内線番号　　：" & .M09_yobi3 & vbCrLf &
                            "外線番号　　：" & .M09_yobi4 & vbCrLf &
                            "カナ名　　　：" & .M09_yobi5 & vbCrLf &
                            "部門　　　　：" & .M09_yobi1 & vbCrLf &
                            "職種　　　　：" & .M09_yobi2 & vbCrLf &
                            "略称　　　　：" & .M09_shortname1 & " / " & .M09_shortname2 & " / " & .M09_shortname3,
                            "担当者情報　（" & R_ShiftCode & " " & LblName.Text & "）",
                            MessageBoxButtons.OK, MessageBoxIcon.None)
        End With

    End Sub

    ''' <summary>
    ''' Passes code, name and the three short names as one tab-separated string to a new edit form.
    ''' Any edit form already open through the shared cPersonWorkPersonEditU is closed first.
    ''' </summary>
    Private Sub TantouList_Edit()
        '担当者を編集する

        Dim rowIdx As Integer
        If GridSub.SelectedCells.Count = 0 Then Exit Sub
        rowIdx = GridSub.SelectedRows(0).Index
        If rowIdx < 0 OrElse rowIdx >= TantouList_Cnt Then Exit Sub

        Dim srcText As String
        With TantouList(rowIdx)
            srcText = String.Join(vbTab, New String() {
                .TantouCode, .TantouName, .ShortName1, .ShortName2, .ShortName3})

            If Not cPersonWorkPersonEditU Is Nothing Then cPersonWorkPersonEditU.Close()
            cPersonWorkPersonEditU = New PersonWorkPersonEdit("担当者編集1D", R_UserCode, "", srcText)
            cPersonWorkPersonEditU.Show()
        End With

    End Sub

    ''' <summary>
    ''' Returns one more than the largest K03 line, kept between 30010 and 39990. A maximum of 30025
    ''' gives 30026, a query error gives 30010, and anything past the top gives 39990. The local
    ''' HiKg, HiKan and Cnn hide the form fields, so this connection is separate from the one
    ''' CreateSqlCommand uses.
    ''' </summary>
    Private Function TantouList_GetLine() As Long
        '表示順（line）の次の番号を取得する

        With New ClassDB
            Dim HiKg As String
            Dim HiKan As String
            Dim Cnn As ADODB.Connection

            Dim NewLine As Long = 0
            Dim SqlText As String

            Try
                Call .DB_Connect(Cnn, HiKg, HiKan)
                Dim MaxLineRec As New Recordset
                SqlText = "SELECT MAX(line) AS MaxLine FROM M09_Name WHERE namedivision = 'K03'"
                MaxLineRec.Open(SqlText, Cnn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
                If Not MaxLineRec.EOF Then
                    NewLine = Val(MaxLineRec.Fields("MaxLine").Value) + 1
                End If
                MaxLineRec.Close()
            Catch ex As Exception
                NewLine = 30010
            Finally
                Call .DB_Disconnect(Cnn)
            End Try

            If NewLine < 30010 Then NewLine = 30010    '下限
            If NewLine > 39990 Then NewLine = 39990    '上限（エラー）
            Return NewLine

        End With

    End Function

#End Region

#Region "データアクセス（日当直）"

    ''' <summary>
    ''' Loads every K06 record into ShiftName; InitForm searches them for R_ShiftCode.
    ''' </summary>
    Private Sub ShiftName_Read()

        ShiftName_Cnt = 0

        With New ClassName
            Dim KeyNo As Integer = 12   ' KeyNo3=0 & KeyNo4=0
            .KeyD_Name.M09_namedivision = "K06"
            If .NameSelect(KeyNo) = "OK" Then
                ShiftName_Cnt = .GetRecordCount
                ReDim ShiftName(ShiftName_Cnt - 1)
                For Idx As Integer = 0 To ShiftName_Cnt - 1
                    ShiftName(Idx) = .Get_Back_Name(Idx)
                Next
            End If

        End With

    End Sub

    ''' <summary>
    ''' Clears the current month in PersonDisp and fills it from the M01 rows for R_ShiftCode and
    ''' TargetDate's month: linkdivision 1 goes to Col1 and 2 to Col2. Only the first two slots of
    ''' each day are loaded. Afterwards PersonRec_Create makes sure a row exists for both bands of
    ''' the month, so later saves find one.
    ''' </summary>
    Private Sub PersonRec_Read()
        'PersonWorkから該当レコードを取得

        With New ClassPersonWork
            Dim PersonWork() As ClassPersonWork.Type_PersonWork = Nothing
            Dim Flg As String

            Dim Buff As String
            Dim ColList() As String     '３項目で１担当者（コード|名前|電話番号）
            Dim KeyNo As Integer = 11   ' KeyNo3=0 & KeyNo4=0

            '配列を初期化する
            For I As Integer = 0 To 30
                PersonDisp(0, I).Clear()
            Next

            '①
            .KeyD_PersonWork.M01_shiftCode = R_ShiftCode
            Dim pdIdx As Integer = PD_Idx.ThisMonth
            Dim TargetD As Date = TargetDate
            Dim RecordCount As Integer = 0
            .KeyD_PersonWork.M01_startdate = TargetD.ToString("yyyy/MM")
            Flg = .PersonWorkGetRows(KeyNo)
            If Flg = "OK" Then
                RecordCount = .GetRecordCount
                ReDim PersonWork(RecordCount - 1)
                For I As Integer = 0 To RecordCount - 1
                    PersonWork(I) = .Get_Back_PersonWork(I)
                Next
            End If

            If RecordCount > 0 Then
                For I As Integer = 0 To PersonWork.Length - 1

                    If PersonWork(I).M01_linkdivision = "1" Then
                        For J As Integer = 0 To 30
                            Buff = PersonWork(I).M01_workday(J).Trim
                            If Buff <> "" Then
                                ColList = Buff.Split("|")
                                With PersonDisp(pdIdx, J)
                                    ' 'C1|N1|T1|C2|N2|T2' fills both slots. A three-field string
                                    ' fills only slot 0, and slot 1 stays as cleared.
                                    If ColList.Length >= 3 Then
                                        .Col1_Code(0) = ColList(0)
                                        .Col1_Name(0) = ColList(1)
                                        .Col1_Tel(0) = ColList(2)
                                    End If
                                    If ColList.Length >= 6 Then
                                        .Col1_Code(1) = ColList(3)
                                        .Col1_Name(1) = ColList(4)
                                        .Col1_Tel(1) = ColList(5)
                                    End If
                                End With
                            End If
                        Next
                        '更新フラグ設定を行う
                        Buff = PersonWork(I).M01_Yobi(0).Trim.PadRight(124, "0")
                        ' M01_Yobi(0) holds four '0'/'1' flags per day, 124 characters for 31
                        ' days, padded with '0' when shorter. Day index J, slot K reads character
                        ' J*4+K, so day 3 slot 1 is character 9.
                        For J As Integer = 0 To 30
                            For K As Integer = 0 To 3
                                PersonDisp(pdIdx, J).Col1_UpdFlg(K) = (Buff.Substring(J * 4 + K, 1) = "1")
                            Next
                        Next


                    ElseIf PersonWork(I).M01_linkdivision = "2" Then

                        For J As Integer = 0 To 30
                            Buff = PersonWork(I).M01_workday(J).Trim
                            If Buff <> "" Then
                                ColList = Buff.Split("|")
                                With PersonDisp(pdIdx, J)
                                    If ColList.Length >= 3 Then
                                        .Col2_Code(0) = ColList(0)
                                        .Col2_Name(0) = ColList(1)
                                        .Col2_Tel(0) = ColList(2)
                                    End If
                                    If ColList.Length >= 6 Then
                                        .Col2_Code(1) = ColList(3)
                                        .Col2_Name(1) = ColList(4)
                                        .Col2_Tel(1) = ColList(5)
                                    End If
                                End With
                            End If
                        Next
                        '更新フラグ設定を行う
                        Buff = PersonWork(I).M01_Yobi(0).Trim.PadRight(124, "0")
                        For J As Integer = 0 To 30
                            For K As Integer = 0 To 3
                                PersonDisp(pdIdx, J).Col2_UpdFlg(K) = (Buff.Substring(J * 4 + K, 1) = "1")
                            Next
                        Next

                    End If
                Next
            End If

            'レコード追加（必要な場合）
            Call PersonRec_Create(R_ShiftCode, TargetD.ToString("yyyy/MM"), "1")   '日勤帯
            Call PersonRec_Create(R_ShiftCode, TargetD.ToString("yyyy/MM"), "2")   '当直帯

        End With

    End Sub

    Private Sub PersonRec_ReadSummary()
        '担当者ごとの日直・当直の回数を集計する

        For idx As Integer = 0 To TantouList_Cnt - 1
            '集計結果を初期化
            TantouList(idx).Work1Cnt = 0
            TantouList(idx).Work2Cnt = 0
        Next

        With New ClassPersonWork

            Dim Buff As String
            Dim ColList() As String     '３項目で１担当者（コード|名前|電話番号）
            Dim KeyNo As Integer = 11   ' KeyNo3=0 & KeyNo4=0

            '①
            .KeyD_PersonWork.M01_shiftCode = R_ShiftCode
            Dim PersonWork() As ClassPersonWork.Type_PersonWork = Nothing
            Dim Flg As String
            ' Both bounds are first-of-month dates. The loop walks from TargetDate2's month up to
            ' TargetDate's month, one month per pass.
            Dim StartD As Date = DateSerial(TargetDate.Year, TargetDate.Month, 1)
            Dim EndD As Date = DateSerial(TargetDate2.Year, TargetDate2.Month, 1)
            Dim LastDay As Date
            Dim LinkDiv As Integer
            Do While EndD <= StartD
                Dim RecordCount As Integer = 0
                .KeyD_PersonWork.M01_startdate = EndD.ToString("yyyy/MM")
                Flg = .PersonWorkGetRows(KeyNo)
                If Flg = "OK" Then
                    RecordCount = .GetRecordCount
                    ReDim PersonWork(RecordCount - 1)
                    For I As Integer = 0 To RecordCount - 1
                        PersonWork(I) = .Get_Back_PersonWork(I)
                    Next
                End If

                If RecordCount > 0 Then
                    ' Only days that exist are scanned: a 29-day month runs J from 0 to 28.
                    LastDay = EndD.AddMonths(1).AddDays(-1)
                    For I As Integer = 0 To PersonWork.Length - 1
                        ' Val turns linkdivision '1' or '2' into a number. PersonRec_SummaryAdd
                        ' receives it back as the strings '1' and '2' and ignores any other band.
                        LinkDiv = Val(PersonWork(I).M01_linkdivision)
                        For J As Integer = 0 To LastDay.Day - 1
                            Buff = PersonWork(I).M01_workday(J).Trim
                            If Buff <> "" Then
                                ColList = Buff.Split("|")
                                ' Up to four slots per day are counted here, although the screen
                                ' reads and writes only two. Empty codes are skipped inside
                                ' PersonRec_SummaryAdd.
                                If ColList.Length >= 3 Then PersonRec_SummaryAdd(ColList(0), LinkDiv)
                                If ColList.Length >= 6 Then PersonRec_SummaryAdd(ColList(3), LinkDiv)
                                If ColList.Length >= 9 Then PersonRec_SummaryAdd(ColList(6), LinkDiv)
                                If ColList.Length >= 12 Then PersonRec_SummaryAdd(ColList(9), LinkDiv)
                            End If
                        Next
                    Next
                End If

                EndD = EndD.AddMonths(1)
            Loop

        End With

    End Sub

    ''' <summary>
    ''' Adds value, +1 or -1, to the first list entry with this code. Empty codes and codes not in
    ''' the list are ignored, so people absent from the list are never counted.
    ''' </summary>
    Private Sub PersonRec_SummaryAdd(code As String, div As String, Optional value As Integer = 1)
        If code = "" Then Exit Sub
        For Idx As Integer = 0 To TantouList_Cnt - 1
            If TantouList(Idx).TantouCode = code Then
                If div = "1" Then
                    TantouList(Idx).Work1Cnt += value
                ElseIf div = "2" Then
                    TantouList(Idx).Work2Cnt += value
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the K07 record whose code is TargetDate's month as 'yyyyMM'. yobiTbl(1+I) holds day
    ''' I+1 as 'kind|name1|name2|name3'; only the kinds listed below mark the day as a holiday.
    ''' </summary>
    Private Sub PersonHoliday_Read()
        '表示している月の休祝日情報を読み込む

        With New ClassName

            Dim KeyNo As Integer = 13   ' KeyNo3=0 & KeyNo4=0
            .KeyD_Name.M09_namedivision = "K07"

            Dim HolidayRec As New ClassName.TYPE_Name, Flg As String

            Dim Buff As String
            Dim ColList() As String     '休日区分|名前１|名前２|名前３

            '配列を初期化する
            For I As Integer = 0 To 30
                PersonHoliday(0, I).Clear()
            Next
            Dim pdIdx As Integer = 0
            Dim TargetM As Date = TargetDate
            .KeyD_Name.M09_namecode = TargetM.ToString("yyyyMM")
            Flg = .NameSelect(KeyNo)

            If Flg = "OK" Then
                If .GetRecordCount > 0 Then

                    HolidayRec = .Get_Back_Name(0)

                    Dim DateStr As String
                    For I As Integer = 0 To 30
                        DateStr = TargetM.ToString("yyyy/MM/") & (1 + I)
                        Buff = HolidayRec.yobiTbl(1 + I).Trim
                        If Buff <> "" Then
                            ColList = Buff.Split("|")
                            With PersonHoliday(pdIdx, I)
                                .HolidayName = ColList(0)
                                Select Case .HolidayName.Trim
                                    Case "休診日", "休日", "休み", "祝日"
                                        .IsHoliday = True
                                End Select
                                If ColList.Length >= 2 Then .Name1 = ColList(1)
                                If ColList.Length >= 3 Then .Name2 = ColList(2)
                                If ColList.Length >= 4 Then .Name3 = ColList(3)
                            End With
                        End If
                        ' A day index past the month end builds a date such as the 30th of a
                        ' 29-day month. IsDate rejects it, and DateText stays blank.
                        If IsDate(DateStr) Then
                            PersonHoliday(pdIdx, I).DateText = CDate(DateStr).ToString("yyyy/MM/dd")
                        End If


                    Next
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Puts the name and phone of the current day's four slots into the labels and copies their
    ''' update flags. It then reapplies the selection colors so the selected slot stays highlighted
    ''' after a refresh.
    ''' </summary>
    Private Sub PnlMain_Disp(Optional mode As String = "")

        StatusMessage.Text = ""

        'パネル内のラベルへの文字表示（ラベル選択処理を除く）
        Dim DayIdx As Integer = TargetDate.Day - 1

        With PersonDisp(0, DayIdx)
            LabelTable(0).Text = .Col1_Name(0) & Delimiter_Name & .Col1_Tel(0)
            UpdateFlgTbl(0) = .Col1_UpdFlg(0)
            LabelTable(1).Text = .Col1_Name(1) & Delimiter_Name & .Col1_Tel(1)
            UpdateFlgTbl(1) = .Col1_UpdFlg(1)
            LabelTable(2).Text = .Col2_Name(0) & Delimiter_Name & .Col2_Tel(0)
            UpdateFlgTbl(2) = .Col2_UpdFlg(0)
            LabelTable(3).Text = .Col2_Name(1) & Delimiter_Name & .Col2_Tel(1)
            UpdateFlgTbl(3) = .Col2_UpdFlg(1)

            For I As Integer = 0 To LabelTable.Length - 1
                LabelSelect(I, I = SelectedLabelIndex)
            Next

        End With


    End Sub

    ''' <summary>
    ''' Turns a cell value into text, giving '' for Nothing; DBNull.ToString also gives ''.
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
    ''' Writes one day of one band for the month chosen by pdIdx. The 124-character flag string is
    ''' rebuilt from all 31 days of that band, and the day's two slots are joined as
    ''' 'code|name|tel|code|name|tel'. An empty slot 1 therefore gives 'C1|N1|T1|||'. Returns False
    ''' only for an unknown pdIdx or linkDiv; database errors are shown and the result is still
    ''' True. A negative dayIdx writes nothing.
    ''' </summary>
    Private Function Save_ChangeRec(pdIdx As Integer, linkDiv As String,
                                    Optional dayIdx As Integer = -1) As Boolean
        StatusMessage.Text = ""

        'PersonWorkを更新する

        'KEY
        Dim KeyPara As String
        Select Case pdIdx
            Case PD_Idx.ThisMonth
                KeyPara = TargetDate.ToString("yyyy/MM")
            Case PD_Idx.NextMonth
                KeyPara = TargetDate.AddMonths(1).ToString("yyyy/MM")
            Case PD_Idx.PrevMonth
                KeyPara = TargetDate.AddMonths(-1).ToString("yyyy/MM")
            Case Else
                'IDの指定誤り
                Return False
        End Select

        Dim ParaWorkDay As String = ""
        Dim ParaYobi1 As String = ""
        Dim I As Integer, J As Integer

        If linkDiv = "1" Then
            For I = 0 To 30
                For J = 0 To 3
                    ParaYobi1 &= If(PersonDisp(pdIdx, I).Col1_UpdFlg(J), "1", "0")
                Next
            Next
        Else
            For I = 0 To 30
                For J = 0 To 3
                    ParaYobi1 &= If(PersonDisp(pdIdx, I).Col2_UpdFlg(J), "1", "0")
                Next
            Next
        End If
        ' The flag string has already been built for every day; a single call stores both the
        ' day's slots and all of that band's flags.
        If dayIdx >= 0 Then
            With PersonDisp(pdIdx, dayIdx)
                If linkDiv = "1" Then
                    For J = 0 To 1
                        If J > 0 Then ParaWorkDay &= "|"
                        ParaWorkDay &= String.Join("|", New String() {
                             .Col1_Code(J), .Col1_Name(J), .Col1_Tel(J)})
                    Next
                ElseIf linkDiv = "2" Then
                    For J = 0 To 1
                        If J > 0 Then ParaWorkDay &= "|"
                        ParaWorkDay &= String.Join("|", New String() {
                            .Col2_Code(J), .Col2_Name(J), .Col2_Tel(J)})
                    Next
                Else
                    Return False
                End If


                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

                Dim SetSql As String

                ' An existing row is updated in place. The column name is built from the day, so
                ' dayIdx 7 updates workday8, and shiftname and namedivision are blanked on each
                ' update.
                If PersonRec_Exist(R_ShiftCode, KeyPara, linkDiv) Then

                    'レコード更新
                    SetSql = "workday" & (1 + dayIdx) & " = ?, " &
                             "yobi1 = ?"

                    With New ClassDB
                        Try

                            Call .DB_Connect(Cnn, HiKg, HiKan)
                            ' Parameters follow the '?' order: workday, yobi1, update date, user,
                            ' terminal, shift code, month, band.
                            Dim sql As String = "UPDATE M01_PersonWork " & "SET " &
                                                    SetSql & "," &
                                                    "shiftname = ''," &
                                                    "namedivision = ''," &
                                                    "updatedate = ?, " &
                                                    "updateid = ?, " &
                                                    "updateterminal = ? " &
                                                    "WHERE delflg = '0' AND shiftcode = ? AND " &
                                                          "startdate = ? AND " &      'KEY
                                                          "linkdivision = ?"
                            Dim SqlCmd As ADODB.Command = CreateSqlCommand(sql, ParaWorkDay, ParaYobi1,
                                                                           Now.ToString("yyyy/MM/dd HH:mm:ss"), R_UserCode,
                                                                           System.Net.Dns.GetHostName(),
                                                                           R_ShiftCode, KeyPara, linkDiv)
                            SqlCmd.Execute()
                            StatusMessage.Text = "登録 OK"

                        Catch ex As Exception

                            'レコード更新エラー発生
                            MessageBox.Show("当直表レコードを更新できませんでした。" & vbCrLf &
                                            "Key:" & KeyPara & "、" &
                                            "区分" & linkDiv & "、" &
                                            1 + dayIdx & "日" & vbCrLf &
                                            ex.Message, "レコード更新", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        Finally
                            Call .DB_Disconnect(Cnn)
                        End Try


                    End With


                Else
                    'レコード追加
                    Dim ClassFile As New ClassPersonWork
                    With ClassFile

                        ' Only the edited day is filled; every other workday keeps the value
                        ' PersonWorkClear gave it.
                        Dim RecWork As New ClassPersonWork.Type_PersonWork
                        .PersonWorkClear(RecWork)

                        RecWork.M01_DelFlg = "0"                            '削除フラグ
                        RecWork.M01_shiftCode = R_ShiftCode                 'シフト帯コード
                        RecWork.M01_shiftname = ""          '★             'シフト帯名称
                        RecWork.M01_startdate = KeyPara                     '開始年月（yyyy/MM）（①KEY）
                        RecWork.M01_linkdivision = linkDiv                 '区分（役割）（①KEY）
                        RecWork.M01_namedivision = ""     '★                 '名称マスター区分コード
                        RecWork.M01_workday(dayIdx) = ParaWorkDay                    '（日毎）担当者名称
                        RecWork.M01_Yobi(0) = ParaYobi1                     '予備
                        RecWork.M01_adddate = Now.ToString("yyyy/MM/dd HH:mm:ss")       '追加日時
                        RecWork.M01_addid = R_UserCode                      '追加者
                        RecWork.M01_addterminal = System.Net.Dns.GetHostName()          '追加端末名

                        Try
                            .PersonWorkInsert(RecWork)
                            StatusMessage.Text = "登録 OK"
                        Catch ex As Exception
                            'レコード追加エラー発生
                            MessageBox.Show("当直表レコードを追加できませんでした。" & vbCrLf &
                                                "Key:" & KeyPara & "、" &
                                                "区分" & linkDiv & "、" &
                                                1 + dayIdx & "日" & vbCrLf &
                                                ex.Message, "レコード追加", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Finally
                            ClassFile = Nothing
                        End Try

                    End With

                End If

            End With
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Return True

    End Function

    ''' <summary>
    ''' Counts non-deleted M01 rows for the shift, month and band, and returns True when there is at
    ''' least one.
    ''' </summary>
    Private Function PersonRec_Exist(keyShiftCode As String, keyDate As String, keyDiv As String) As Boolean

        Dim ClassFile As New ClassDB
        With ClassFile
            Dim cnt As Integer, sql As String
            Try
                Call .DB_Connect(Cnn, HiKg, HiKan)

                sql = "SELECT COUNT(*) AS RecordCount FROM M01_PersonWork WHERE delflg = '0' AND " &
                      "shiftcode = ? AND startdate = ? AND " &
                      "linkdivision = ?"
                Dim CheckRec As Recordset = CreateSqlCommand(sql, keyShiftCode, keyDate, keyDiv).Execute()

                If Not CheckRec.EOF Then
                    cnt = Val(CheckRec.Fields("RecordCount").Value)
                End If
                CheckRec.Close()

            Catch ex As Exception
                ' On an error the row is treated as present, so Save_ChangeRec inserts no second
                ' row for the key.
                Return True
            Finally
                Call .DB_Disconnect(Cnn)
                ClassFile = Nothing
            End Try

            Return (cnt > 0)
        End With

    End Function

    ''' <summary>
    ''' Inserts an empty, non-deleted row for the month and band when none exists. Returns True if a
    ''' row was already there or the insert works, and False if the insert throws. The shift column
    ''' is filled from R_ShiftCode; PersonRec_Read passes that same value as keyShiftCode.
    ''' </summary>
    Private Function PersonRec_Create(keyShiftCode As String, keyDate As String, keyDiv As String) As Boolean

        'レコード存在チェック
        If PersonRec_Exist(keyShiftCode, keyDate, keyDiv) Then Return True

        'レコード追加
        Dim newFlg As Boolean = True

        Dim ClassFile As New ClassPersonWork
        With ClassFile

            Dim RecWork As New ClassPersonWork.Type_PersonWork
            .PersonWorkClear(RecWork)

            RecWork.M01_DelFlg = "0"  ' 削除フラグ
            RecWork.M01_shiftCode = R_ShiftCode  ' シフト帯コード
            RecWork.M01_shiftname = ""  ' シフト帯名称
            RecWork.M01_startdate = keyDate  ' 開始年月（yyyy/MM）（①KEY）
            RecWork.M01_linkdivision = keyDiv  '区分（役割）（①KEY）
            RecWork.M01_namedivision = ""  ' 名称マスター区分コード
            RecWork.M01_adddate = Now.ToString("yyyy/MM/dd HH:mm:ss")  ' 追加日時
            RecWork.M01_addid = R_UserCode  ' 追加者
            RecWork.M01_addterminal = System.Net.Dns.GetHostName()  ' 追加端末名

            Try
                .PersonWorkInsert(RecWork)

            Catch ex As Exception
                newFlg = False
            Finally
                ClassFile = Nothing
            End Try

        End With

        Return newFlg

    End Function

    ''' <summary>
    ''' Re-reads one ShiftName entry by its code and division and replaces it in place. A negative
    ''' index or a failed lookup leaves the array unchanged.
    ''' </summary>
    Private Sub Reload_ChangeRec(recIdx As Integer)

        '利用者レコードを再読込する

        If recIdx < 0 Then Exit Sub

        With New ClassName

            Dim KeyNo As Integer = 13   ' KeyNo3=0 & KeyNo4=0
            .KeyD_Name.M09_namecode = ShiftName(recIdx).M09_namecode
            .KeyD_Name.M09_namedivision = ShiftName(recIdx).M09_namedivision

            If .NameSelect(KeyNo) = "OK" Then
                ShiftName(recIdx) = .Get_Back_Name(0)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Trims and upper-cases the name, then brackets the words NUMBER and COMMENT: 'number' gives
    ''' '[NUMBER]' and 'line' gives 'LINE'.
    ''' </summary>
    Private Function GetCorrectFieldName(fieldName As String) As String
        '予約語の場合、角括弧を付けて返す
        Dim buff = fieldName.ToUpper.Trim
        If buff = "NUMBER" OrElse buff = "COMMENT" Then
            Return "[" & buff & "]"
        End If
        Return buff
    End Function

    ''' <summary>
    ''' Parameters are bound by position, so paraValues must be in the same order as the '?' marks
    ''' in sqlText. The command runs on the form's Cnn, which each caller here opens with DB_Connect
    ''' first.
    ''' </summary>
    Private Function CreateSqlCommand(sqlText As String, ParamArray paraValues() As String) As ADODB.Command
        'SQL文の「?」に値を順にパラメータとして設定したコマンドを作成する
        Dim SqlCmd As New ADODB.Command
        SqlCmd.ActiveConnection = Cnn
        SqlCmd.CommandText = sqlText
        For Each ParaValue As String In paraValues
            Dim SetValue As String = If(ParaValue, "")
            ' Each value is a wide-character input parameter sized to its text. The minimum size
            ' of 1 lets an empty string through, and Nothing has already become ''.
            SqlCmd.Parameters.Append(SqlCmd.CreateParameter("", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput,
                                                            Math.Max(1, SetValue.Length), SetValue))
        Next
        Return SqlCmd
    End Function

#End Region

#Region "画面部品"
    ''' <summary>
    ''' Rebuilds the staff grid columns from TantouListColConfig, one per record, plus a hidden last
    ''' column for the list index. Row position has to match the TantouList index, so sorting is
    ''' turned off on every column.
    ''' </summary>
    Private Sub GridSub_Init()

        '担当者一覧グリッドの初期設定
        With GridSub
            .AllowUserToDeleteRows = False

            .Columns.Clear()
            .Rows.Clear()

            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .RowHeadersWidth = 52
            .EnableHeadersVisualStyles = False
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            .Font = New Font(Grid_FontName, Convert.ToSingle(Grid_FontSize))

            .AllowUserToDeleteRows = False          '行の削除を不許可
            .AllowUserToAddRows = False             '行の追加を不許可
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .MultiSelect = False                    '複数行選択を不許可
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .ImeMode = ImeMode.Off
            .ReadOnly = True
            .RowHeadersVisible = False

            .DefaultCellStyle.BackColor = Color.White


            ' Six configured columns give seven grid columns, with TantouCol_RecIdx = 6.
            GridSub.ColumnCount = TantouListColConfig_Cnt + 1
            TantouCol_RecIdx = TantouListColConfig_Cnt
            For I As Integer = 0 To TantouListColConfig_Cnt - 1

                With .Columns(I)
                    Select Case TantouListColConfig(I).Value
                        Case "Work1"
                            .HeaderText = WorkTitle1    '"日直"
                        Case "Work2"
                            .HeaderText = WorkTitle2    '"当直"
                        Case Else
                            .HeaderText = TantouListColConfig(I).ColName
                    End Select
                    .Width = TantouListColConfig(I).ColWidth
                    Select Case TantouListColConfig(I).Alignment
                        Case DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Case DataGridViewContentAlignment.MiddleCenter
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case DataGridViewContentAlignment.MiddleRight
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End Select
                    If TantouListColConfig(I).HideFlg = 1 Then .Visible = False
                End With

                GridSub.Columns(TantouCol_RecIdx).Visible = False

            Next

            For Each C As DataGridViewColumn In .Columns
                C.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

        End With


    End Sub

    ''' <summary>
    ''' Fills at least 99 rows. Rows below the list have RecIdx -1 and blank cells, and
    ''' GridSub_MouseDown treats a press on them as a skip of the selected slot. Zero counts show as
    ''' blank. The grid is hidden while it fills, and CurrentCell is cleared so no row looks
    ''' selected.
    ''' </summary>
    Private Sub GridSub_Disp(Optional mode As String = "")

        '日当直者設定　１日表示　一覧表示

        GridSub.Hide()
        GridSub.Rows.Clear()

        ' 12 people still give 99 rows, while 120 people give 120.
        GridSub.RowCount = If(TantouList_Cnt < 99, 99, TantouList_Cnt)

        Dim idx As Integer
        For idx = 0 To GridSub.RowCount - 1
            GridSub.Rows(idx).Height = Grid_RowHeight
            If TantouCol_No >= 0 Then GridSub.Item(TantouCol_No, idx).Value = (1 + idx).ToString
            If idx < TantouList_Cnt Then
                If TantouCol_Name >= 0 Then GridSub.Item(TantouCol_Name, idx).Value = TantouList(idx).TantouName
                If TantouCol_Tel >= 0 Then GridSub.Item(TantouCol_Tel, idx).Value = TantouList(idx).TelNo
                If TantouCol_Work1 >= 0 Then GridSub.Item(TantouCol_Work1, idx).Value =
                                             If(TantouList(idx).Work1Cnt = 0, "", TantouList(idx).Work1Cnt.ToString)
                If TantouCol_Work2 >= 0 Then GridSub.Item(TantouCol_Work2, idx).Value =
                                             If(TantouList(idx).Work2Cnt = 0, "", TantouList(idx).Work2Cnt.ToString)
                If TantouCol_Code >= 0 Then GridSub.Item(TantouCol_Code, idx).Value = TantouList(idx).TantouCode
                GridSub.Item(TantouCol_RecIdx, idx).Value = idx

            Else
                GridSub.Item(TantouCol_RecIdx, idx).Value = -1
            End If
        Next

        ' With an empty list, row 0 shows a gray hint in the name column. That row has no code, so
        ' clicking it plots nothing.
        If TantouList_Cnt = 0 AndAlso TantouCol_Name >= 0 Then
            GridSub.Item(TantouCol_Name, 0).Style.ForeColor = Color.Gray
            GridSub.Item(TantouCol_Name, 0).Value = "右ｸﾘｯｸ「追加」で担当者を登録"
        End If

        GridSub.CurrentCell = Nothing
        GridSub.Show()

    End Sub

    ''' <summary>
    ''' Repaints only the count cells of the row with this code. div '1' or '2' limits it to one
    ''' band; '' repaints both.
    ''' </summary>
    Private Sub GridSub_RefreshCnt(code As String, Optional div As String = "")

        For IDX As Integer = 0 To TantouList_Cnt - 1
            If TantouList(IDX).TantouCode = code Then
                If div = "1" OrElse div = "" Then
                    If TantouCol_Work1 >= 0 Then GridSub.Item(TantouCol_Work1, IDX).Value =
                             If(TantouList(IDX).Work1Cnt = 0, "", TantouList(IDX).Work1Cnt.ToString)
                End If
                If div = "2" OrElse div = "" Then
                    If TantouCol_Work2 >= 0 Then GridSub.Item(TantouCol_Work2, IDX).Value =
                             If(TantouList(IDX).Work2Cnt = 0, "", TantouList(IDX).Work2Cnt.ToString)
                End If
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' A right click builds the staff menu afresh each time. Properties and delete are disabled on
    ''' padding rows, and bulk delete is disabled when the list is empty. A left click clears the
    ''' current cell.
    ''' </summary>
    Private Sub GridSub_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridSub.CellMouseClick

        If e.Button = MouseButtons.Right Then
            If e.RowIndex >= 0 Then
                GridSub.Item(e.ColumnIndex, e.RowIndex).Selected = True

                MenuSub.Items.Clear()
                MenuSub.Items.Add("担当者追加")
                MenuSub.Items.Add("担当者修正")
                MenuSub.Items.Add("新規入力")
                MenuSub.Items.Add(New ToolStripSeparator)
                MenuSub.Items.Add("プロパティ")
                If e.RowIndex >= TantouList_Cnt Then MenuSub.Items(MenuSub.Items.Count - 1).Enabled = False
                MenuSub.Items.Add(New ToolStripSeparator)
                MenuSub.Items.Add("削除")
                If e.RowIndex >= TantouList_Cnt Then MenuSub.Items(MenuSub.Items.Count - 1).Enabled = False
                MenuSub.Items.Add("一括削除")
                If TantouList_Cnt <= 0 Then MenuSub.Items(MenuSub.Items.Count - 1).Enabled = False
                MenuSub.Show(Cursor.Position)

            End If
        Else
            GridSub.CurrentCell = Nothing
        End If


    End Sub

    ''' <summary>
    ''' Writes the clicked staff row into the selected slot of the current day. A padding row has no
    ''' code, writes nothing and only moves the selection on, which is how a slot is skipped. For a
    ''' person, it asks before replacing a different occupant and before putting one code into both
    ''' slots of a band. It then updates PersonDisp, saves, journals and moves one count from the
    ''' replaced person to the new one.
    ''' </summary>
    Private Sub PnlMain_Plot(rowIndex As Integer, colIndex As Integer)

        If IsInputWaiting(, True) Then Return

        If SelectedLabelIndex >= 0 AndAlso rowIndex >= 0 AndAlso TantouCol_Code >= 0 Then
            Dim SpaceMode As Boolean = False
            ' The code comes from the grid cell and is looked up again, so the name and phone come
            ' from TantouList.
            Dim plotCode As String = StrNVL(GridSub.Item(TantouCol_Code, rowIndex).Value).Trim
            Dim plotName As String = ""
            Dim plotTelNo As String = ""
            If plotCode = "" Then
                SpaceMode = True    '空行の選択
            Else
                Dim codeIdx As Integer = GetTantouIndex(plotCode)
                If codeIdx < 0 Then Return
                plotName = TantouList(codeIdx).TantouName
                plotTelNo = TantouList(codeIdx).TelNo
            End If
            ' A person without a number gets the shared phone currently chosen by the radio
            ' buttons.
            If R_CommonTel <> "" AndAlso plotTelNo = "" Then
                plotTelNo = R_SelectedCommonTel     '共通PHS設定がある場合
            End If

            Dim LinkDiv As String = ""
            Dim DayIdx As Integer = TargetDate.Day - 1
            If Not SpaceMode Then
                ' Labels 0 and 1 belong to band 1 and labels 2 and 3 to band 2, so the title
                ' checked here is the band of the selected slot.
                Dim targetName As String = If(SelectedLabelIndex <= 1, WorkTitle1, WorkTitle2)
                If targetName = WorkTitleNonTarget Then
                    '指定された勤務帯名称は集計から除外されるため
                    MessageBox.Show("勤務帯名称が「" & WorkTitleNonTarget & "」のエリアには登録できません。",
                                    "担当者セット", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
                Dim curName As String
                Select Case SelectedLabelIndex
                    Case 0
                        curName = PersonDisp(0, DayIdx).Col1_Name(0).Trim
                    Case 1
                        curName = PersonDisp(0, DayIdx).Col1_Name(1).Trim
                    Case 2
                        curName = PersonDisp(0, DayIdx).Col2_Name(0).Trim
                    Case 3
                        curName = PersonDisp(0, DayIdx).Col2_Name(1).Trim
                    Case Else
                        Return
                End Select
                ' Replacing a person asks first: a slot holding 'A' clicked with 'B' asks to
                ' change A to B, with Cancel as the default button.
                If curName <> "" AndAlso plotName <> curName Then
                    If MessageBox.Show("「" & curName & "」から「" & plotName & "」に変更します。",
                           "担当者セット", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning,
                           MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then Return
                End If
                ' codeName is the other slot of the same band (slot 1 when filling slot 0, and the
                ' reverse), so this check catches one person placed twice in a band on the same
                ' day.
                Dim codeName As String
                Select Case SelectedLabelIndex
                    Case 0
                        codeName = PersonDisp(0, DayIdx).Col1_Code(1)
                    Case 1
                        codeName = PersonDisp(0, DayIdx).Col1_Code(0)
                    Case 2
                        codeName = PersonDisp(0, DayIdx).Col2_Code(1)
                    Case 3
                        codeName = PersonDisp(0, DayIdx).Col2_Code(0)
                    Case Else
                        Return
                End Select
                If codeName <> "" AndAlso plotCode = codeName Then
                    If MessageBox.Show("「" & plotName & "」は既に登録済みです。このまま登録しますか？",
                           "担当者セット", MessageBoxButtons.YesNo, MessageBoxIcon.Warning,
                           MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Return
                End If

                'パネル プロット
                LabelTable(SelectedLabelIndex).Text = plotName & Delimiter_Name & plotTelNo

                Dim delCode As String = ""
                Dim delName As String = ""
                Dim delTel As String = ""
                '削除された担当者情報
                Dim UpdFlg As Boolean = False
                Dim colIndex2 As Integer
                With PersonDisp(0, DayIdx)
                    Select Case SelectedLabelIndex
                        Case 0, 1
                            colIndex2 = If(SelectedLabelIndex = 0, 0, 1)
                            delCode = .Col1_Code(colIndex2)
                            delName = .Col1_Name(colIndex2)
                            delTel = .Col1_Tel(colIndex2)
                            .Col1_Code(colIndex2) = plotCode
                            .Col1_Name(colIndex2) = plotName
                            .Col1_Tel(colIndex2) = plotTelNo
                            ' The flag marks a replacement. It is True only when a different
                            ' person held the slot; filling an empty slot or entering the same
                            ' code again clears it.
                            UpdFlg = (delCode <> "" AndAlso delCode <> plotCode)
                            .Col1_UpdFlg(colIndex2) = UpdFlg              '★
                            LinkDiv = "1"
                        Case Else
                            colIndex2 = If(SelectedLabelIndex = 2, 0, 1)
                            delCode = .Col2_Code(colIndex2)
                            delName = .Col2_Name(colIndex2)
                            delTel = .Col2_Tel(colIndex2)
                            .Col2_Code(colIndex2) = plotCode
                            .Col2_Name(colIndex2) = plotName
                            .Col2_Tel(colIndex2) = plotTelNo
                            UpdFlg = (delCode <> "" AndAlso delCode <> plotCode)
                            .Col2_UpdFlg(colIndex2) = UpdFlg              '★
                            LinkDiv = "2"
                    End Select
                    LabelTable(SelectedLabelIndex).ForeColor =
                       If(UpdFlg, Color_Upd_Reverse, Color_Fore2)
                    UpdateFlgTbl(SelectedLabelIndex) = UpdFlg
                    ' Saves that band's whole day first, then journals the change with the slot
                    ' number 1 or 2 as the data number.
                    Save_ChangeRec(PD_Idx.ThisMonth, LinkDiv, DayIdx)
                    Call LogWrite("U", "Plot", LinkDiv, R_StartDate, (1 + colIndex2).ToString,
                                       plotCode, plotName, plotTelNo, delCode, delName, delTel)
                    ' Moves one count from the replaced person to the new one and repaints only
                    ' those two rows.
                    If delCode <> "" Then
                        PersonRec_SummaryAdd(delCode, LinkDiv, -1)
                        GridSub_RefreshCnt(delCode, LinkDiv)
                    End If
                    PersonRec_SummaryAdd(plotCode, LinkDiv, 1)
                    GridSub_RefreshCnt(plotCode, LinkDiv)

                    ' When phone choice is on, the selection stays on this slot and the method
                    ' returns early. GridTel_Fix sets the number later and advances the selection.
                    If HasPasteWithTel Then
                        With TelSetInfo
                            .PD_Idx = PD_Idx.ThisMonth
                            .Day_Idx = DayIdx
                            .Data_Idx = colIndex2
                            .LinkDiv = LinkDiv
                            .CalendarDate = R_StartDate
                            .TargetRow = SelectedLabelIndex
                            .TargetCol = 0
                            .TargetName = plotName
                            .DefaultTel = plotTelNo
                        End With
                        Call GridTel_Disp(SelectedLabelIndex)
                        Return
                    End If


                End With
            End If


            '選択ラベルを移動
            Dim labelPos As Integer = SelectedLabelIndex
            ' The selection moves 0 to 1 to 2 to 3 and stays on 3, so repeated plotting fills the
            ' four slots in turn.
            Select Case SelectedLabelIndex
                Case 0, 1, 2
                    SelectedLabelIndex += 1
            End Select
            If SelectedLabelIndex <> labelPos Then
                Call LabelSelect(labelPos, False)
                Call LabelSelect(SelectedLabelIndex, True)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Colors one label as selected or unselected, using the red or pink replacement color when its
    ''' UpdateFlgTbl entry is set. An index outside 0 to 3, including -1, is ignored.
    ''' </summary>
    Private Sub LabelSelect(lblIdx As Integer, flgSelect As Boolean)

        Try
            If lblIdx >= 0 AndAlso lblIdx < LabelTable.Length Then
                If flgSelect Then
                    LabelTable(lblIdx).BackColor = Color_Back2
                    LabelTable(lblIdx).ForeColor =
                        If(UpdateFlgTbl(lblIdx), Color_Upd_Reverse, Color_Fore2)
                Else
                    LabelTable(lblIdx).BackColor = Color_Back1
                    LabelTable(lblIdx).ForeColor =
                        If(UpdateFlgTbl(lblIdx), Color_Upd, Color_Fore1)
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Clears the label given by targetIndex but the data of SelectedLabelIndex. LblWork_MouseClick
    ''' sets SelectedLabelIndex to the same label before it shows the menu, so the two match. The
    ''' slot is emptied and its flag reset; then the day is saved, the clear is journaled and the
    ''' removed person's count goes down by one.
    ''' </summary>
    Private Sub PnlMain_Delete(targetIndex As Integer)

        If targetIndex < 0 OrElse targetIndex >= LabelTable.Length Then Return
        If IsInputWaiting(, True) Then Return

        LabelTable(targetIndex).Text = ""     'ラベルのクリア

        '入力情報を消去する
        Dim DayIdx As Integer = TargetDate.Day - 1
        Dim delCode As String = ""
        Dim delName As String = ""
        Dim delTel As String = ""
        Dim LinkDiv As String = ""
        Dim colIndex2 As Integer
        With PersonDisp(0, DayIdx)
            Select Case SelectedLabelIndex
                Case 0, 1
                    colIndex2 = If(SelectedLabelIndex = 0, 0, 1)
                    delCode = .Col1_Code(colIndex2)
                    delName = .Col1_Name(colIndex2)
                    delTel = .Col1_Tel(colIndex2)
                    .Col1_Code(colIndex2) = ""
                    .Col1_Name(colIndex2) = ""
                    .Col1_Tel(colIndex2) = ""
                    .Col1_UpdFlg(colIndex2) = False
                    LinkDiv = "1"
                Case Else
                    colIndex2 = If(SelectedLabelIndex = 2, 0, 1)
                    delCode = .Col2_Code(colIndex2)
                    delName = .Col2_Name(colIndex2)
                    delTel = .Col2_Tel(colIndex2)
                    .Col2_Code(colIndex2) = ""
                    .Col2_Name(colIndex2) = ""
                    .Col2_Tel(colIndex2) = ""
                    .Col2_UpdFlg(colIndex2) = False
                    LinkDiv = "2"
            End Select
            Save_ChangeRec(PD_Idx.ThisMonth, LinkDiv, DayIdx)
            ' Journal kind 'C' with empty new values. LogWrite writes nothing when the slot was
            ' already empty.
            Call LogWrite("C", "Delete", LinkDiv, R_StartDate, (1 + colIndex2).ToString, "", "", "", delCode, delName, delTel)
            If delCode <> "" Then
                PersonRec_SummaryAdd(delCode, LinkDiv, -1)
                GridSub_RefreshCnt(delCode, LinkDiv)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Dispatches on the caption text, so these captions must match the ones added in
    ''' GridSub_CellMouseClick. Add and new entry open dialogs through shared form variables,
    ''' closing any earlier one first. The chosen person comes back through NotifyProcess.
    ''' </summary>
    Private Sub MenuSub_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuSub.ItemClicked

        MenuSub.Hide()

        Select Case e.ClickedItem.Text
            Case "担当者追加"
                If Not cInputPhoneDialog Is Nothing Then cInputPhoneDialog.Close()
                cInputPhoneDialog = New InputPhoneDialog("担当者選択1D", R_UserCode, "", "")
                cInputPhoneDialog.Show()
                Try
                    ' Turning TopMost on and then off raises the dialog above other windows
                    ' without keeping it always on top.
                    cInputPhoneDialog.TopMost = True
                    cInputPhoneDialog.TopMost = False
                Catch ex As Exception

                End Try

            Case "担当者修正"
                Call TantouList_Edit()

            Case "新規入力"
                If Not cPersonWorkPersonEdit Is Nothing Then cPersonWorkPersonEdit.Close()
                cPersonWorkPersonEdit = New PersonWorkPersonEdit("担当者入力1D", R_UserCode, "", "")
                cPersonWorkPersonEdit.Show()

            Case "削除"
                Call TantouList_Delete()

            Case "一括削除"
                Call TantouList_Delete("All")

            Case "プロパティ"
                Call TantouList_Property()

            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Mode 'code' (or an empty mode) matches TantouCode. Mode 'name' tries full names first, then
    ''' each short name in turn, and returns the first index found, or -1.
    ''' </summary>
    Private Function GetTantouIndex(targetText As String, Optional mode As String = "") As Integer
        Select Case mode.ToLower
            Case "code", ""
                For Idx As Integer = 0 To TantouList_Cnt - 1
                    If TantouList(Idx).TantouCode = targetText Then Return Idx
                Next
            Case "name"
                For Idx As Integer = 0 To TantouList_Cnt - 1
                    If TantouList(Idx).TantouName = targetText Then Return Idx
                Next
                For Idx As Integer = 0 To TantouList_Cnt - 1
                    If TantouList(Idx).ShortName1 = targetText Then Return Idx
                Next
                For Idx As Integer = 0 To TantouList_Cnt - 1
                    If TantouList(Idx).ShortName2 = targetText Then Return Idx
                Next
                For Idx As Integer = 0 To TantouList_Cnt - 1
                    If TantouList(Idx).ShortName3 = targetText Then Return Idx
                Next

        End Select

        Return -1

    End Function

    ''' <summary>
    ''' Entry point for other forms. 'AddPerson' copies the chosen phone-book record from the
    ''' sender's ResultPhoneRec into a new K03 record, builds the three short names and adds it
    ''' without reloading. It returns 'OK', 'NG', or '' when the sending form is gone.
    ''' 'RedispPerson' reloads the staff grid and returns ''.
    ''' </summary>
    Public Function NotifyProcess(senderName As String, sendCommand As String,
                                  Optional sendValue As Integer = -1, Optional sendOption As String = "") As String
        '他の画面からの通知を処理する

        Dim retStr As String = ""
        Select Case sendCommand
            Case "AddPerson"
                '選択された担当者を担当者一覧に追加する
                Dim NewRec As ClassName.TYPE_Name
                Dim PhoneRec As ClassPhone.Type_Phone
                Call New ClassName().NameClear(NewRec)
                Select Case senderName
                    Case "PersonWorkPersonEdit"
                        If cPersonWorkPersonEdit Is Nothing Then Return retStr
                        PhoneRec = cPersonWorkPersonEdit.ResultPhoneRec
                    Case Else
                        If cInputPhoneDialog Is Nothing Then Return retStr
                        PhoneRec = cInputPhoneDialog.ResultPhoneRec
                End Select
                Dim srcName As String = PhoneRec.M01_PhoneBook
                Dim prefix As String = ClassCommon.GetSplitData("Prefix", sendOption, "|")
                NewRec.M09_namecode = PhoneRec.M01_JCode.Trim
                NewRec.M09_namename = srcName
                If prefix <> "" Then
                    ' CChar keeps only the first character of the prefix, and TrimStart removes
                    ' every leading copy of it, so prefix '*' turns '**Abc' into 'Abc'. The full
                    ' name stays in M09_namename; only the short names use the trimmed text.
                    srcName = srcName.TrimStart(CChar(prefix))
                End If
                NewRec.M09_shortname1 = CreateShortName(srcName, 1)
                NewRec.M09_shortname2 = CreateShortName(srcName, 2)
                NewRec.M09_shortname3 = CreateShortName(srcName, 3)
                NewRec.M09_yobi1 = PhoneRec.M01_Depart
                NewRec.M09_yobi2 = PhoneRec.M01_Occupation
                NewRec.M09_yobi3 = PhoneRec.M01_PhsInPhone
                NewRec.M09_yobi4 = PhoneRec.M01_PhsOutPhone
                NewRec.M09_yobi5 = PhoneRec.M01_KanaName
                retStr = If(TantouList_Add(NewRec, "NoRedisp"), "OK", "NG")

            Case "RedispPerson"
                '担当者一覧を再表示する
                Call GridSub_ReDisp()

        End Select

        Return retStr

    End Function


    ''' <summary>
    ''' A left click selects a slot, or cancels the selection when the slot is already selected.
    ''' Clicks not raised by the mouse arrive as plain EventArgs and are ignored.
    ''' </summary>
    Private Sub LblWork_Click(sender As Object, e As EventArgs) Handles LblWork1_1.Click, LblWork1_2.Click, LblWork2_1.Click, LblWork2_2.Click
        'パネルをクリック

        Dim clickArgs As MouseEventArgs = TryCast(e, MouseEventArgs)
        If clickArgs IsNot Nothing AndAlso clickArgs.Button = MouseButtons.Left Then
            If IsInputWaiting(, True) Then Exit Sub

            ' The slot index comes from the label's Tag; a blank Tag gives 0.
            Dim tgtIdx As Integer = Val(sender.tag)
            If tgtIdx < 0 OrElse tgtIdx >= LabelTable.Length Then Exit Sub

            If tgtIdx = SelectedLabelIndex Then
                Call LblWork_SelectCancel()
                Exit Sub
            End If

            'パネル反転処理
            LabelSelect(SelectedLabelIndex, False)
            LabelSelect(tgtIdx, True)
            SelectedLabelIndex = tgtIdx

        End If

    End Sub

    ''' <summary>
    ''' A right click selects the slot and shows a one-item delete menu. There is no bounds check
    ''' here: LabelSelect ignores bad indexes and PnlMain_Delete checks its own.
    ''' </summary>
    Private Sub LblWork_MouseClick(sender As Object, e As MouseEventArgs) Handles LblWork1_1.MouseClick, LblWork1_2.MouseClick, LblWork2_1.MouseClick, LblWork2_2.MouseClick
        'パネルを右クリック

        If e.Button = MouseButtons.Right Then
            If IsInputWaiting(, True) Then Exit Sub

            Dim tgtIdx As Integer = Val(sender.tag)

            'パネル反転処理
            LabelSelect(SelectedLabelIndex, False)
            LabelSelect(tgtIdx, True)
            SelectedLabelIndex = tgtIdx

            ' MenuMain_ItemClicked reads the slot index back from MenuMain.Tag.
            MenuMain.Tag = sender.tag

            MenuMain.Items.Clear()
            MenuMain.Items.Add("削除")
            MenuMain.Show(Cursor.Position)
        End If

    End Sub

    Private Sub MenuMain_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuMain.ItemClicked

        MenuMain.Hide()

        Select Case e.ClickedItem.Text
            Case "削除"
                Call PnlMain_Delete(Val(StrNVL(MenuMain.Tag)))


            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Blocked while the phone list is open. Otherwise it clears the status text and deselects the
    ''' current slot; LabelSelect ignores -1.
    ''' </summary>
    Private Sub LblWork_SelectCancel()
        If IsInputWaiting(, True) Then Return

        StatusMessage.Text = ""

        'パネルの選択解除
        LabelSelect(SelectedLabelIndex, False)
        SelectedLabelIndex = -1

    End Sub

    Private Sub PnlBase_Click(sender As Object, e As EventArgs) Handles PnlBase.Click
        'パネルの選択解除
        Call LblWork_SelectCancel()
    End Sub

    Private Sub Me_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        'パネルの選択解除
        Call LblWork_SelectCancel()
    End Sub

    ''' <summary>
    ''' Maps whichever radio button is checked to CommonTel entry 0, 1 or 2. Only buttons that
    ''' InitForm showed can be checked.
    ''' </summary>
    Private Sub RBtnTel_Click(sender As Object, e As EventArgs) Handles RBtnTel1.Click, RBtnTel2.Click, RBtnTel3.Click
        '共通電話設定

        Try
            If RBtnTel1.Checked Then
                R_SelectedCommonTel = CommonTel(0)
            ElseIf RBtnTel2.Checked Then
                R_SelectedCommonTel = CommonTel(1)
            ElseIf RBtnTel3.Checked Then
                R_SelectedCommonTel = CommonTel(2)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes one M20 journal row for a slot change, keyed by shift, month and band. Returns True
    ''' when logging is off or nothing changed, and False when the insert fails. An inputType such
    ''' as 'Plot|sub' is split at the '|' into type and subtype. TargetField names the day column,
    ''' so the 15th gives 'workday15'.
    ''' </summary>
    Private Function LogWrite(jnlDiv As String, inputType As String, linkDiv As String,
                               paraDate As Date, dataNo As String,
                               newCode As String, newName As String, newTel As String,
                               bakCode As String, bakName As String, bakTel As String) As Boolean

        If Not LogActive Then Return True   'ログ無効の場合は何もしない

        ' Skips the write when code, name and phone are all unchanged, as when deleting a slot
        ' that was already empty.
        If newCode = bakCode AndAlso newName = bakName AndAlso newTel = bakTel Then Return True

        Dim Flg As Boolean = False
        Dim ClassFile As New ClassPwJournal
        With ClassFile

            Dim rec As New ClassPwJournal.Type_PwJournal
            .JournalClear(rec)

            Try

                '履歴登録
                Dim NowDateBuff As Date = Now.Date
                rec.M20_JnlRecordKey = .GetNewRecordKey(8)                                      'ジャーナル レコードキー
                rec.M20_JnlDiv = jnlDiv                                                         'ジャーナル区分（I/U/D）
                rec.M20_JnlDate = NowDateBuff.ToString("yyyy/MM/dd")                            'ジャーナル 処理日付
                rec.M20_TargetTable = "PersonWork"                                              '対象テーブル名
                rec.M20_RecordKey1 = R_ShiftCode                                      'レコードキー１
                rec.M20_RecordKey2 = paraDate.ToString("yyyy/MM")                               'レコードキー２
                rec.M20_RecordKey3 = linkDiv                                 'レコードキー３
                rec.M20_InputUser = R_UserCode                                                  '入力者（ログインユーザーID）
                ' InStr returns 0 when there is no '|', so a plain type such as 'Plot' gets an
                ' empty subtype.
                If InStr(inputType, "|") <> 0 Then
                    rec.M20_InputType = ClassCommon.GetSplitData(0, inputType, "|")            '入力種別
                    rec.M20_InputTypeSub = ClassCommon.GetSplitData(1, inputType, "|")         '入力種別（サブ）
                Else
                    rec.M20_InputType = inputType                                               '入力種別
                    rec.M20_InputTypeSub = ""                                                   '入力種別（サブ）
                End If
                rec.M20_InputForm = Me.Name                                                     '入力フォーム
                rec.M20_TargetDate = paraDate.ToString("yyyy/MM/dd")                            '対象日付
                rec.M20_TargetField = "workday" & paraDate.Day                                  '対象フィールド
                rec.M20_DataNo = dataNo                                                         'データNo
                rec.M20_Value1 = newCode                                                        '変更後データ１（code）
                rec.M20_Value2 = newName                                                        '変更後データ２（name）
                rec.M20_Value3 = newTel                                                         '変更後データ３（tel）
                rec.M20_Before1 = bakCode                                                       '変更前データ１（code）
                rec.M20_Before2 = bakName                                                       '変更前データ２（name）
                rec.M20_Before3 = bakTel                                                        '変更前データ３（tel）
                rec.M20_AddDate = Now.ToString("yyyy/MM/dd HH:mm:ss")             '追加日時
                rec.M20_AddId = System.Environment.UserName                       '追加者
                rec.M20_AddTerminal = System.Net.Dns.GetHostName()                '追加端末名

                .JournalInsert(rec)
                Flg = True

            Catch ex As Exception

                Flg = False

            Finally
                'インスタンスを破棄する
                ClassFile = Nothing
            End Try

        End With

        Return Flg

    End Function

    Dim DragDropCount As Integer = 0
    ''' <summary>
    ''' A left press on a staff row selects it and starts a drag carrying '#UpDown|index|name'.
    ''' DoDragDrop returns only after the drop, where GridSub_DragDrop either plots (same row) or
    ''' reorders. A press below the list goes straight to PnlMain_Plot, whose empty code only
    ''' advances the selected slot.
    ''' </summary>
    Private Sub GridSub_MouseDown(sender As Object, e As MouseEventArgs) Handles GridSub.MouseDown
        'ドラッグ処理・マウスが押された時
        If e.Button = MouseButtons.Left Then
            Dim grid As DataGridView = DirectCast(sender, DataGridView)
            Dim htInfo As DataGridView.HitTestInfo = grid.HitTest(e.X, e.Y)
            Dim rowIdx As Integer = htInfo.RowIndex     '押された行数
            Dim colIdx As Integer = htInfo.ColumnIndex  '押された列数
            ' Header presses (row -1) and presses outside any column do nothing.
            If rowIdx < 0 OrElse rowIdx >= TantouList_Cnt OrElse colIdx < 0 Then
                If rowIdx >= TantouList_Cnt Then
                    '担当者のいない行の上でマウスボタンが押された
                    Call PnlMain_Plot(rowIdx, colIdx)
                End If
                Return
            End If

            'ドラッグドロップを開始
            Dim curIdx As Integer = -1
            Try
                curIdx = rowIdx
                grid(colIdx, rowIdx).Selected = True    '押された時点で行選択する
            Catch ex As Exception

            End Try


            If curIdx <> -1 Then
                DragDropCount = 0
                Dim msg As String = "#UpDown|" & curIdx & "|" & TantouList(curIdx).TantouName
                grid.DoDragDrop(msg, DragDropEffects.Move)
            End If
        End If

    End Sub

    Private Sub GridSub_DragEnter(sender As Object, e As DragEventArgs) Handles GridSub.DragEnter
        '必要に応じて、ドラッグデータの種類をチェックする
        If e.Data.GetDataPresent(GetType(String)) Then
            '文字列データの場合は移動を許可
            e.Effect = DragDropEffects.Move
        Else
            'その他のものは受け付けない
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Allows a drop only over a cell; headers and empty grid space show the no-drop cursor.
    ''' </summary>
    Private Sub GridSub_DragOver(sender As Object, e As DragEventArgs) Handles GridSub.DragOver
        'ドラッグ処理・範囲指定中の処理（ドロップ先の書式設定）
        'ドロップ先の取得
        Dim dataGrid As DataGridView = DirectCast(sender, DataGridView)
        'マウスのあるセルを調べる
        Dim mp As Point = dataGrid.PointToClient(New Point(e.X, e.Y))
        Dim htInfo As DataGridView.HitTestInfo = dataGrid.HitTest(mp.X, mp.Y)
        Dim rowIndex As Integer = htInfo.RowIndex
        Dim colIndex As Integer = htInfo.ColumnIndex

        If rowIndex < 0 OrElse colIndex < 0 Then
            e.Effect = DragDropEffects.None
        Else
            e.Effect = DragDropEffects.Move
        End If

    End Sub

    ''' <summary>
    ''' A drop on the starting row counts as a click and plots that person; a drop anywhere else
    ''' moves the row. Exceptions are discarded. Finally always starts a 50 ms timer that clears the
    ''' grid's current cell once the drop has settled.
    ''' </summary>
    Private Sub GridSub_DragDrop(sender As Object, e As DragEventArgs) Handles GridSub.DragDrop
        'ドラッグ処理・ドロップ確定時の処理

        Dim TitleStr As String = "ドラッグ＆ドロップ操作"
        Try
            If e.Data.GetDataPresent(GetType(String)) = False Then Exit Sub

            'ドロップ先の取得
            Dim dataGrid As DataGridView = DirectCast(sender, DataGridView)
            'マウスのあるセルを調べる
            Dim mp As Point = dataGrid.PointToClient(New Point(e.X, e.Y))
            Dim htInfo As DataGridView.HitTestInfo = dataGrid.HitTest(mp.X, mp.Y)
            Dim rowIdx As Integer = htInfo.RowIndex
            Dim colIdx As Integer = htInfo.ColumnIndex

            'データの取得
            Dim msg As String = CType(e.Data.GetData(GetType(String)), String)
            Dim words() As String = msg.Split("|")
            ' Only the '#UpDown' text built in GridSub_MouseDown is accepted; any other dropped
            ' string is reported and ignored.
            If words.Length < 3 OrElse words(0) <> "#UpDown" Then
                MessageBox.Show("未対応のデータです。（" & msg & "）",
                    TitleStr, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                Dim oldIdx As Integer
                Dim newIdx As Integer = rowIdx
                oldIdx = Val(words(1))
                ' A drop below the list gives a row index past the end, which TantouList_RowChange
                ' limits to the last entry.
                If newIdx = oldIdx Then
                    '同じ場所
                    Call PnlMain_Plot(rowIdx, colIdx)
                    Exit Sub
                End If
                '-----------------レコードを移動する
                Dim TargetCode As String = TantouList(oldIdx).TantouName
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Call TantouList_RowChange("DragDrop", oldIdx, newIdx)

            End If

        Catch ex As Exception

        Finally
            TimerMode = "HilightOff"
            TimerData = ""

            Timer1.Interval = 50  '指定するミリ秒数

            Timer1.Enabled = True     'タイマーをスタートさせる
        End Try

    End Sub

    Private Sub TantouList_RowChange(mode As String, oldIdx As Integer, newIdx As Integer)
        '旧位置を新位置に変更

        'レコード配列の順番を変える⇒画面表示に反映 GridSub_Disp() を実行
        Dim LastIdx As Integer = TantouListRec.Length
        ' A drop below the staff list moves the row to the end.
        If newIdx > LastIdx - 1 Then newIdx = LastIdx - 1
        Dim LineOrg(LastIdx - 1) As Integer
        For Idx As Integer = 0 To LastIdx - 1
            LineOrg(Idx) = TantouListRec(Idx).M09_line
        Next

        'レコード移動
        Dim BakListRec() As ClassName.TYPE_Name = TantouListRec.Clone
        ReDim TantouListRec(LastIdx - 1)

        ' The loop below fills every other position in the original order, stepping over newIdx
        ' once it reaches it.
        TantouListRec(newIdx) = BakListRec(oldIdx)
        Dim Pos As Integer = 0
        For Line As Integer = 0 To LastIdx - 1
            If Line <> oldIdx Then
                If Pos = newIdx Then
                    Pos += 1
                End If
                TantouListRec(Pos) = BakListRec(Line)
                Pos += 1
            End If
        Next
        For Idx As Integer = 0 To LastIdx - 1
            TantouListRec(Idx).M09_line = LineOrg(Idx)
        Next

        With New ClassDB
            Try
                '(2) DBに登録反映
                Call .DB_Connect(Cnn, HiKg, HiKan)
                For Idx As Integer = 0 To LastIdx - 1
                    ' line is written into the SQL text as a number; the other values are
                    ' parameters in the order of their '?' marks.
                    Dim sql As String = "UPDATE M09_Name " &
                                            "SET line = " & TantouListRec(Idx).M09_line & ", " &
                                            "updatedate = ?, " &
                                            "updateid = ?, " &
                                            "updateterminal = ? " &
                                            "WHERE namedivision = 'K03' AND namecode = ? AND " &
                                                  "linkdivision1 = ?"
                    Dim SqlCmd As ADODB.Command = CreateSqlCommand(sql, Now.ToString("yyyy/MM/dd HH:mm:ss"), R_UserCode,
                                                                   System.Net.Dns.GetHostName(),
                                                                   TantouListRec(Idx).M09_namecode, R_ShiftCode)
                    SqlCmd.Execute()
                Next

            Catch ex As Exception

                MessageBox.Show("担当者の順番を変更できませんでした。" & vbCrLf &
                                ex.Message, "レコード更新", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Finally
                Call .DB_Disconnect(Cnn)
            End Try
        End With

        Call GridSub_ReDisp()

    End Sub

    ''' <summary>
    ''' Runs once per start: the timer stops itself first, then performs the action in TimerMode and
    ''' resets the cursor.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        'タイマーで遅らせて実行する表示処理
        Try
            Timer1.Enabled = False     'タイマーを停止する

            Select Case TimerMode
                Case "Hilight"
                    If TimerData = "" Then Exit Sub
                    GridSub_Hilight(TimerData)
                Case "HilightOff"
                    GridSub.CurrentCell = Nothing
            End Select

        Catch ex As Exception

        End Try
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Selects the first row whose list code matches; a blank code does nothing.
    ''' </summary>
    Private Sub GridSub_Hilight(targetCode As String)
        '指定されたコードの選択状態にする

        If targetCode.Trim = "" Then Return
        For Idx As Integer = 0 To TantouList_Cnt - 1
            If TantouList(Idx).TantouCode = targetCode Then
                GridSub.Rows(Idx).Selected = True
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Looks up the K01 name for the user code. If none is found, '#Admin' shows the administrator
    ''' caption and any other code is shown as it is.
    ''' </summary>
    Private Function GetUserName(userCode As String) As String
        Dim userName As String = ""
        With New ClassName

            Dim KeyNo As Integer = 13   ' KeyNo3=0 & KeyNo4=0
            .KeyD_Name.M09_namecode = userCode
            .KeyD_Name.M09_namedivision = "K01"

            If .NameSelect(KeyNo) = "OK" Then
                userName = .Get_Back_Name(0).M09_namename.Trim
            Else
                If userCode = "#Admin" Then
                    userName = "管理者"
                Else
                    userName = userCode.ToString '不明な場合は、コードで表示
                End If
            End If
        End With
        Return userName
    End Function

#End Region

#Region "共通PHS選択・一覧"

    ''' <summary>
    ''' Two unsortable columns, a circled marker and the phone number, so rows keep the stored
    ''' order.
    ''' </summary>
    Private Sub GridTel_Init()

        '電話番号一覧グリッドの初期設定
        With GridTel
            .AllowUserToDeleteRows = False

            .Columns.Clear()
            .Rows.Clear()

            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .RowHeadersWidth = 52
            .EnableHeadersVisualStyles = False
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            .Font = New Font("Meiryo UI", 11)

            .AllowUserToDeleteRows = False          '行の削除を不許可
            .AllowUserToAddRows = False             '行の追加を不許可
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .MultiSelect = False                    '複数行選択を不許可
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .ImeMode = ImeMode.Off
            .ReadOnly = True
            .RowHeadersVisible = False

            .DefaultCellStyle.BackColor = Color.White


            GridTel.ColumnCount = 2
            With GridTel.Columns(0)
                .HeaderText = ""
                .Width = 30
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            With GridTel.Columns(1)
                .HeaderText = "電話番号"
                .Width = 30 + 6 + 102
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End With

            For Each C As DataGridViewColumn In .Columns
                C.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

        End With


    End Sub

    ''' <summary>
    ''' Places the phone list beside the selected slot label, converting the label's position into
    ''' form coordinates through PnlBase and its band panel. It lists the first '|' field of
    ''' TargetShiftName.yobiTbl(11) to yobiTbl(30) and skips blank ones.
    ''' </summary>
    Private Sub GridTel_Disp(labelIndex As Integer, Optional mode As String = "")
        Dim circleText As String = "①②③④⑤⑥⑦⑧⑨⑩⑪⑫⑬⑭⑮⑯⑰⑱⑲⑳"
        Try
            '日直or当直
            Select Case labelIndex
                Case 0, 1
                    PnlTel.Left = PnlBase.Left + PnlWork1.Left + LabelTable(labelIndex).Right + 2
                    PnlTel.Top = PnlBase.Top + PnlWork1.Top + LabelTable(labelIndex).Top + 2
                Case 2, 3
                    PnlTel.Left = PnlBase.Left + PnlWork2.Left + LabelTable(labelIndex).Right + 2
                    PnlTel.Top = PnlBase.Top + PnlWork2.Top + LabelTable(labelIndex).Top + 2
                Case Else
                    Exit Sub
            End Select
        Catch ex As Exception

        End Try

        LblTelGuide.Text = TelSetInfo.TargetName & " (" & (1 + TelSetInfo.Day_Idx) & " 日)"

        GridTel.Hide()
        GridTel.Rows.Clear()

        '電話番号の設定がある行だけを表示する
        GridTel.RowCount = 20
        Dim RowIdx As Integer = 0
        Dim TelNo As String


        For Idx As Integer = 0 To GridTel.RowCount - 1
            '共通電話設定から設定を読み込む
            TelNo = ClassCommon.GetSplitData(0, TargetShiftName.yobiTbl(11 + Idx), "|").Trim
            If TelNo <> "" Then
                GridTel.Rows(RowIdx).Height = 24
                ' The marker follows the entry's position, not the row, so numbers stored in
                ' entries 1 and 3 show as ① and ③.
                GridTel.Item(0, RowIdx).Value = circleText.Substring(Idx, 1)
                GridTel.Item(1, RowIdx).Value = TelNo
                RowIdx += 1
            End If
        Next
        GridTel.RowCount = RowIdx

        ' The visible row count is held between 5 and 14, then a header row and 32 pixels are
        ' added: 3 numbers give 24 * (1 + 5) + 32 = 176.
        Dim Wk_RowCnt As Integer = GridTel.RowCount
        'パネルの高さは 5 ～ 14 行分
        If Wk_RowCnt > 14 Then
            Wk_RowCnt = 14
        ElseIf Wk_RowCnt < 5 Then
            Wk_RowCnt = 5
        End If
        PnlTel.Height = 24 * (1 + Wk_RowCnt) + 32

        ' When the panel would cross the right or bottom edge of the client area, it is pulled
        ' back inside.
        If PnlTel.Right > Me.ClientRectangle.Width Then
            PnlTel.Left = Me.ClientRectangle.Width - PnlTel.Width
        End If
        If PnlTel.Bottom > Me.ClientRectangle.Height Then
            PnlTel.Top = Me.ClientRectangle.Height - PnlTel.Height
        End If
        GridTel.Show()
        PnlTel.BringToFront()
        PnlTel.Show()
        GridTel.CurrentCell = Nothing

    End Sub

    ''' <summary>
    ''' Any button except the right one, on a row, takes that row's number. The panel is hidden
    ''' before GridTel_Fix runs, so IsInputWaiting stops blocking.
    ''' </summary>
    Private Sub GridTel_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridTel.CellMouseClick

        '右クリック以外なら
        If e.Button <> MouseButtons.Right Then
            If e.RowIndex >= 0 Then
                Dim telNo As String = StrNVL(GridTel.Item(1, e.RowIndex).Value)
                PnlTel.Hide()
                Call GridTel_Fix(telNo)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Replaces only the phone of the slot recorded in TelSetInfo and keeps its code and name. It
    ''' saves that day and journals a 'Plot' with the phone-choice subtype, with the same code and
    ''' name before and after. It then rewrites the selected label and advances the selection as
    ''' PnlMain_Plot would have.
    ''' </summary>
    Private Sub GridTel_Fix(telNo As String)
        '選択された電話番号をプロット

        Dim JCode As String, UserName As String, UserTel As String
        With PersonDisp(TelSetInfo.PD_Idx, TelSetInfo.Day_Idx)
            If TelSetInfo.LinkDiv = "1" Then
                JCode = .Col1_Code(TelSetInfo.Data_Idx)
                UserName = .Col1_Name(TelSetInfo.Data_Idx)
                UserTel = .Col1_Tel(TelSetInfo.Data_Idx)
                .Col1_Tel(TelSetInfo.Data_Idx) = telNo
            Else
                JCode = .Col2_Code(TelSetInfo.Data_Idx)
                UserName = .Col2_Name(TelSetInfo.Data_Idx)
                UserTel = .Col2_Tel(TelSetInfo.Data_Idx)
                .Col2_Tel(TelSetInfo.Data_Idx) = telNo
            End If
        End With

        Save_ChangeRec(TelSetInfo.PD_Idx, TelSetInfo.LinkDiv, TelSetInfo.Day_Idx)
        Call LogWrite("U", "Plot|電話選択", TelSetInfo.LinkDiv, TelSetInfo.CalendarDate, (1 + TelSetInfo.Data_Idx).ToString,
                       JCode, UserName, telNo, JCode, UserName, UserTel)
        ' SelectedLabelIndex still points at the plotted slot, because every slot handler returned
        ' early while the phone list was open.
        LabelTable(SelectedLabelIndex).Text = UserName & Delimiter_Name & telNo
        Dim labelPos As Integer = SelectedLabelIndex
        Select Case SelectedLabelIndex
            Case 0, 1, 2
                SelectedLabelIndex += 1
        End Select
        If SelectedLabelIndex <> labelPos Then
            Call LabelSelect(labelPos, False)
            Call LabelSelect(SelectedLabelIndex, True)
        End If


    End Sub

    Private Sub LblTelClose_Click(sender As Object, e As EventArgs) Handles LblTelClose.Click
        '電話番号一覧を閉じる
        PnlTel.Hide()
    End Sub

    ''' <summary>
    ''' The only waiting condition is a visible PnlTel. retMsg receives the explanation, and
    ''' showMsgFlg also shows it in a box. The slot and plot handlers here call this with showMsgFlg
    ''' True and stop when it returns True.
    ''' </summary>
    Public Function IsInputWaiting(Optional ByRef retMsg As String = "", Optional showMsgFlg As Boolean = False) As Boolean
        '入力中の確認

        '電話番号の選択中は、他の操作を待機させる
        Dim waitFlg As Boolean = False
        retMsg = ""

        If PnlTel.Visible Then
            waitFlg = True
            retMsg = "電話番号の選択中です。選択を完了してください。" & vbCrLf &
                     "選択をキャンセルするには「×」で一覧を閉じてください。"
        End If

        If showMsgFlg AndAlso retMsg <> "" Then
            MessageBox.Show(retMsg, "入力中の確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Return waitFlg

    End Function

#End Region
End Class
