''' <summary>
''' Shows one day's duty journal in up to five side-by-side grids. The first grid lists entries for
''' K61 name records. The others list the people assigned to K06 shifts on the chosen day-duty or
''' night-duty side, each as a name row followed by that day's saved text. Me_Load reads settings,
''' DataIn loads master lists and the month calendar, Frm_InitialConfig lays out the header for the
''' date, and Data_Disp fills the grids; they share module-level arrays, so that order must hold.
''' Right-clicking a text row authenticates a user and opens PersonWorkReportEdit, whose updates
''' come back through NotifyProcess, and a per-date free-text comment sits beside the grids.
''' </summary>
Public Class PersonWorkReport
    Dim HiKg As String
    Dim HiKan As String
    Dim Cnn As ADODB.Connection
    ''' <summary>
    ''' Stays "On" until Me_Load finishes. The radio and scaling handlers test it, so control
    ''' changes made while loading do not trigger a redisplay.
    ''' </summary>
    Dim FLoad_sw As String = "On"
    ''' <summary>
    ''' Display scale as text. It starts as "100" and later holds the combo text such as "90%";
    ''' Disp_NameTel reads it with Val, so the percent sign is ignored.
    ''' </summary>
    Dim r_scale As String = "100"
    ''' <summary>
    ''' Working-area size of the primary screen, captured when the form is created. Me_Load uses the
    ''' height to keep the form from reaching below it.
    ''' </summary>
    Dim Sagyou_heigth As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Dim Sagyou_width As Integer = Screen.PrimaryScreen.WorkingArea.Width
    ''' <summary>
    ''' Per-column settings that DataIn fills from the PersonWorkReport configuration rows.
    ''' GridHead_Disp reads them from index 1 up to rPersonWorkReport_cnt + 1, so they are used as
    ''' one-based arrays.
    ''' </summary>
    Dim DepCol_Num() As Integer
    Dim DepCol_Pos() As Integer
    Dim DepCol_Use() As Integer
    Dim DepCol_Ttl() As String
    Dim DepCol_Val() As String
    Dim DepCol_wid() As Integer
    Dim DepCol_InputYesNo() As Integer
    Dim DepCol_Arrangement() As Integer
    Dim DepGrid_Col As Integer
    Dim DepGrid_Items As Integer
    Dim DepGrid_FontName As String
    Dim DepGrid_FontSize As Decimal
    Dim DepSleepTime As Integer
    Dim DepDspCount As Integer
    Dim r_MeTop As Integer
    Dim r_MeLeft As Integer
    Dim r_GridHeadWidth As Integer
    Dim r_GridMeisaiWidth As Integer
    Dim DrawSw As String = ""
    Dim CellLeft As Integer
    Dim CellRight As Integer
    Dim CellLeftST As Integer
    Dim CellRightEN As Integer
    Dim CellBottom As Integer
    Public R_UserCode As String = ""
    Public UserName As String
    Public UserAuthority As String
    Public R_CommandLine As String = ""
    ''' <summary>
    ''' Defaults to a single empty element, so GetCommandLineOption finds no option until the array
    ''' is replaced with at least three entries.
    ''' </summary>
    Public R_CommandLineArgs() As String = {""}

    Dim rDispJun As String
    Dim wDepart() As DevClassLib.ClassDepart.TYPE_Depart
    Dim wDepart_Cnt As Short
    Dim R_DemoDepart As String

    Public rPersonWorkList() As DevClassLib.ClassConfig.TYPE_Config
    ''' <summary>
    ''' These count fields hold the last valid index, not a row count: -1 means nothing was loaded,
    ''' and loops run from 0 To count.
    ''' </summary>
    Dim rPersonWork_cnt As Short 'RowCount

    Public rPersonWork1day() As DevClassLib.ClassConfig.TYPE_Config
    Dim rPersonWork1day_cnt As Short 'RowCount

    Public rPersonWorkReport() As DevClassLib.ClassConfig.TYPE_Config
    Dim rPersonWorkReport_cnt As Short 'RowCount

    Dim PersonWorkDispConfig As DevClassLib.ClassConfig.TYPE_Config
    Dim MenuBtnConfig As DevClassLib.ClassConfig.TYPE_Config

    Dim R_Name() As DevClassLib.ClassName.TYPE_Name
    Dim R_Name_Cnt As Short

    ''' <summary>
    ''' Code and name of every K06 record in query order. GridMeisai_Disp sizes its per-shift arrays
    ''' from rShiftCode and keeps them aligned with these positions.
    ''' </summary>
    Dim rShiftCode() As String
    Dim rShiftName() As String

    Dim R_Name06() As DevClassLib.ClassName.TYPE_Name
    Dim R_Name06_Cnt As Short

    ''' <summary>
    ''' Subset of K06 codes and names assigned to the grid being built. Name_Set refills it before
    ''' each grid from the second onward.
    ''' </summary>
    Dim R_06ShiftCode() As String
    Dim R_06ShiftName() As String
    Dim R_06ShiftShortName3() As String

    Dim R_Name61() As DevClassLib.ClassName.TYPE_Name
    Dim R_Name61_Cnt As Short

    Dim R_61ShiftCode() As String
    Dim R_61ShiftName() As String
    Dim R_61ShiftShortName3() As String

    ''' <summary>
    ''' Attributes of the entry last written or last picked from the context menu. Disp_NameTel
    ''' joins them into R_ReportTag, and the menu handler splits the tag back into them.
    ''' </summary>
    Dim R_ReportShifteCode As String
    Dim R_ReportShifteName As String
    Dim R_ReportDataKbn As String
    Dim R_ReportUserCode As String
    Dim R_ReportUserName As String
    Dim R_ReportUserTel As String
    Dim R_ReportUserJun As Integer
    Dim R_ReportTag As String = ""

    ''' <summary>
    ''' Restored from the saved form state in Me_Load, defaulting to 120 when missing or zero, and
    ''' written back by Local_Unload.
    ''' </summary>
    Dim R_NameReadFlg As Short

    Dim R_NameNenTuki() As DevClassLib.ClassName.TYPE_Name
    Dim R_NameNenTuki_Cnt As Short
    Dim rHoliday As String

    Dim StartDir As String
    Dim ProcName As String
    Dim newday As Date

    ''' <summary>
    ''' Work record per K06 position for the displayed day, filled by GridMeisai_Disp. Index j
    ''' matches rShiftCode(j), and positions with nobody recorded that day stay empty.
    ''' </summary>
    Dim rPersonWorkJournal() As DevClassLib.ClassPersonWork.Type_PersonWork
    Dim rPersonWorkJournal_Cnt As Short

    Dim rJournalSiftCode() As String
    Dim rJournallinkdivision() As String
    Dim rJournalDate() As String

    ''' <summary>
    ''' Saved report rows placed two per shift, in slot position * 2 + the row's number. The same
    ''' slot index links the record, its shift code, number, text and author in the parallel arrays
    ''' below.
    ''' </summary>
    Dim rPwReport() As DevClassLib.ClassPwReport.Type_PwReport
    Dim rPwReport_Cnt As Short

    Dim rPwReportSiftCode() As String
    Dim rPwReportNumber() As String
    Dim rPwReportDate() As String
    Dim rPwReportTantou() As String

    Dim R_meBackColor As String = ""
    Private R_ManagerPersonFlg As String = ""
    ''' <summary>
    ''' Manager password read from the PersonWorkDisp configuration. InputUserPass accepts it as an
    ''' alternative and then records the user as "#Admin".
    ''' </summary>
    Private R_ManagerPassword As String = ""

    Public IsAdminMode As Boolean = False
    ''' <summary>
    ''' Set by InputUserPass on success, then read by the context-menu handler and by the comment
    ''' save to decide who is writing.
    ''' </summary>
    Dim AuthenticatedUserID As String = ""
    Dim AuthenticatedPassword As String = ""

    Dim INI_IconPath As String

    Dim wDataGridView() As DataGridView
    Dim bmp As Bitmap
    Dim StartFrm As PersonWorkStart
    Dim R_Proc As String = ""
    Dim R_StartDate As Date
    Dim R_ShiftCode As String
    ''' <summary>
    ''' Size factor that Frm_MonitorCheck picks from the screen width. Fonts and widths are
    ''' multiplied by it, so it must be positive before LoadSmall runs and the grids are built.
    ''' </summary>
    Dim rSmallRitu As Decimal

    ''' <summary>
    ''' Grid row index of the last right-click that opened the context menu.
    ''' </summary>
    Private r_ColumnPos As Integer

    ''' <summary>
    ''' A proc of "Start" makes Me_Load replace startDate with today plus the configured offset. An
    ''' empty userCode falls back to the Windows user name, and a /u command-line option can still
    ''' override it during loading.
    ''' </summary>
    Public Sub New(ByVal proc As String, startDate As Date, userCode As String)
        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        R_Proc = proc
        R_StartDate = startDate
        R_UserCode = userCode

        If R_UserCode = "" Then
            R_UserCode = Environment.UserName
        End If
    End Sub

    ''' <summary>
    ''' Load order matters: the configuration and size factor must exist before LoadSmall and the
    ''' layout, and DataIn must fill the master arrays before Frm_InitialConfig and Data_Disp read
    ''' them. Every later step indexes rPersonWorkReport(0), so the PersonWorkReport configuration
    ''' must return at least one row.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        MainProc.cPersonWorkReport = Me
        Dim X As New DevClassLib.ClassCommon

        ' Settings come from DEFAULT_W.ini four folders up. If it cannot be read, the user may
        ' fall back to DEFAULT.ini; declining, or a second failure, ends loading before any data
        ' is read.
        Dim INI_String As String = "..\..\..\..\DEFAULT_W.ini"
        Dim Rtn As String = X.Get_Defalut_Read(INI_String)
        If Rtn <> "OK" Then
            Select Case MessageBox.Show("設定ファイル「" + INI_String + "」がありません。DEFAULT.iniを使用して続行しますか？", "設定読込", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    INI_String = "..\..\..\..\DEFAULT.ini"
                    Rtn = X.Get_Defalut_Read(INI_String)
                    If Rtn <> "OK" Then
                        MessageBox.Show("設定ファイル「" + INI_String + "」がありません。フォルダ構成を確認してください。", "設定読込", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Case Else
                    Exit Sub
            End Select
        End If

        Dim cMCS As New DevClassLib.ClassDepart      '選択された日当直種類の部署情報（部長・副部長）
        Dim cMC As New DevClassLib.ClassConfig

        Cursor.Current = Cursors.WaitCursor
        Me.Visible = False
        Me.MaximizeBox = False

        ' A /u option on the command line takes precedence over the user code passed to the
        ' constructor.
        Dim ArgUsrCode As String = GetCommandLineOption("/u")
        If ArgUsrCode <> "" Then
            R_UserCode = ArgUsrCode
        End If
        If R_UserCode = "" Then
            R_UserCode = Environment.UserName
        End If

        'コンフィグ取得
        rPersonWork_cnt = -1
        ' Each of the three configuration sets is copied row by row. When a query returns "NG",
        ' its count stays -1 and its array is left unassigned.
        cMC.KeyD_Config.M90_configname = "PersonWorkDisp"
        If cMC.ConfigSelect(14, cMC.KeyD_Config) <> "NG" Then
            rPersonWork_cnt = cMC.GetConfig_Cnt()                        ' Countを取得する
            ReDim rPersonWorkList(rPersonWork_cnt)
            For i As Integer = 0 To rPersonWork_cnt
                rPersonWorkList(i) = cMC.Get_Back_Config(i)
            Next i
        End If

        rPersonWork1day_cnt = -1
        cMC.KeyD_Config.M90_configname = "PersonWorkDisp1Day"
        If cMC.ConfigSelect(14, cMC.KeyD_Config) <> "NG" Then
            rPersonWork1day_cnt = cMC.GetConfig_Cnt()                        ' Countを取得する
            ReDim rPersonWork1day(rPersonWork1day_cnt)
            For i As Integer = 0 To rPersonWork1day_cnt
                rPersonWork1day(i) = cMC.Get_Back_Config(i)
            Next i
        End If

        rPersonWorkReport_cnt = -1
        cMC.KeyD_Config.M90_configname = "PersonWorkReport"
        If cMC.ConfigSelect(14, cMC.KeyD_Config) <> "NG" Then
            rPersonWorkReport_cnt = cMC.GetConfig_Cnt()                        ' Countを取得する
            ReDim rPersonWorkReport(rPersonWorkReport_cnt)
            For i As Integer = 0 To rPersonWorkReport_cnt
                rPersonWorkReport(i) = cMC.Get_Back_Config(i)
            Next i
        End If
        ' Uses the custom title from the first PersonWorkReport row, otherwise the fixed default;
        ' the title label mirrors the window caption.
        If Trim(rPersonWorkReport(0).M90_value) <> "" Then
            Me.Text = Trim(rPersonWorkReport(0).M90_value)
        Else
            Me.Text = "日当直日誌　表示"
        End If
        Label_Title.Text = Me.Text

        Dim wFormMoji = ""
        Dim wSinki As String = ""
        Dim wScale As String = ""
        ' All_load restores the saved form state. wScale receives the text Local_Unload stored,
        ' such as "90%|title", and wFormMoji receives the stored flag, caption and shift type.
        X.All_load(Me, TextBox1, "", wScale, wSinki, "", 0, 0, 0, 0, 0, 0, wFormMoji)
        If Trim(wScale) = "" Then
            wScale = "100"
        Else
            ' Val stops at the percent sign, so a saved "90%" yields 90, and r_scale becomes "90%"
            ' again below.
            wScale = Val(DevClassLib.ClassCommon.GetSplitData(0, wScale))
        End If

        Cmb_DispScaling.Visible = False
        Cmb_DispScaling.Items.Clear()
        ' M90_yobi34 lists scale choices separated by "|"; for example "80|90|100" adds "80%",
        ' "90%" and "100%". With fewer than two choices the combo stays hidden and r_scale keeps
        ' its "100" default.
        Dim aryStr() As String = Split(rPersonWorkReport(0).M90_yobi34, "|")
        If aryStr.Length > 1 Then
            For i As Integer = 0 To aryStr.Length - 1
                Cmb_DispScaling.Items.Add(Trim(aryStr(i)) & "%")
            Next
            r_scale = wScale & "%"
            Cmb_DispScaling.Text = r_scale
            Cmb_DispScaling.Visible = True
        End If

        R_NameReadFlg = Val(DevClassLib.ClassCommon.GetSplitData(0, wFormMoji))
        If R_NameReadFlg = 0 Then R_NameReadFlg = 120

        ' The third saved field chooses the radio button: "日直" selects day duty, and anything
        ' else, including nothing saved, selects night duty.
        wSinki = DevClassLib.ClassCommon.GetSplitData(2, wFormMoji)
        Select Case wSinki
            Case "日直"
                Radio_Niityoku.Checked = True
            Case "当直"
                Radio_Totyoku.Checked = True
            Case Else
                Radio_Totyoku.Checked = True
        End Select

        ' A position of -1,-1 places the form just under a newly created PersonWorkStart,
        ' overlapping its bottom 30 pixels.
        If Me.Top = -1 And Me.Left = -1 Then
            MainProc.cPersonWorkStart = New PersonWorkStart
            Me.Top = (MainProc.cPersonWorkStart.Top + MainProc.cPersonWorkStart.Height) - 30
            Me.Left = MainProc.cPersonWorkStart.Left
        End If
        ' When the form is taller than the primary working area and starts below the top, its
        ' height is cut so the bottom lands at the working-area height. For example, height 1100,
        ' top 100 and working height 1040 give 940.
        If Me.Height > Sagyou_heigth Then
            If Me.Top > 0 Then
                Me.Height = Sagyou_heigth - Me.Top
            End If
        End If

        ' The first spare field of DepartInfo row 0 names the facility. The demo facility name
        ' disables Excel output at the end of loading.
        cMC.KeyD_Config.M90_configname = "DepartInfo"
        Dim MhComp = cMC.ConfigSelect(15, cMC.KeyD_Config)
        R_DemoDepart = (cMC.Get_Back_Config(0)).M90_yobi1

        r_MeTop = Me.Top
        r_MeLeft = Me.Left

        ' Sets the form size and rSmallRitu from the current screen width; LoadSmall, right after,
        ' depends on that factor.
        Call Frm_MonitorCheck("On")     'モニタのサイズを広げないとメニューが映らない場合
        Call LoadSmall()

        Call Radio_SetColor()

        ' The icon folder is the document path plus the IconPath setting. A trailing backslash is
        ' added so file names can be appended directly.
        INI_IconPath = DevClassLib.ClassCommon.GetDefault("資料先Path") & X.GetDefault("IconPath")
        If INI_IconPath.EndsWith("\") = False Then INI_IconPath &= "\"

        Call Select_Config_MenuBtn()
        Call Button_Load()

        ' Only when opened as "Start": a numeric M90_yobi38 shifts the start date by that many
        ' days from today, so -1 shows yesterday.
        If R_Proc = "Start" Then
            If IsNumeric(rPersonWorkReport(0).M90_yobi38) Then R_StartDate = Now.Date.AddDays(Val(rPersonWorkReport(0).M90_yobi38))
        End If

        newday = R_StartDate
        Call DataIn()
        Call Frm_InitialConfig()

        ' "First" makes Data_Disp hide all grids before filling them. FLoad_sw turns off only
        ' after this first display, so handlers fired earlier do nothing.
        rDispJun = "First"
        Call Data_Disp()
        FLoad_sw = "Off"

        Me.Visible = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        If R_DemoDepart = "架空の施設" Then
            MsgBox("試用版は【Excel出力】ボタンは使用できません。")
            Btn_Excel.Enabled = False
        Else
            Btn_Excel.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Snaps the form back to a screen's top or left edge when it was dragged past an edge lying at
    ''' or before the primary origin. On the primary screen a left of -20 becomes 0; on a screen at
    ''' X=-1920 a left of -1950 becomes -1920. The stored position is then refreshed.
    ''' </summary>
    Private Sub Me_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Cursor.Current = Cursors.WaitCursor
        Dim scr As Screen = Screen.FromControl(Me)
        If scr.Bounds.Y >= Me.Top And scr.Bounds.Y <= 0 Then Me.Top = scr.Bounds.Y
        If scr.Bounds.X >= Me.Left And scr.Bounds.X <= 0 Then Me.Left = scr.Bounds.X

        r_MeTop = Me.Top
        r_MeLeft = Me.Left
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lays out the header row from left to right and colours the date label. It must run after
    ''' DataIn, because the holiday and emergency markers come from the K07 month record loaded
    ''' there.
    ''' </summary>
    Private Sub Frm_InitialConfig()

        Label_Title.Top = 5
        Label_Title.Left = 5

        Cmb_DispScaling.Top = Label_Title.Top + 4
        Cmb_DispScaling.Left = Label_Title.Left + Label_Title.Width + 20

        Radio_Niityoku.Top = Cmb_DispScaling.Top
        Radio_Niityoku.Left = Cmb_DispScaling.Left + Cmb_DispScaling.Width + 20

        Radio_Totyoku.Top = Cmb_DispScaling.Top
        Radio_Totyoku.Left = Radio_Niityoku.Left + Radio_Niityoku.Width + 5
        'Next/Pre位置と日付
        newday = R_StartDate

        Dim MeDay As Integer = newday.Day

        rHoliday = "Off"
        Lbl_Holiday.Visible = False
        Lbl_Rescue.Visible = False

        ' The day's entry in the month record is split on "|". A non-empty part 0 marks a holiday,
        ' and part 1 or part 2 equal to PersonWorkDisp M90_yobi23 shows the M90_yobi24 text in the
        ' rescue label. With fewer than three parts neither marker is set.
        Dim aryStr() As String = Split(R_NameNenTuki(0).yobiTbl(MeDay), "|")
        If aryStr.Length >= 3 Then
            '祭日
            If aryStr(0) <> "" Then
                Lbl_Holiday.Visible = True
                Label_Hizuke.BackColor = Color.Red
                Label_Hizuke.ForeColor = Color.White
                Lbl_Holiday.ForeColor = Color.Red
                Lbl_Rescue.ForeColor = Color.Red
                rHoliday = "On"
            End If
            '二次救
            If aryStr(1) = rPersonWorkList(0).M90_yobi23 Or aryStr(2) = rPersonWorkList(0).M90_yobi23 Then
                Lbl_Rescue.Text = rPersonWorkList(0).M90_yobi24
                Lbl_Rescue.Visible = True
            End If
        End If
        Label_Hizuke.Text = newday.ToString("M月d日(ddd)")
        ToolTipBtn.SetToolTip(Label_Hizuke, newday.ToString("yyyy/MM/dd"))
        Label_Hizuke.Visible = True
        Label_Hizuke.Top = 5
        ' Roughly centres the date label: with form width 1200 and label width 150, the left edge
        ' is 600 - 100 = 500.
        Label_Hizuke.Left = Me.Width / 2 - Label_Hizuke.Width / 1.5

        ' Sundays are red and Saturdays blue. A holiday also turns Saturdays and weekdays red, so
        ' the holiday colours set above are reapplied where those branches would overwrite them.
        Select Case newday.DayOfWeek
            Case DayOfWeek.Sunday
                Label_Hizuke.BackColor = Color.Red
                Label_Hizuke.ForeColor = Color.White
                Lbl_Holiday.ForeColor = Color.Red
                Lbl_Rescue.ForeColor = Color.Red
            Case DayOfWeek.Saturday
                Label_Hizuke.BackColor = Color.Blue
                Label_Hizuke.ForeColor = Color.White
                Lbl_Holiday.ForeColor = Color.Blue
                Lbl_Rescue.ForeColor = Color.Blue
                If rHoliday = "On" Then
                    Lbl_Holiday.Visible = True
                    Label_Hizuke.BackColor = Color.Red
                    Label_Hizuke.ForeColor = Color.White
                    Lbl_Holiday.ForeColor = Color.Red
                    Lbl_Rescue.ForeColor = Color.Red
                End If
            Case Else
                Label_Hizuke.BackColor = Color.White
                Label_Hizuke.ForeColor = Color.Black
                Lbl_Holiday.ForeColor = Color.Black
                Lbl_Rescue.ForeColor = Color.Black
                If rHoliday = "On" Then
                    Lbl_Holiday.Visible = True
                    Label_Hizuke.BackColor = Color.Red
                    Label_Hizuke.ForeColor = Color.White
                    Lbl_Holiday.ForeColor = Color.Red
                    Lbl_Rescue.ForeColor = Color.Red
                End If
        End Select

        ' Prev and Next sit 5 pixels on either side of the date label, and the holiday and rescue
        ' labels sit 20 pixels beyond them, so the date label must be positioned first.
        BtnPrev.Top = Label_Hizuke.Top + 1
        BtnPrev.Left = Label_Hizuke.Left - BtnPrev.Width - 5

        BtnNext.Top = Label_Hizuke.Top + 1
        BtnNext.Left = Label_Hizuke.Left + Label_Hizuke.Width + 5

        Lbl_Rescue.Top = Label_Hizuke.Top
        Lbl_Rescue.Left = BtnNext.Left + BtnNext.Width + 20

        Lbl_Holiday.Top = Label_Hizuke.Top
        Lbl_Holiday.Left = BtnPrev.Left - Lbl_Holiday.Width - 20
        Lbl_Holiday.BringToFront()

        Btn_Help.Top = 6
        Btn_Help.Left = Me.Width - Btn_Help.Width - 20
        Btn_Excel.Top = Btn_Help.Top
        Btn_Excel.Left = Me.Width - Btn_Excel.Width - 35


        Btn_Excel.TabIndex = 1
        Btn_Help.TabIndex = 2
        Cmb_DispScaling.TabIndex = 3
        Radio_Niityoku.TabIndex = 4
        Radio_Totyoku.TabIndex = 5
        BtnPrev.TabIndex = 6
        BtnNext.TabIndex = 7

        '院長コメントに関する部分          　　　　　　　　　                                                     M90_yobi20     M90_yobi21     M90_yobi25
        '1・上段
        If rPersonWorkReport(0).M90_yobi20.Trim = "" Then rPersonWorkReport(0).M90_yobi20 = "Gold"
        ' Defaults are written back into the in-memory configuration row: unless configured, the
        ' comment label is Gold and 200 pixels high.
        If Val(rPersonWorkReport(0).M90_yobi21) = 0 Then rPersonWorkReport(0).M90_yobi21 = "200"
        LblComment.Top = Btn_Excel.Top
        LblComment.Left = (Btn_Excel.Left - LblComment.Width) - 21
        LblComment.Height = Val(rPersonWorkReport(0).M90_yobi21)
        LblComment.Text = ""
        LblComment.BackColor = Color.FromName(rPersonWorkReport(0).M90_yobi20)
        PnlComment.Hide()
        TxtComment.TabIndex = 11
        BtnCommentOK.TabIndex = 12
        '2・病院長欄
        If rPersonWorkReport(0).M90_yobi25.Trim = "" Then rPersonWorkReport(0).M90_yobi25 = "Cyan"
        ' ColorTranslator.FromHtml accepts both "#RRGGBB" values and named colours, so the default
        ' "Cyan" works like a hex value.
        TxtComment.BackColor = System.Drawing.ColorTranslator.FromHtml(rPersonWorkReport(0).M90_yobi25)
    End Sub
    ''' <summary>
    ''' Rebuilds every visible grid for newday. The first grid always shows the K61 entries under a
    ''' fixed heading; grids 2 to 5 appear only while M90_yobi11 is at least their number. Each
    ''' extra grid first calls Name_Set, so R_06ShiftCode holds that grid's shifts for the selected
    ''' side, and is then placed 5 pixels right of the previous grid.
    ''' </summary>
    Private Sub Data_Disp()
        Dim Wk_Radio As String
        Dim RtCd As Boolean = True           ' True:On , False:Off
        ' Refreshes the comment label for the current date and hides any open comment editor.
        Call Comment_Read()
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.Label_Title.Visible = True
        Me.Lbl_Nikkin.Visible = False
        Me.Lbl_Totyoku.Visible = False
        Me.Btn_Excel.Visible = True
        Me.Btn_Help.Visible = False
        If rDispJun = "First" Then
            Me.DataGridView1.Visible = False
            Me.DataGridView2.Visible = False
            Me.DataGridView3.Visible = False
            Me.DataGridView4.Visible = False
            Me.DataGridView5.Visible = False
        End If
        Wk_Radio = "1"

        ' The "院長" direction selects the fixed header and the K61-based detail rows. The division
        ' 1 is still used as the link division when saved reports are queried.
        Call Nissi_Disp(DataGridView1, 1, 1, "院長")
        DataGridView1.Top = Btn_Excel.Height + 15
        DataGridView1.Left = 5
        ' The grids fill the form height below the button row, leaving 50 pixels at the bottom.
        DataGridView1.Height = Me.Height - DataGridView1.Top - 50
        DataGridView1.Visible = True

        ' The radio selection maps to data division "1" for day duty and "2" for night duty. That
        ' value picks the header colour and title, and it is the link division used in the work
        ' and report queries.
        If Val(rPersonWorkReport(0).M90_yobi11) >= 2 Then
            If Radio_Niityoku.Checked = RtCd Then                                                                'Checked
                Wk_Radio = "1" : Call Name_Set("日直", "2")
            Else
                Wk_Radio = "2" : Call Name_Set("当直", "2")
            End If
            Call Nissi_Disp(DataGridView2, Wk_Radio, 2)
            DataGridView2.Top = DataGridView1.Top
            DataGridView2.Left = DataGridView1.Left + DataGridView1.Width + 5
            DataGridView2.Height = DataGridView1.Height
            DataGridView2.Visible = True
        End If

        If Val(rPersonWorkReport(0).M90_yobi11) >= 3 Then
            If Radio_Niityoku.Checked = RtCd Then                                                                'Checked
                Wk_Radio = "1" : Call Name_Set("日直", "3")
            Else
                Wk_Radio = "2" : Call Name_Set("当直", "3")
            End If
            Call Nissi_Disp(DataGridView3, Wk_Radio, 3)
            DataGridView3.Top = DataGridView1.Top
            DataGridView3.Left = DataGridView2.Left + DataGridView2.Width + 5
            DataGridView3.Height = DataGridView1.Height
            DataGridView3.Visible = True

        End If

        If Val(rPersonWorkReport(0).M90_yobi11) >= 4 Then
            If Radio_Niityoku.Checked = RtCd Then                                                                'Checked
                Wk_Radio = "1" : Call Name_Set("日直", "4")
            Else
                Wk_Radio = "2" : Call Name_Set("当直", "4")
            End If
            Call Nissi_Disp(DataGridView4, Wk_Radio, 4)
            DataGridView4.Top = DataGridView1.Top
            DataGridView4.Left = DataGridView3.Left + DataGridView3.Width + 5
            DataGridView4.Height = DataGridView1.Height
            DataGridView4.Visible = True

        End If

        If Val(rPersonWorkReport(0).M90_yobi11) >= 5 Then
            If Radio_Niityoku.Checked = RtCd Then                                                                'Checked
                Wk_Radio = "1" : Call Name_Set("日直", "5")
            Else
                Wk_Radio = "2" : Call Name_Set("当直", "5")
            End If
            Call Nissi_Disp(DataGridView5, Wk_Radio, 5)
            DataGridView5.Top = DataGridView1.Top
            DataGridView5.Left = DataGridView4.Left + DataGridView4.Width + 5
            DataGridView5.Height = DataGridView1.Height
            DataGridView5.Visible = True

        End If

        ' The comment editor is laid over the comment label's column, starting at the grid top,
        ' with its save panel to the right. Its text is cleared on every redisplay.
        TxtComment.Top = DataGridView1.Top
        TxtComment.Left = LblComment.Left
        TxtComment.Height = LblComment.Height
        TxtComment.Text = ""
        TxtComment.ImeMode = Windows.Forms.ImeMode.[On]

        PnlComment.Top = TxtComment.Top
        PnlComment.Left = TxtComment.Right

        LblCommentBack.Top = DataGridView1.Top
        LblCommentBack.Left = LblComment.Left
        LblCommentBack.Height = LblComment.Height
        LblCommentBack.Text = ""
    End Sub
    ''' <summary>
    ''' Collects into R_06ShiftCode and R_06ShiftName every K06 record whose M09_startdate (day
    ''' duty) or M09_enddate (night duty), split on "|", has Para_GridKbn as its third part; "x|y|3"
    ''' belongs to grid 3. Each chosen field needs at least three parts, or indexing part 2 throws.
    ''' Returns "Ok" when any record matched, otherwise "".
    ''' </summary>
    Private Function Name_Set(ByVal Para_ShortName As String, ByVal Para_GridKbn As String) As String
        Dim wk As String = ""
        Dim ArryCnt As Integer = 0
        For i As Short = 0 To R_Name_Cnt
            Dim Tmp_Name() As String
            If Para_ShortName = "日直" Then
                Tmp_Name = Split(R_Name(i).M09_startdate, "|")
            Else
                Tmp_Name = Split(R_Name(i).M09_enddate, "|")
            End If
            If Para_GridKbn = Tmp_Name(2) Then
                ' ReDim Preserve grows the arrays one match at a time from index 0, so after the
                ' loop their upper bound is the last match.
                ReDim Preserve R_06ShiftCode(ArryCnt)
                ReDim Preserve R_06ShiftName(ArryCnt)
                R_06ShiftCode(ArryCnt) = R_Name(i).M09_namecode
                R_06ShiftName(ArryCnt) = R_Name(i).M09_namename
                ArryCnt += 1
                wk = "Ok"
            End If
        Next
        Return wk
    End Function
    ''' <summary>
    ''' Builds one grid: headers first, then the row pairs from either the K61 list ("院長") or the
    ''' K06 work records, then row heights are fitted to the wrapped text.
    ''' </summary>
    Private Sub Nissi_Disp(ByVal NiisGridView As DataGridView, ByVal Para_DataKbn As String, Optional Para_DtPos As Integer = 2, Optional ByVal Para_Direct As String = "")
        Call GridHead_Disp(NiisGridView, Para_DataKbn, Para_Direct)
        If Para_Direct = "院長" Then
            Call GridMeisai_DirectDisp(NiisGridView, Para_DataKbn, Para_DtPos)
        Else
            Call GridMeisai_Disp(NiisGridView, Para_DataKbn, Para_DtPos)
        End If
        NiisGridView.AutoResizeRows()
        NiisGridView.Visible = True
    End Sub
    ''' <summary>
    ''' Resets columns and rows, then creates one column per configuration row plus a hidden last
    ''' column where Disp_NameTel stores each entry's tag. Column widths, titles and alignment come
    ''' from the one-based DepCol arrays, with widths scaled by rSmallRitu.
    ''' </summary>
    Private Sub GridHead_Disp(ByVal HeadGridView As DataGridView, ByVal Para_DataKbn As String, ByVal Para_Direct As String)

        HeadGridView.AllowUserToDeleteRows = False
        HeadGridView.Columns.Clear()
        HeadGridView.Rows.Clear()
        'スタイル情報
        HeadGridView.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        HeadGridView.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        HeadGridView.ColumnHeadersHeight = 40
        HeadGridView.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        HeadGridView.RowHeadersVisible = False
        HeadGridView.EnableHeadersVisualStyles = False

        Dim InfTitle As String = ""
        ' For the "院長" grid the division is blanked, so the Else branch applies its own colour and
        ' fixed title.
        If Para_Direct = "院長" Then Para_DataKbn = ""
        Select Case Para_DataKbn
            Case "1"
                HeadGridView.ColumnHeadersDefaultCellStyle.BackColor = Color.FromName(rPersonWorkReport(0).M90_yobi23)
                InfTitle = rPersonWorkReport(0).M90_yobi13
            Case "2"
                HeadGridView.ColumnHeadersDefaultCellStyle.BackColor = Color.FromName(rPersonWorkReport(0).M90_yobi24)
                InfTitle = rPersonWorkReport(0).M90_yobi14
            Case Else
                HeadGridView.ColumnHeadersDefaultCellStyle.BackColor = Color.FromName(rPersonWorkReport(0).M90_yobi22)
                InfTitle = "病院長・副院長・その他　日誌"
        End Select

        Dim x_Width As Integer = 0
        HeadGridView.ColumnCount = rPersonWorkReport_cnt + 1
        HeadGridView.Columns(HeadGridView.ColumnCount - 1).Visible = False

        ' Width example: two used columns of 300 with rSmallRitu 0.8 give 240 each, so x_Width is
        ' 480 and the grid width 502.
        For y As Integer = 1 To rPersonWorkReport_cnt + 1
            If DepCol_Use(y) = 1 Then

                HeadGridView.Columns(y - 1).Width = DepCol_wid(y) * rSmallRitu
                If Para_Direct = "院長" Then
                    HeadGridView.Columns(y - 1).HeaderText = InfTitle
                Else
                    HeadGridView.Columns(y - 1).HeaderText = InfTitle & "　" & DepCol_Ttl(y)
                End If
                HeadGridView.Columns(y - 1).DefaultCellStyle.Alignment = DepCol_Arrangement(y)
                x_Width = x_Width + DepCol_wid(y) * rSmallRitu
            End If
        Next

        ' Provisional row count, 100 when unset. The detail routines write rows 0 to 2k+1 before
        ' trimming to k*2, so this must be at least twice the number of entries shown.
        If Trim(rPersonWorkReport(0).M90_yobi36) = "" Then rPersonWorkReport(0).M90_yobi36 = 100
        HeadGridView.RowCount = Val(rPersonWorkReport(0).M90_yobi36)

        ' The grid font comes from M90_yobi30/31 scaled by rSmallRitu; the report-text rows
        ' override it later in Disp_NameTel.
        Dim InfFName As String = rPersonWorkReport(0).M90_yobi30
        Dim InfFSize As Decimal = rPersonWorkReport(0).M90_yobi31
        HeadGridView.Font = New Font(InfFName, InfFSize * rSmallRitu)

        HeadGridView.AllowUserToDeleteRows = False
        HeadGridView.AllowUserToAddRows = False
        HeadGridView.AllowUserToResizeRows = True
        HeadGridView.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        HeadGridView.AllowUserToResizeColumns = False
        HeadGridView.ReadOnly = False

        HeadGridView.Width = x_Width + 17 + 5

        HeadGridView.MultiSelect = False
        '初期セル選択解除
        If HeadGridView.CurrentCell IsNot Nothing Then HeadGridView.CurrentCell.Selected = False

        'ソート禁止
        For Each C As DataGridViewColumn In HeadGridView.Columns
            C.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        HeadGridView.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised
        HeadGridView.Visible = True
    End Sub
    ''' <summary>
    ''' Lists every K61 record whose M09_linkdivision2 has at least two "|" parts, giving
    ''' code|name|tel for the row. Colours come from M09_shortname3: back colour, then an optional
    ''' fore colour that defaults to Black. Saved reports for newday and Para_DataKbn are first
    ''' placed into the slot arrays by their position in R_61ShiftCode.
    ''' </summary>
    Private Sub GridMeisai_DirectDisp(ByVal MeisaiGridView As DataGridView, ByVal Para_DataKbn As String, Optional ByVal Para_GridView As Integer = 1)
        Dim clsPW As DevClassLib.ClassPersonWork
        clsPW = New DevClassLib.ClassPersonWork
        Dim ClsPwReport As DevClassLib.ClassPwReport
        ClsPwReport = New DevClassLib.ClassPwReport

        Dim wYear As Integer = newday.Year
        Dim wMonth As Integer = newday.Month
        Dim wDay As Integer = newday.Day

        Erase rPwReport
        Erase rPwReportSiftCode
        Erase rPwReportNumber
        Erase rPwReportDate
        Erase rPwReportTantou

        ' Two slots per K61 entry plus one. With three entries (R_Name61_Cnt 2) the arrays run
        ' 0..6, and an entry at position 1 with number 1 lands in slot 3.
        ReDim rPwReport((R_Name61_Cnt + 1) * 2)
        ReDim rPwReportSiftCode((R_Name61_Cnt + 1) * 2)
        ReDim rPwReportNumber((R_Name61_Cnt + 1) * 2)
        ReDim rPwReportDate((R_Name61_Cnt + 1) * 2)
        ReDim rPwReportTantou((R_Name61_Cnt + 1) * 2)


        ClsPwReport.KeyD_Report.M02_StartDate = newday.ToString("yyyy/MM/dd")
        ClsPwReport.KeyD_Report.M02_LinkDivision = Para_DataKbn

        If ClsPwReport.ReportGetRows(11) = "OK" Then
            rPwReport_Cnt = ClsPwReport.GetRecordCount()

            For i As Integer = 0 To rPwReport_Cnt - 1
                Dim YobiNum As Integer = ClsPwReport.Back_Report(i).M02_Number
                Dim wWork As String = ClsPwReport.Back_Report(i).M02_ShiftCode

                ' Reports whose shift code is not a K61 code are dropped.
                Dim I_pos As Integer = System.Array.IndexOf(R_61ShiftCode, wWork)
                If I_pos <> -1 Then
                    rPwReport((I_pos * 2) + YobiNum) = ClsPwReport.Back_Report(i)
                    rPwReportSiftCode((I_pos * 2) + YobiNum) = wWork
                    rPwReportNumber((I_pos * 2) + YobiNum) = YobiNum
                    rPwReportDate((I_pos * 2) + YobiNum) = ClsPwReport.Back_Report(i).M02_DayReport
                    rPwReportTantou((I_pos * 2) + YobiNum) = ClsPwReport.Back_Report(i).M02_Yobi(1) & "|" & ClsPwReport.Back_Report(i).M02_Yobi(2)
                End If
            Next
        End If

        Dim k As Integer = 0
        For i As Integer = 0 To R_Name61_Cnt
            Dim Tmp_Name() As String
            Tmp_Name = Split(R_Name61(i).M09_shortname3, "|")

            Dim Tmp_LinkDivision() As String
            Tmp_LinkDivision = Split(R_Name61(i).M09_linkdivision2, "|")

            If Tmp_LinkDivision.Length >= 2 Then
                ' Passes the first slot that holds this code, or -1 when no report was saved, in
                ' which case Disp_NameTel shows no text for the entry.
                Dim II_pos As Integer = System.Array.IndexOf(rPwReportSiftCode, R_Name61(i).M09_namecode)

                R_ReportDataKbn = Para_DataKbn
                Call Disp_NameTel(MeisaiGridView, Tmp_Name(0), If(Tmp_Name.Length >= 2, Tmp_Name(1), "Black"), Trim(R_61ShiftCode(i)), Trim(R_61ShiftName(i)), Tmp_LinkDivision(0), Tmp_LinkDivision(1), If(Tmp_LinkDivision.Length >= 3, Tmp_LinkDivision(2), ""), k, II_pos, 1)
                k += 1
            End If
        Next
        ' Trims the provisional rows to exactly two per listed entry.
        MeisaiGridView.RowCount = k * 2
        MeisaiGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
    End Sub
    ''' <summary>
    ''' Builds a shift grid in three passes. First, the month's work records are matched to K06
    ''' positions using today's entry. Second, saved reports are placed two slots per position.
    ''' Third, each position whose shift belongs to this grid (R_06ShiftCode from Name_Set) emits
    ''' one or two entries.
    ''' </summary>
    Private Sub GridMeisai_Disp(ByVal MeisaiGridView As DataGridView, ByVal Para_DataKbn As String, Optional ByVal Para_GridView As Integer = 1)
        Dim clsPW As DevClassLib.ClassPersonWork
        clsPW = New DevClassLib.ClassPersonWork

        Dim ClsPwReport As DevClassLib.ClassPwReport
        ClsPwReport = New DevClassLib.ClassPwReport

        Dim wYear As Integer = newday.Year
        Dim wMonth As Integer = newday.Month
        Dim wDay As Integer = newday.Day
        '使用データが存在する人員マスタの検索   日誌記入者
        Erase rPersonWorkJournal
        Erase rJournalSiftCode
        Erase rJournallinkdivision
        Erase rJournalDate
        rPersonWorkJournal_Cnt = 0

        ' Work records are selected by month and link division. The day's value is taken from
        ' M01_workday(day - 1), so the 5th reads index 4.
        clsPW.KeyD_PersonWork.M01_startdate = newday.ToString("yyyy/MM")
        clsPW.KeyD_PersonWork.M01_linkdivision = Para_DataKbn

        If clsPW.PersonWorkGetRows(12) = "OK" Then                                        '使用データが存在する人員マスタの検索
            rPersonWorkJournal_Cnt = clsPW.GetRecordCount()
            ReDim rPersonWorkJournal(rShiftCode.Length - 1)
            ReDim rJournalSiftCode(rShiftCode.Length - 1)
            ReDim rJournallinkdivision(rShiftCode.Length - 1)
            ReDim rJournalDate(rShiftCode.Length - 1)
            For i As Integer = 0 To rPersonWorkJournal_Cnt - 1
                For j As Integer = 0 To rShiftCode.Length - 1

                    If rShiftCode(j) = clsPW.Back_PersonWork(i).M01_shiftCode Then

                        Dim aryStr() As String
                        ' The day value is "code|name|tel" for the first person, optionally
                        ' followed by a second trio. Fewer than three parts, or an empty first
                        ' part, means nobody is recorded, and the record is skipped. Exit For
                        ' leaves only the position search, so the next record is still examined.
                        aryStr = Split(clsPW.Back_PersonWork(i).M01_workday(wDay - 1), "|")
                        If aryStr.Length < 3 Then Exit For
                        If Trim(aryStr(0)) = "" Then Exit For

                        rPersonWorkJournal(j) = clsPW.Back_PersonWork(i)
                        rJournalSiftCode(j) = clsPW.Back_PersonWork(i).M01_shiftCode
                        rJournallinkdivision(j) = clsPW.Back_PersonWork(i).M01_linkdivision
                        rJournalDate(j) = clsPW.Back_PersonWork(i).M01_workday(wDay - 1)
                        Exit For
                    End If
                Next
            Next
        End If

        Erase rPwReport
        Erase rPwReportSiftCode
        Erase rPwReportNumber
        Erase rPwReportDate
        Erase rPwReportTantou

        ' Two slots per K06 position plus one. A report with number n for the shift at position j
        ' goes to slot j*2+n, so position 4 with number 2 goes to slot 10.
        ReDim rPwReport(rShiftCode.Length * 2)
        ReDim rPwReportSiftCode(rShiftCode.Length * 2)
        ReDim rPwReportNumber(rShiftCode.Length * 2)
        ReDim rPwReportDate(rShiftCode.Length * 2)
        ReDim rPwReportTantou(rShiftCode.Length * 2)


        ClsPwReport.KeyD_Report.M02_StartDate = newday.ToString("yyyy/MM/dd")
        ClsPwReport.KeyD_Report.M02_LinkDivision = Para_DataKbn
        If ClsPwReport.ReportGetRows(11) = "OK" Then
            rPwReport_Cnt = ClsPwReport.GetRecordCount()

            For i As Integer = 0 To rPwReport_Cnt - 1
                Dim YobiNum As Integer = ClsPwReport.Back_Report(i).M02_Number
                Dim wWork As String = ClsPwReport.Back_Report(i).M02_ShiftCode

                ' Reports are matched only against shifts that have a recorded person today, so
                ' reports for unstaffed shifts are not shown.
                Dim I_pos As Integer = System.Array.IndexOf(rJournalSiftCode, wWork)
                If I_pos <> -1 Then
                    rPwReport((I_pos * 2) + YobiNum) = ClsPwReport.Back_Report(i)
                    rPwReportSiftCode((I_pos * 2) + YobiNum) = wWork
                    rPwReportNumber((I_pos * 2) + YobiNum) = YobiNum
                    rPwReportDate((I_pos * 2) + YobiNum) = ClsPwReport.Back_Report(i).M02_DayReport
                    rPwReportTantou((I_pos * 2) + YobiNum) = ClsPwReport.Back_Report(i).M02_Yobi(1) & "|" & ClsPwReport.Back_Report(i).M02_Yobi(2)
                End If
            Next
        End If

        Dim k As Integer = 0
        For i As Integer = 0 To rShiftCode.Length - 1

            Dim WorkPos06 As Integer
            ' When the work query failed, the journal arrays are unassigned and no entries are
            ' produced, leaving an empty grid.
            If rJournalSiftCode Is Nothing Then
                WorkPos06 = -1
            Else
                WorkPos06 = System.Array.IndexOf(R_06ShiftCode, rJournalSiftCode(i))
            End If
            If WorkPos06 = -1 Then
            Else
                Dim WorkPos06i As Integer = System.Array.IndexOf(rShiftCode, rJournalSiftCode(i))
                Dim Tmp_Name() As String
                Tmp_Name = Split(R_Name(WorkPos06i).M09_shortname3, "|")

                Dim Tmp_LinkDivision() As String
                Tmp_LinkDivision = Split(rJournalDate(i), "|")

                If Tmp_LinkDivision.Length >= 3 Then
                    ' IndexOf returns the lowest slot carrying this shift. If that slot holds
                    ' number 2, there is no number-1 report, so the index steps back one. The
                    ' first person then points at the empty number-1 slot, and the second person,
                    ' given II_pos + 1, points at the number-2 slot.
                    Dim II_pos As Integer = System.Array.IndexOf(rPwReportSiftCode, rJournalSiftCode(i))
                    If II_pos <> -1 Then
                        If rPwReportNumber(II_pos) = 2 Then II_pos -= 1
                    End If
                    R_ReportDataKbn = Para_DataKbn
                    ' The first person is shown only when a name (part 1) is present. The second
                    ' needs all six parts and a name in part 4, and is tagged with order 2.
                    If Trim(Tmp_LinkDivision(1)) <> "" Then
                        Call Disp_NameTel(MeisaiGridView, Tmp_Name(0), If(Tmp_Name.Length >= 2, Tmp_Name(1), "Black"), Trim(R_06ShiftCode(WorkPos06)), Trim(R_06ShiftName(WorkPos06)), Tmp_LinkDivision(0), Tmp_LinkDivision(1), Tmp_LinkDivision(2), k, II_pos, 1)
                        k += 1
                    End If
                    If Tmp_LinkDivision.Length >= 6 AndAlso Trim(Tmp_LinkDivision(4)) <> "" Then
                        Call Disp_NameTel(MeisaiGridView, Tmp_Name(0), If(Tmp_Name.Length >= 2, Tmp_Name(1), "Black"), Trim(R_06ShiftCode(WorkPos06)), Trim(R_06ShiftName(WorkPos06)), Tmp_LinkDivision(3), Tmp_LinkDivision(4), Tmp_LinkDivision(5), k, II_pos + 1, 2)
                        k += 1
                    End If
                End If
            End If
        Next
        MeisaiGridView.RowCount = k * 2
        MeisaiGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        clsPW = Nothing
    End Sub
    ''' <summary>
    ''' Fills one entry as a row pair. Row pX*2 holds "code name", padding, the person's name and
    ''' telephone, coloured per shift, with the entry's tag in the hidden last column. Row pX*2+1
    ''' holds the saved report text and its author line when pPwDataPos is not -1.
    ''' </summary>
    Private Sub Disp_NameTel(ByVal pMeisaiGridView As DataGridView, ByVal pBackColor As String, ByVal pForeColor As String,
                             ByVal pShiftCode As String, ByVal pShiftName As String,
                             ByVal pCode As String, ByVal pName As String, ByVal pTel As String,
                             ByVal pX As Integer, ByVal pPwDataPos As String,
                             ByVal pUserJun As Integer)
        Dim str1 As String
        Dim ByteLen As Integer
        Dim Fld_4_1 As String
        Dim str_WorkForce As Integer
        Dim RItu As Double
        Dim str2 As String
        Dim wLn As Integer

        ' Names are padded with full-width spaces to line up the telephone: up to 3 characters get
        ' 3 spaces, 4 characters get 2, and longer names get 1. A 2-character name therefore gets
        ' 3.
        wLn = pName.Length
        If wLn <= 3 Then
            str2 = (pName & "　　　") + pTel.Trim
        ElseIf wLn = 4 Then
            str2 = (pName & "　　") + pTel.Trim
        Else
            str2 = (pName & "　") + pTel.Trim
        End If
        pMeisaiGridView((0), (pX * 2)).Style.BackColor = Color.FromName(pBackColor)
        pMeisaiGridView((0), (pX * 2)).Style.ForeColor = Color.FromName(pForeColor)

        Fld_4_1 = pShiftCode.Trim & " " & pShiftName
        pMeisaiGridView((0), (pX * 2)).Value = Fld_4_1
        ' Code page 932 counts full-width characters as two bytes, and Space pads "code name" to
        ' 26 bytes. "A1 " plus two full-width characters is 7 bytes, giving 19 spaces. A label
        ' longer than 26 bytes gives Space a negative count, which throws.
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
        ByteLen = enc.GetByteCount(Fld_4_1)
        enc = Nothing

        pMeisaiGridView((0), (pX * 2)).Value = pMeisaiGridView((0), (pX * 2)).Value & Space(26 - ByteLen) & str2
        If pPwDataPos <> -1 Then
            pMeisaiGridView((0), (pX * 2) + 1).Value = rPwReportDate(pPwDataPos)
            ' The author field is "name|second part". When the name is set, a new line indented by
            ' M90_yobi32 full-width spaces shows the first 7 characters of the name, two spaces
            ' and the second part.
            Dim aryStr() As String = Split(rPwReportTantou(pPwDataPos), "|")
            If aryStr.Length >= 2 Then
                If aryStr(0) <> "" Then
                    Dim w_space As String = New String("　", Val(rPersonWorkReport(0).M90_yobi32))
                    pMeisaiGridView((0), (pX * 2) + 1).Value = pMeisaiGridView((0), (pX * 2) + 1).Value & vbCrLf & w_space & Mid(aryStr(0), 1, 7) & "  " & aryStr(1)
                End If
            End If
        End If

        str_WorkForce = Val(rPersonWorkReport(0).M90_yobi5)
        ' The text-row font size is DepGrid_FontSize * rSmallRitu * scale / 100, for example 12 *
        ' 0.8 * 90 / 100 = 8.64. The style comes from M90_yobi5 cast to FontStyle.
        RItu = (rSmallRitu * Val(r_scale)) / 100

        pMeisaiGridView.Rows(pX * 2 + 1).DefaultCellStyle.Font = New Font(DepGrid_FontName, CSng(DepGrid_FontSize * RItu), CType(str_WorkForce, FontStyle))
        R_ReportShifteCode = pShiftCode
        R_ReportShifteName = pShiftName
        R_ReportUserCode = pCode
        R_ReportUserName = pName
        R_ReportUserTel = pTel
        R_ReportUserJun = pUserJun
        ' The tag is seven "|" fields: shift code, shift name, data division, user code, user
        ' name, telephone and order. The context-menu handler splits on "|" and expects exactly
        ' this order, so no field may contain that character.
        R_ReportTag = String.Join("|", R_ReportShifteCode, R_ReportShifteName, R_ReportDataKbn, R_ReportUserCode, R_ReportUserName, R_ReportUserTel, R_ReportUserJun)
        pMeisaiGridView((pMeisaiGridView.ColumnCount - 1), (pX * 2)).Value = R_ReportTag

    End Sub
    ''' <summary>
    ''' Reloads the master data for newday: the K06 and K61 shift lists, the K07 calendar record for
    ''' the month, the departments, the PersonWorkReport column settings and the manager password. A
    ''' failed name query leaves the previous arrays in place.
    ''' </summary>
    Private Sub DataIn()
        Dim AryN As Integer
        Dim ArryCnt As Integer
        Dim clsDevice As New DevClassLib.ClassDevArrange
        Dim clsMD As New DevClassLib.ClassDepart
        Dim clsMC As New DevClassLib.ClassConfig
        Dim clsMN As New DevClassLib.ClassName
        Dim RcdLength As Short = 120

        clsMN.KeyD_Name.M09_namedivision = "K06"
        If clsMN.NameSelect(RcdLength) = "OK" Then
            R_Name_Cnt = clsMN.GetName_Cnt()
            Erase R_Name
            Erase rShiftCode
            Erase rShiftName
            ReDim R_Name(R_Name_Cnt)
            ReDim rShiftCode(R_Name_Cnt)
            ReDim rShiftName(R_Name_Cnt)
            For i As Integer = 0 To R_Name_Cnt
                R_Name(i) = clsMN.Get_Back_Name(i)
                rShiftCode(i) = R_Name(i).M09_namecode
                rShiftName(i) = R_Name(i).M09_namename
            Next
        End If

        clsMN.KeyD_Name.M09_namedivision = "K61"
        If clsMN.NameSelect(RcdLength) = "OK" Then
            R_Name61_Cnt = clsMN.GetName_Cnt()
            Erase R_Name61
            Erase R_61ShiftCode
            Erase R_61ShiftName
            Erase R_61ShiftShortName3
            ReDim R_Name61(R_Name61_Cnt)
            ReDim R_61ShiftCode(R_Name61_Cnt)
            ReDim R_61ShiftName(R_Name61_Cnt)
            ReDim R_61ShiftShortName3(R_Name61_Cnt)
            For i As Integer = 0 To R_Name61_Cnt
                R_Name61(i) = clsMN.Get_Back_Name(i)
                R_61ShiftCode(i) = R_Name61(i).M09_namecode
                R_61ShiftName(i) = R_Name61(i).M09_namename
                R_61ShiftShortName3(i) = R_Name61(i).M09_shortname3
            Next
        End If

        '一日当直表
        clsMN.KeyD_Name.M09_namecode = Format(newday, "yyyyMM")
        ' K07 is keyed by the yyyyMM of newday. Without a record, a cleared placeholder is used so
        ' Frm_InitialConfig can still index element 0.
        clsMN.KeyD_Name.M09_namedivision = "K07"
        If clsMN.NameSelect(13) = "OK" Then
            R_NameNenTuki_Cnt = clsMN.GetName_Cnt()
            Erase R_NameNenTuki
            ReDim R_NameNenTuki(R_NameNenTuki_Cnt)
            For i As Integer = 0 To R_NameNenTuki_Cnt
                R_NameNenTuki(i) = clsMN.Get_Back_Name(i)
            Next
        Else
            Erase R_NameNenTuki
            ReDim R_NameNenTuki(0)
            clsMN.NameClear(R_NameNenTuki(0))
        End If

        Dim pSl As Integer = 0

        wDepart_Cnt = -1
        Dim RecCd As Short = 13
        If clsMD.DepartSelect(RecCd) = "OK" Then
            wDepart_Cnt = clsMD.GetDepart_Cnt()                                                     ' Countを取得する
            Erase wDepart
            ReDim wDepart(wDepart_Cnt)
            For i As Integer = 0 To wDepart_Cnt
                ' Departments with an empty M10_yobi1 are skipped and the rest are compacted to
                ' the front. wDepart_Cnt becomes the last kept index, or -1 when none are kept,
                ' while the array keeps its full length.
                If clsMD.Get_Back_Depart(i).M10_yobi1.Trim = "" Then
                Else
                    wDepart(pSl) = clsMD.Get_Back_Depart(i)

                    pSl = pSl + 1
                End If
            Next i
            wDepart_Cnt = pSl - 1
        End If


        'コンフィグ取得
        clsMC.Row_ConfigInt("PersonWorkReport", rPersonWorkReport_cnt, rPersonWorkReport, "No", DepCol_Num)          'COLUMN No
        clsMC.Row_ConfigInt("PersonWorkReport", rPersonWorkReport_cnt, rPersonWorkReport, "Col", DepCol_Pos)         'COLUMN 列
        clsMC.Row_ConfigInt("PersonWorkReport", rPersonWorkReport_cnt, rPersonWorkReport, "Wd", DepCol_wid)          'COLUMN 幅
        clsMC.Row_ConfigInt("PersonWorkReport", rPersonWorkReport_cnt, rPersonWorkReport, "使用", DepCol_Use)        'COLUMN 使用　0:非表示  1:表示
        clsMC.Row_ConfigStr("PersonWorkReport", rPersonWorkReport_cnt, rPersonWorkReport, "Ttl", DepCol_Ttl)         'COLUMN タイトル
        clsMC.Row_ConfigStr("PersonWorkReport", rPersonWorkReport_cnt, rPersonWorkReport, "値", DepCol_Val)          'COLUMN データ
        clsMC.Row_ConfigIntCol("PersonWorkReport", rPersonWorkReport_cnt, rPersonWorkReport, "入力", DepCol_Pos, DepCol_InputYesNo)          'COLUMN 入力 有り　0:無し   1:有り
        clsMC.Row_ConfigInt("PersonWorkReport", rPersonWorkReport_cnt, rPersonWorkReport, "配置", DepCol_Arrangement)    'COLUMN 配置

        DepGrid_Items = Val(rPersonWorkReport(0).M90_yobi1)
        DepGrid_FontName = rPersonWorkReport(0).M90_yobi3
        DepGrid_FontSize = Val(rPersonWorkReport(0).M90_yobi4)

        ' DepGrid_Col is counted from the use flags and column positions.
        DepGrid_Col = clsMC.Row_Count(DepCol_Use, DepCol_Pos, rPersonWorkReport_cnt)

        If rPersonWorkReport(0).M90_yobi44.Trim = "" Then rPersonWorkReport(0).M90_yobi44 = "Gold"
        R_meBackColor = rPersonWorkReport(0).M90_yobi44

        ' Reads row 0 of PersonWorkDisp; when it is missing, a cleared record is used and the
        ' manager password is taken from it.
        clsMC.KeyD_Config.M90_configname = "PersonWorkDisp"
        clsMC.KeyD_Config.M90_number = 0
        If clsMC.ConfigSelect(10, clsMC.KeyD_Config) = "NG" Then
            clsMC.ConfigClear(PersonWorkDispConfig)
        Else
            PersonWorkDispConfig = clsMC.Get_Back_Config(0)
        End If
        R_ManagerPassword = PersonWorkDispConfig.M90_yobi11

        clsMD = Nothing
        clsMC = Nothing
        clsMN = Nothing
    End Sub
    ''' <summary>
    ''' Chooses the form size and size factor by screen width in three tiers. A width up to
    ''' M90_yobi8 uses yobi6/7/9, up to M90_yobi18 uses yobi16/17/19, and anything wider uses
    ''' yobi26/27/29. With limits 1280 and 1440, a 1366-pixel screen takes the second tier. Nothing
    ''' changes unless called with "On".
    ''' </summary>
    Private Sub Frm_MonitorCheck(Optional ByVal para_Resize As String = "")
        If para_Resize = "On" Then
            Dim my_width As Integer = Screen.FromControl(Me).Bounds.Width
            If my_width <= Val(rPersonWorkReport(0).M90_yobi8) Then
                Me.Height = Val(rPersonWorkReport(0).M90_yobi6)
                Me.Width = Val(rPersonWorkReport(0).M90_yobi7)
                rSmallRitu = Val(rPersonWorkReport(0).M90_yobi9)
            ElseIf my_width <= Val(rPersonWorkReport(0).M90_yobi18) Then
                Me.Height = Val(rPersonWorkReport(0).M90_yobi16)
                Me.Width = Val(rPersonWorkReport(0).M90_yobi17)
                rSmallRitu = Val(rPersonWorkReport(0).M90_yobi19)
            ElseIf my_width <= Val(rPersonWorkReport(0).M90_yobi28) Then
                Me.Height = Val(rPersonWorkReport(0).M90_yobi26)
                Me.Width = Val(rPersonWorkReport(0).M90_yobi27)
                rSmallRitu = Val(rPersonWorkReport(0).M90_yobi29)
            Else
                Me.Height = Val(rPersonWorkReport(0).M90_yobi26)
                Me.Width = Val(rPersonWorkReport(0).M90_yobi27)
                rSmallRitu = Val(rPersonWorkReport(0).M90_yobi29)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Scales top-level labels, buttons, radio buttons and text boxes whose Tag begins with "縮小".
    ''' Font size, width and height are multiplied by rSmallRitu, and the font style is taken from
    ''' M90_yobi5. Because it multiplies the current sizes, each call compounds the scaling; Me_Load
    ''' calls it once. Controls nested inside panels are not visited.
    ''' </summary>
    Public Sub LoadSmall()      '縮小表示対応
        Dim ControlType As String


        For i As Integer = 0 To Me.Controls.Count - 1
            ControlType = TypeName(Me.Controls(i))
            If ControlType = "Label" OrElse
                                                                      ControlType = "Button" OrElse
                                                                      ControlType = "RadioButton" OrElse
                                                                      ControlType = "TextBox" Then
                Dim str() As String = Split(Me.Controls(i).Tag, "|")
                Dim Moto_Font As Font = Me.Controls(i).Font
                Dim str_WorkForce As Integer = Val(rPersonWorkReport(0).M90_yobi5)

                If str(0) = "縮小" Then
                    Me.Controls(i).Font = New Font(Moto_Font.Name,
                    Moto_Font.Size * rSmallRitu, CType(str_WorkForce, FontStyle))
                    Me.Controls(i).Width = Me.Controls(i).Width * rSmallRitu
                    Me.Controls(i).Height = Me.Controls(i).Height * rSmallRitu
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Saves the form state before clearing the shared reference held by MainProc.
    ''' </summary>
    Private Sub PersonWorkReport_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Call Local_Unload()
        MainProc.cPersonWorkReport = Nothing
    End Sub

    ''' <summary>
    ''' Writes the state that Me_Load reads back. Para1 is "flag|caption|shift type|" and Para2 is
    ''' "scale|caption", such as "90%|title".
    ''' </summary>
    Private Sub Local_Unload()
        Dim MC As New DevClassLib.ClassCommon
        Dim wSinki As String = "日直"
        If Radio_Niityoku.Checked = False Then
            wSinki = "当直"
        End If
        Dim Para1 As String = R_NameReadFlg & "|" & Me.Text & "|" & wSinki & "|"
        Dim Para2 As String = r_scale & "|" & Me.Text
        MC.All_UNload(Me, Para2, "", "", 0, 0, 0, 0, 0, 0, Para1)
    End Sub

    ''' <summary>
    ''' Closes the comment editor, then, once loading is over, rebuilds the grids for the new side
    ''' and bolds the chosen radio button.
    ''' </summary>
    Private Sub Radio_Niityoku_Click(sender As Object, e As EventArgs) Handles Radio_Niityoku.Click
        Dim rtMsg As String = ""
        IsInputWaiting(rtMsg, True)

        If FLoad_sw = "Off" Then                    '画面Load時は処理なし
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            rDispJun = "Next"
            Call Data_Disp()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            Call Radio_SetColor()
        End If
    End Sub

    Private Sub Radio_Totyoku_Click(sender As Object, e As EventArgs) Handles Radio_Totyoku.Click
        If FLoad_sw = "Off" Then                    '画面Load時は処理なし
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            rDispJun = "Next"
            Call Data_Disp()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            Call Radio_SetColor()
        End If
    End Sub

    ''' <summary>
    ''' The selected side gets the title label's back colour and bold text; the other gets the
    ''' system control colour and regular text.
    ''' </summary>
    Private Sub Radio_SetColor()
        If Radio_Niityoku.Checked = True Then
            Radio_Niityoku.BackColor = Label_Title.BackColor
            Radio_Niityoku.Font = New System.Drawing.Font(Radio_Niityoku.Font.Name, Radio_Niityoku.Font.Size, System.Drawing.FontStyle.Bold)

            Radio_Totyoku.BackColor = System.Drawing.SystemColors.Control
            Radio_Totyoku.Font = New System.Drawing.Font(Radio_Totyoku.Font.Name, Radio_Totyoku.Font.Size, System.Drawing.FontStyle.Regular)
        Else
            Radio_Niityoku.BackColor = System.Drawing.SystemColors.Control
            Radio_Niityoku.Font = New System.Drawing.Font(Radio_Niityoku.Font.Name, Radio_Niityoku.Font.Size, System.Drawing.FontStyle.Regular)

            Radio_Totyoku.BackColor = Label_Title.BackColor
            Radio_Totyoku.Font = New System.Drawing.Font(Radio_Totyoku.Font.Name, Radio_Totyoku.Font.Size, System.Drawing.FontStyle.Bold)
        End If
    End Sub

    Private Sub BtnPrev_Click(sender As Object, e As EventArgs) Handles BtnPrev.Click
        Call TargetDate_Change(-1)
    End Sub

    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        Call TargetDate_Change(1)
    End Sub

    ''' <summary>
    ''' Moves R_StartDate by addCnt days, where 0 keeps it (as after a calendar pick), and reloads
    ''' everything. A new month needs its K07 record before the header can be coloured.
    ''' </summary>
    Private Sub TargetDate_Change(ByVal addCnt As Integer)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        If addCnt <> 0 Then R_StartDate = R_StartDate.AddDays(addCnt)

        newday = R_StartDate
        Call DataIn()
        Call Frm_InitialConfig()

        rDispJun = "Next"
        Call Data_Disp()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub


    ''' <summary>
    ''' The scale feeds only the text-row font in Disp_NameTel, so a redisplay is enough to apply
    ''' it; changes are ignored while loading.
    ''' </summary>
    Private Sub Cmb_DispScaling_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_DispScaling.SelectedIndexChanged
        If FLoad_sw = "Off" Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            r_scale = Cmb_DispScaling.Text
            rDispJun = "Next"

            Call Data_Disp()

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Shows InputDialog until the credentials are accepted or the user cancels. Returns True on
    ''' acceptance, with AuthenticatedUserID set.
    ''' </summary>
    Private Function InputUserPass(Optional ByVal prompt As String = "利用者情報を入力してください。",
                                   Optional ByVal title As String = "利用者認証",
                                   Optional ByVal posX As Integer = -1,
                                   Optional ByVal posY As Integer = -1,
                                   Optional ByVal mode As String = "",
                                   Optional ByVal optData As String = "") As Boolean
        ' When both coordinates are -1, the dialog opens at the mouse pointer.
        If posX = -1 AndAlso posY = -1 Then
            posX = System.Windows.Forms.Cursor.Position.X
            posY = System.Windows.Forms.Cursor.Position.Y
        End If

        Dim wUsr As String = R_UserCode
        Dim wPass As String = R_ManagerPassword
        Dim wPassInput As String
        Dim Dlg As InputDialog
        Dim wOpeMode As String = ""
        Dim wPreResp As String = ""
        Dim wHxName As String = ""
        Dim wErrCnt As Integer = 0
        Dim wUI_Info As String

        AuthenticatedUserID = ""
        Select Case mode
            Case "UserEmpty" : wUsr = ""
        End Select
        ' A non-empty MainProc.HxUserCode is accepted without showing a dialog;
        ' AuthenticatedPassword then keeps its earlier value.
        If MainProc.HxUserCode <> "" Then
            AuthenticatedUserID = MainProc.HxUserCode
            Return True
        End If

        Do
            If wOpeMode = "Skip" Then
                Dlg = New InputDialog("利用者「" & wHxName & "」で認証します。" &
                                      vbCrLf & "間違いなければ「OK」をクリックしてください。",
                                      title,,
                                      posX,
                                      posY,
                                      "User",
                                      wUsr,
                                      wOpeMode,
                                      wPreResp)
            Else
                Dlg = New InputDialog(prompt,
                                      title,,
                                      posX,
                                      posY,
                                      "User",
                                      wUsr,
                                      "",
                                      "")
            End If
            Dlg.ShowDialog()
            If Dlg.Result <> "OK" Then
                Dlg.Dispose()
                Return False  ' キャンセルボタンが押された場合は終了
            End If

            wPassInput = Dlg.ResponseText.Trim
            wUsr = Dlg.ResponseUser.Trim
            wUI_Info = Dlg.UI_Info
            Dlg.Dispose()

            wPreResp = wPassInput

            ' A result of -1 ends with a message, and 0 accepts the typed user. Otherwise, a match
            ' with a configured manager password is accepted as "#Admin".
            Dim ret As Integer = New DevClassLib.ClassCommon().UserAuthorization(wUsr, wPassInput, "HX", wHxName)
            If ret = -1 Then
                System.Windows.Forms.MessageBox.Show("この端末では利用者認証が出来ません。", title, System.Windows.Forms.MessageBoxButtons.OK)
                Return False  ' エラー発生時は終了
            ElseIf ret = 0 Then
                AuthenticatedUserID = wUsr
                AuthenticatedPassword = wPassInput
                Exit Do  ' ユーザ・パスワードとも一致した
            ElseIf wPass <> "" AndAlso wPassInput = wPass Then
                AuthenticatedUserID = "#Admin"
                AuthenticatedPassword = wPassInput
                Exit Do  ' 管理者ユーザとして認証された
            Else
                ' From the second failed try onward, the next dialog can run in "Skip" mode. That
                ' happens when the check returned a name, the dialog reported PicEye "On", and
                ' PersonWorkDisp M90_yobi45 is not "1"; the dialog then names that user and is
                ' prefilled with the previous response. Otherwise an error message is shown, and
                ' the first failure always shows it.
                If wErrCnt > 0 AndAlso
                                           wHxName <> "" AndAlso
                                           DevClassLib.ClassCommon.GetSplitData("PicEye", wUI_Info) = "On" AndAlso
                                           rPersonWorkList(0).M90_yobi45 <> "1" Then
                    '２回目以降の試行時には、カードＩＤが正常に読み込まれている場合にＩＤもしくはパスワードが一致しない場合にはＩＤをそのまま利用してパスワードのみを要求する
                    wOpeMode = "Skip"
                Else
                    System.Windows.Forms.MessageBox.Show("IDまたはパスワードが違います", title, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
            wErrCnt += 1
        Loop

        Return True
    End Function
    ''' <summary>
    ''' Looks up the user's K01 record and compares the input with M09_linkdivision1, both after
    ''' EncryptString and as typed. Any exception during the lookup returns -1.
    ''' </summary>
    Private Function UserAuthorization(ByVal inputUser As String, ByVal inputPass As String) As Integer
        '戻り値：
        '          -1 処理中にエラーが発生した
        '           0 ユーザ・パスワードが一致した
        '           1 ユーザが登録されていない 
        '           2 パスワードが一致しない

        Dim RtnVal As Integer = 0
        Dim cName As New DevClassLib.ClassName
        Dim cComn As New DevClassLib.ClassCommon

        Try
            cName.KeyD_Name.M09_namecode = inputUser
            cName.KeyD_Name.M09_namedivision = "K01"
            If cName.NameSelect(13) = "NG" Then
                RtnVal = 1   ' ユーザが見つからない
            Else
                Dim savePass As String = cName.Back_Name(0).M09_linkdivision1
                If cComn.EncryptString(inputPass, "YOUR_ENCRYPTION_KEY") = savePass OrElse inputPass = savePass Then
                    RtnVal = 0   ' ユーザ・パスワードとも一致した
                Else
                    RtnVal = 2   ' パスワードが一致しない
                End If
            End If
        Catch ex As Exception
            Return -1   ' エラーが発生した
        End Try
        Return RtnVal
    End Function
    ''' <summary>
    ''' Each grid's click is routed to the shared handler together with its own grid.
    ''' </summary>
    Private Sub DataGridView1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        Call GridView_CellMouseClick(DataGridView1, e)
    End Sub
    Private Sub DataGridView2_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView2.CellMouseClick
        Call GridView_CellMouseClick(DataGridView2, e)
    End Sub
    Private Sub DataGridView3_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView3.CellMouseClick
        Call GridView_CellMouseClick(DataGridView3, e)
    End Sub
    Private Sub DataGridView4_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView4.CellMouseClick
        Call GridView_CellMouseClick(DataGridView4, e)
    End Sub

    Private Sub DataGridView5_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView5.CellMouseClick
        Call GridView_CellMouseClick(DataGridView5, e)
    End Sub

    ''' <summary>
    ''' Clears the current cell of every visible grid, then reacts only to odd rows, which are the
    ''' report-text rows. A right-click there copies the tag from the hidden column of the name row
    ''' above into R_ReportTag and opens the context menu at the pointer.
    ''' </summary>
    Private Sub GridView_CellMouseClick(ByVal GridViewClick As DataGridView, e As DataGridViewCellMouseEventArgs)
        Dim rtMsg As String = ""
        IsInputWaiting(rtMsg, True)

        Cursor.Current = Cursors.WaitCursor
        DataGridView1.CurrentCell = Nothing
        If Val(rPersonWorkReport(0).M90_yobi11) >= 2 Then DataGridView2.CurrentCell = Nothing
        If Val(rPersonWorkReport(0).M90_yobi11) >= 3 Then DataGridView3.CurrentCell = Nothing
        If Val(rPersonWorkReport(0).M90_yobi11) >= 4 Then DataGridView4.CurrentCell = Nothing
        If Val(rPersonWorkReport(0).M90_yobi11) >= 5 Then DataGridView5.CurrentCell = Nothing

        If e.RowIndex Mod 2 = 0 Or
                    e.RowIndex < 0 Then
        Else
            GridViewClick((0), (e.RowIndex)).Selected = True
            Select Case e.Button
                Case System.Windows.Forms.MouseButtons.Left
                    'Nothing
                Case System.Windows.Forms.MouseButtons.Right
                    Dim cp As Point = Cursor.Position
                    If e.RowIndex > 0 Then
                        Try
                            ' The tag sits on the even row above the clicked text row. A missing
                            ' or failing value becomes empty, which the menu handler then rejects
                            ' as having too few fields.
                            R_ReportTag = StrNVL(GridViewClick((GridViewClick.ColumnCount - 1), (e.RowIndex - 1)).Value)
                        Catch ex As Exception
                            R_ReportTag = ""
                        End Try
                        Me.ContextMenuStrip1.Show(cp)
                        r_ColumnPos = e.RowIndex
                    End If
            End Select
            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' For "日誌入力", works out where the edit window may open, restores the entry's attributes from
    ''' R_ReportTag, authenticates the user and opens PersonWorkReportEdit.
    ''' </summary>
    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        Me.ContextMenuStrip1.Hide()
        Dim MyScreenResolution As Single = 0.0
        Dim ScreenCnt As Single = 0.0
        Dim r_Sagyo_Direc As String = "L"
        ' Adds up the width of all screens and sets the direction to "R" when any screen lies left
        ' of the primary; with one screen the direction is blank.
        For Each n As Screen In Screen.AllScreens
            MyScreenResolution = MyScreenResolution + n.Bounds.Width
            If n.Bounds.X < 0 Then r_Sagyo_Direc = "R"
            ScreenCnt = ScreenCnt + 1.0
        Next
        If ScreenCnt = 1.0 Then r_Sagyo_Direc = ""

        Select Case e.ClickedItem.Text
            Case "日誌入力"
                Dim Scr As Screen = Screen.FromControl(Me)
                Dim Cont_Left As Integer = ContextMenuStrip1.Left
                ' Shifts the left edge so a window M90_yobi21 wide stays on screen. With one
                ' 1920-pixel screen, the menu at 1700 and a width of 400, the left edge becomes
                ' 1520.
                Select Case r_Sagyo_Direc
                    Case ""
                        If ContextMenuStrip1.Left + Val(rPersonWorkList(0).M90_yobi21) > Scr.Bounds.Width Then
                            Cont_Left = Scr.Bounds.Width - Val(rPersonWorkList(0).M90_yobi21)
                        End If
                    Case "L"
                        If Cont_Left + Val(rPersonWorkList(0).M90_yobi21) > MyScreenResolution Then
                            Cont_Left = MyScreenResolution - Val(rPersonWorkList(0).M90_yobi21)
                        End If

                    Case "R"
                        Dim r_Where As Integer = Me.Left
                        Select Case r_Where
                            Case Is < 0     'メイン画面が0より小さい.
                                If ContextMenuStrip1.Left + Val(rPersonWorkList(0).M90_yobi21) > 0 Then
                                    Cont_Left = -1 * Val(rPersonWorkList(0).M90_yobi21)
                                End If
                            Case Is >= 0      'メイン画面が0か０より大きい。
                                If ContextMenuStrip1.Left + Val(rPersonWorkList(0).M90_yobi21) > Scr.Bounds.Width Then
                                    Cont_Left = Scr.Bounds.Width - Val(rPersonWorkList(0).M90_yobi21)
                                End If
                        End Select
                End Select

                Dim Cont_Top As Integer = ContextMenuStrip1.Top
                ' When a window of height M90_yobi20 would pass the screen bottom, it is raised so
                ' its top is M90_yobi20 above the menu's bottom edge.
                If Scr.Bounds.Height <= Cont_Top + (ContextMenuStrip1.Height - Me.Top) + Val(rPersonWorkList(0).M90_yobi20) Then
                    Cont_Top = ContextMenuStrip1.Top + ContextMenuStrip1.Height - Val(rPersonWorkList(0).M90_yobi20)    'コンテキストメニュー１項目（縦方向）分の高さ
                End If

                Dim wDatas() As String = R_ReportTag.Split("|")
                ' Fewer than seven fields means the tag is missing or malformed. CInt on the
                ' seventh field requires a number there.
                If wDatas.Length < 7 Then
                    System.Windows.Forms.MessageBox.Show("選択データの属性が取得できないか間違っています。" + vbCrLf +
                                                "属性：" + R_ReportTag, e.ClickedItem.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
                    Exit Sub
                End If

                R_ReportShifteCode = wDatas(0)
                R_ReportShifteName = wDatas(1)
                R_ReportDataKbn = wDatas(2)
                R_ReportUserCode = wDatas(3)
                R_ReportUserName = wDatas(4)
                R_ReportUserTel = wDatas(5)
                R_ReportUserJun = CInt(wDatas(6))

                Dim GridPos As Integer = (r_ColumnPos - 5) / 3

                ' Authentication starts with an empty user box, whoever owns the entry.
                Dim IsSuccess = InputUserPass(R_ReportShifteName + "の利用者情報を入力してください。", "利用者認証", Cont_Left, Cont_Top, "UserEmpty", "")
                If IsSuccess Then
                    '日誌入力権限の有無により処理を分岐
                    If AuthenticatedUserID <> R_ReportUserCode AndAlso AuthenticatedPassword <> R_ManagerPassword Then
                        Dim tgtUserNam = GetUserName(AuthenticatedUserID)
                        If System.Windows.Forms.MessageBox.Show("利用者：" & tgtUserNam & "　殿が日誌入力を行います。" & vbCrLf & "このまま続行しますか？", "日誌入力", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    End If

                    Dim wNewDay As String
                    Dim wMidashi As String

                    ' Picks the day colour passed to the editor: red for holidays and Sundays,
                    ' blue for Saturdays, otherwise black. It is followed by the visible holiday
                    ' and rescue texts, as "color|holiday|rescue".
                    If Lbl_Holiday.Visible = True OrElse newday.DayOfWeek = 0 Then
                        wNewDay = "Red"
                    ElseIf newday.DayOfWeek = 6 Then
                        wNewDay = "Blue"
                    Else
                        wNewDay = "Black"
                    End If
                    wNewDay = wNewDay & "|" & If(Lbl_Holiday.Visible = True, Lbl_Holiday.Text, "") & "|"
                    wNewDay = wNewDay & If(Lbl_Rescue.Visible = True, Lbl_Rescue.Text, "")

                    ' MainProc keeps only one editor, so an open one is closed first.
                    If Not (MainProc.cPersonWorkReportEdit Is Nothing) Then MainProc.cPersonWorkReportEdit.Close()
                    MainProc.cPersonWorkReportEdit = New PersonWorkReportEdit("", newday, R_ReportShifteCode, R_ReportDataKbn, R_ReportUserCode, R_ReportUserName, R_ReportUserTel, R_ReportUserJun, AuthenticatedUserID, wNewDay)
                    MainProc.cPersonWorkReportEdit.Show()
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Finds an option case-insensitively in R_CommandLineArgs from index 1, adding a leading "/"
    ''' if missing. With dataCnt &gt; 0 it returns the next argument, so {"app.exe","/u","A001"}
    ''' gives "A001"; with dataCnt ≤ 0 it returns the option itself. Fewer than three arguments, no
    ''' match or no following argument returns "".
    ''' </summary>
    Private Function GetCommandLineOption(ByVal optChar As String, Optional ByVal dataCnt As Integer = 1) As String
        Dim rtCopt As String = ""
        Dim wCopt = optChar.ToLower.Trim
        If wCopt.StartsWith("/") = False Then wCopt = "/" & wCopt
        If R_CommandLineArgs.Length >= 3 Then
            For ii As Integer = 1 To R_CommandLineArgs.Length - 1
                If R_CommandLineArgs(ii).ToLower.Trim = wCopt Then
                    If dataCnt <= 0 Then
                        rtCopt = R_CommandLineArgs(ii).Trim
                    Else
                        If R_CommandLineArgs.Length <= ii + 1 Then Exit For
                        rtCopt = R_CommandLineArgs(ii + 1).Trim
                    End If
                    Exit For
                End If
            Next
        End If
        Return rtCopt
    End Function

    ''' <summary>
    ''' Turns Nothing, or a ToString that throws, into "" so cell values can be compared as strings.
    ''' </summary>
    Private Function StrNVL(ByVal src As Object) As String
        Try
            If src Is Nothing Then Return ""

            Return src.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Entry point for other forms. "UpdReport" rewrites a report row, with sendOption as the tag
    ''' and sendData as the new text; other commands are ignored, and the returned message is always
    ''' empty.
    ''' </summary>
    Public Function NotifyProcess(senderName As String, sendCommand As String, Optional sendValue As Integer = -1, Optional sendOption As String = "", Optional sendData As String = "") As String
        Dim rtMsg As String = ""

        Select Case sendCommand
            Case "UpdReport" : Report_ReDispCell(sendOption, sendData)
        End Select

        Return rtMsg
    End Function

    ''' <summary>
    ''' Searches grids 1 to 5 in order for the first row whose hidden tag equals reportTag. It
    ''' writes the text into the row below, refits that row, and stops at the first match across all
    ''' grids.
    ''' </summary>
    Private Sub Report_ReDispCell(reportTag As String, reportText As String)
        Dim targetDataGridView As DataGridView
        Dim exitFlg As Boolean = False

        For ii As Integer = 1 To 5
            If exitFlg Then Exit For

            Select Case ii
                Case 1 : targetDataGridView = DataGridView1
                Case 2 : targetDataGridView = DataGridView2
                Case 3 : targetDataGridView = DataGridView3
                Case 4 : targetDataGridView = DataGridView4
                Case 5 : targetDataGridView = DataGridView5
            End Select

            For row As Integer = 0 To targetDataGridView.RowCount - 1
                Dim rptTag As String = StrNVL(targetDataGridView((targetDataGridView.ColumnCount - 1), row).Value)
                If rptTag = reportTag Then
                    targetDataGridView((0), row + 1).Value = reportText
                    targetDataGridView.AutoResizeRow(row + 1)
                    exitFlg = True
                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Expands each configured grid to its full content height, growing the form if needed, and
    ''' asks for the output form. It optionally copies a screenshot to the clipboard, exports
    ''' through ClassExcel, then restores the form height and redisplays.
    ''' </summary>
    Private Sub Btn_Excel_Click(sender As Object, e As EventArgs) Handles Btn_Excel.Click
        Dim rtMsg As String = ""
        IsInputWaiting(rtMsg, True)

        Cursor.Current = Cursors.WaitCursor
        Dim wMyHeight As Integer = Me.Height

        Dim wEhon As String
        Select Case Radio_Niityoku.Checked
            Case True    '↑と↓の設定を間違えてはいけない
                wEhon = "日直"
            Case Else
                wEhon = "当直"
        End Select

        ReDim wDataGridView(Val(rPersonWorkReport(0).M90_yobi11) - 1)
        For i = 0 To Val(rPersonWorkReport(0).M90_yobi11) - 1
            Select Case i
                Case 0
                    wDataGridView(0) = DataGridView1
                    Call GridMeisai_Height(DataGridView1)

                Case 1
                    wDataGridView(1) = DataGridView2
                    Call GridMeisai_Height(DataGridView2)
                Case 2
                    wDataGridView(2) = DataGridView3
                    Call GridMeisai_Height(DataGridView3)
                Case 3
                    wDataGridView(3) = DataGridView4
                    Call GridMeisai_Height(DataGridView4)
                Case 4
                    wDataGridView(4) = DataGridView5
                    Call GridMeisai_Height(DataGridView5)
            End Select
        Next


        Dim Dlg As New DevClassLib.MessageDialog("出力する形式のボタンを選択してください。",
                                                       "日当直日誌　表示 「Excel出力」",
                                                       "日当直日誌画面のハードコピーを出力する",
                                                       "日当直日誌画面の日誌を縦に並べて出力する")

        Dlg.ShowDialog()
        Dim wResult = Dlg.ResultNo
        Dim wResultData As String = Dlg.Result
        Dim ExcelDrwSw As String = ""

        Dlg.Dispose()

        ' Result 1 captures the form here, so the screenshot includes the expanded grids. Result 0
        ' means the dialog was closed, and nothing is exported.
        Select Case wResult
            Case 1                               'ハードコピー
                Call Screen_Caputure(bmp)
                Clipboard.SetDataObject(New Bitmap(bmp), True)  '複製を渡す（Monoのクリップボードは渡した画像そのものを持ち続ける）
                bmp.Dispose()

            Case 2                              '横並び
                'Do Nothing

            Case 0
                Exit Sub
        End Select

        Cursor.Current = Cursors.Default
        Dim clsEx As New DevClassLib.ClassExcel

        clsEx.Excel_PersonWork("1DR", "XslPath", Label_Hizuke.Text, Nothing, Val(rPersonWorkReport(0).M90_yobi11), rShiftName, rPersonWorkReport(0).M90_yobi30, rPersonWorkReport(0).M90_yobi31,
                                           wDataGridView, Nothing, Nothing, DataGridView1.Columns.Count, Label_Hizuke, Lbl_Rescue, Lbl_Holiday, wEhon, wResult, "日勤", 0)

        ' Restores the height measured before the grids were expanded; Data_Disp then resets the
        ' grid heights to fit the form.
        Dim Rect_Height As New Rectangle(Me.Left, Me.Top, Me.Width, wMyHeight)
        Call SetWindowBounds(Rect_Height)

        rDispJun = "Next"
        Call Data_Disp()
    End Sub

    ''' <summary>
    ''' Sets the grid height to the header plus all rows plus 10, so a 40-pixel header and rows
    ''' totalling 900 give 950. If that reaches the form bottom, the form grows to 50 pixels below
    ''' the grid.
    ''' </summary>
    Private Sub GridMeisai_Height(ByVal MeisaiGridView As DataGridView)
        Dim SumHeight As Integer = 0
        For i As Integer = 0 To MeisaiGridView.RowCount - 1
            SumHeight = SumHeight + MeisaiGridView.Rows(i).Height
        Next
        MeisaiGridView.Height = MeisaiGridView.ColumnHeadersHeight + SumHeight + 10
        Dim yPos = MeisaiGridView.Top + MeisaiGridView.Height
        If Me.Height <= yPos Then
            Dim Rect_Height As New Rectangle(Me.Left, Me.Top, Me.Width, yPos + 50)
            Call SetWindowBounds(Rect_Height)
        End If
    End Sub

    ''' <summary>
    ''' Size assignments are limited by MaximumSize, so the limit is raised to the requested size
    ''' before SetBounds applies it.
    ''' </summary>
    Public Sub SetWindowBounds(ByVal rect As Rectangle)

        If Me.MaximumSize.Width < rect.Width Then
            Me.MaximumSize = New Size(rect.Width, Me.MaximumSize.Height)
        End If

        ' 高さを最大にするため矩形の高さ設定
        If Me.MaximumSize.Height < rect.Height Then
            Me.MaximumSize = New Size(Me.MaximumSize.Width, rect.Height)

        End If

        ' 位置，サイズを設定
        Me.SetBounds(rect.X, rect.Y, rect.Width, rect.Height)

        Me.UpdateBounds()
    End Sub

    ''' <summary>
    ''' DoEvents lets pending repaints finish before the form's screen area is copied; anything
    ''' overlapping the form is captured too. The caller owns and disposes the new bitmap.
    ''' </summary>
    Private Sub Screen_Caputure(ByRef R_MyImage As Bitmap)
        Application.DoEvents()
        R_MyImage = New Bitmap(Me.Width, Me.Height)
        Using g As Graphics = Graphics.FromImage(R_MyImage)
            g.CopyFromScreen(Me.Location, Point.Empty, Me.Size)
        End Using
    End Sub

    ''' <summary>
    ''' Returns the K01 name for the code, "管理者" for "#Admin" when no record exists, and otherwise
    ''' the code itself.
    ''' </summary>
    Private Function GetUserName(ByVal userCode As String) As String
        Dim rtStr = ""

        Dim cName As New DevClassLib.ClassName
        cName.KeyD_Name.M09_namecode = userCode
        cName.KeyD_Name.M09_namedivision = "K01"
        If cName.NameSelect(13) = "OK" Then
            rtStr = cName.Get_Back_Name(0).M09_namename.Trim
        Else
            If userCode = "#Admin" Then
                rtStr = "管理者"
            Else
                rtStr = userCode
            End If
        End If
        Return rtStr
    End Function

    ''' <summary>
    ''' Reuses the start form's MenuBtn configuration when it has been loaded (yobi1 set), otherwise
    ''' queries it. Empty icon names get default file names.
    ''' </summary>
    Private Sub Select_Config_MenuBtn()

        If Not (MainProc.cPersonWorkStart Is Nothing) AndAlso Not (MainProc.cPersonWorkStart.MenuBtnConfig.M90_yobi1 Is Nothing) Then
            MenuBtnConfig = MainProc.cPersonWorkStart.MenuBtnConfig
        Else
            Dim cMC As New DevClassLib.ClassConfig
            cMC.KeyD_Config.M90_configname = "MenuBtn"
            If cMC.ConfigSelect(14, cMC.KeyD_Config) = "NG" Then
                cMC.ConfigClear(MenuBtnConfig)
            Else
                MenuBtnConfig = cMC.Get_Back_Config(0)
            End If
            cMC = Nothing
        End If
        If MenuBtnConfig.M90_yobi10.Trim = "" Then MenuBtnConfig.M90_yobi10 = "Excel出力(ワーク君).png"
        If MenuBtnConfig.M90_yobi15.Trim = "" Then MenuBtnConfig.M90_yobi15 = "保存(ワーク君).png"

    End Sub

    Private Sub Button_Load()
        Call Button_SetImage(Btn_Excel, INI_IconPath & MenuBtnConfig.M90_yobi10, "Excel出力", "Excel" & vbCrLf & "出力")
        Call Button_SetImage(BtnCommentOK, INI_IconPath & MenuBtnConfig.M90_yobi15, "コメント保存", "コメント" & vbCrLf & "保存")
    End Sub

    ''' <summary>
    ''' The path passed in always ends in a file name appended to the icon folder, so the text
    ''' caption appears only if loading the image throws.
    ''' </summary>
    Private Sub Button_SetImage(ByRef targetButton As Button, ByVal imagePath As String, ByVal caption As String, Optional ByVal buttonText As String = "")
        If buttonText = "" Then buttonText = caption
        Try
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
    Private Function CreateImage(ByVal filename As String) As Image
        Return PersonWorkStart.CreateImage(filename)
    End Function

    ''' <summary>
    ''' The calendar opens just under the date label in screen coordinates. The title-bar height is
    ''' added because control positions are relative to the client area.
    ''' </summary>
    Private Sub Label_Hizuke_Click(sender As Object, e As EventArgs) Handles Label_Hizuke.Click
        Dim pY = Me.Top + SystemInformation.CaptionHeight + Label_Hizuke.Top + Label_Hizuke.Height + 5
        Dim pX = Me.Left + Label_Hizuke.Left
        Dim wDlg As New PwCalendar("", newday, pY, pX)
        wDlg.ShowDialog()
        Dim Result = wDlg.ResultMode
        Dim ResultDate = wDlg.ResultDate
        wDlg.Dispose()
        If Result = "OK" Then
            R_StartDate = ResultDate
            TargetDate_Change(0)
        End If
    End Sub
    ''' <summary>
    ''' Ignored while editing. After authentication, the editor starts empty when the label shows
    ''' the grey placeholder; otherwise it starts with the raw comment stored in the label's Tag,
    ''' without the author line.
    ''' </summary>
    Private Sub LblComment_Click(sender As Object, e As EventArgs) Handles LblComment.Click

        If TxtComment.Visible Then Exit Sub

        Dim pX = Me.Left + LblComment.Left
        Dim pY = Me.Top + SystemInformation.CaptionHeight + DataGridView1.Top + 10
        If InputUserPass("利用者情報を入力してください。", "利用者認証（院長コメント）", pX, pY, "UserEmpty", "") Then

            If LblComment.ForeColor = Color.Gray Then
                TxtComment.Text = ""
            Else
                TxtComment.Text = StrNVL(LblComment.Tag)
            End If

            TxtComment.Show()
            TxtComment.BringToFront()
            TxtComment.Focus()
            PnlComment.Show()

        End If

    End Sub
    ''' <summary>
    ''' Brings the label in front of overlapping controls while the pointer is over it, unless the
    ''' editor is open.
    ''' </summary>
    Private Sub LblComment_MouseHover(sender As Object, e As EventArgs) Handles LblComment.MouseHover
        If TxtComment.Visible = False Then
            LblComment.BringToFront()
        End If
    End Sub

    Private Sub LblComment_MouseLeave(sender As Object, e As EventArgs) Handles LblComment.MouseLeave
        LblComment.SendToBack()
    End Sub

    ''' <summary>
    ''' Escape closes the editor without saving; F5 saves through Comment_OK.
    ''' </summary>
    Private Sub TxtComment_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtComment.KeyDown
        Select Case e.KeyValue
            Case 13  'Enter
            Case 27  'Escape
                TxtComment.Hide()
                PnlComment.Hide()
            Case 116    'F5
                Call Comment_OK()
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Unchanged text returns True without touching the database. Otherwise, the active comment for
    ''' the date (link division 9, number 0) is marked deleted and a new row is inserted, keeping
    ''' the single active row that Comment_Read expects.
    ''' </summary>
    Private Function Comment_Write() As Boolean
        Dim rtData As String = TxtComment.Text
        If rtData = StrNVL(LblComment.Tag) Then Return True

        Dim rtCd As Boolean = False
        Cursor.Current = Cursors.WaitCursor

        Dim DB As New DevClassLib.ClassDB
        Try

            DB.DB_Connect(Cnn, HiKg, HiKan)

            ' ADODB binds "?" placeholders by position, so the parameters must be appended in the
            ' order updatedate, updateid, updateterminal, startdate.
            Dim KEY_sql = "UPDATE M02_PersonWorkReport SET delflg = '9' ,updatedate = ? ,updateid = ? ,updateterminal = ?" &
                                   " WHERE delflg= '0'  AND startdate = ?" &
                                   " AND linkdivision = '9' AND [number] = 0"
            Dim Cmd As New ADODB.Command
            Cmd.ActiveConnection = Cnn
            Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
            Cmd.CommandText = KEY_sql
            Cmd.Parameters.Append(Cmd.CreateParameter("updatedate", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Now.ToString("yyyy/MM/dd HH:mm:ss")))
            Cmd.Parameters.Append(Cmd.CreateParameter("updateid", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Environment.UserName))
            Cmd.Parameters.Append(Cmd.CreateParameter("updateterminal", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Net.Dns.GetHostName()))
            Cmd.Parameters.Append(Cmd.CreateParameter("startdate", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, newday.ToString("yyyy/MM/dd")))
            Cmd.Execute()

        Catch ex As Exception
            ' An update failure returns False before the insert, leaving the old comment active.
            MessageBox.Show("コメントを更新できませんでした。" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return False
        Finally
            DB.DB_Disconnect(Cnn)
            DB = Nothing
        End Try

        Dim clsPwReport = New DevClassLib.ClassPwReport
        Dim w_Rc As New DevClassLib.ClassPwReport.Type_PwReport
        Try
            clsPwReport.ReportClear(w_Rc)
            w_Rc.M02_DelFlg = "0"
            w_Rc.M02_ShiftCode = ""
            w_Rc.M02_ShiftName = "院長コメント"
            w_Rc.M02_StartDate = newday.ToString("yyyy/MM/dd")
            w_Rc.M02_LinkDivision = "9"
            w_Rc.M02_NameDivision = ""
            w_Rc.M02_EndDate = ""
            w_Rc.M02_UserCode = AuthenticatedUserID
            w_Rc.M02_UserName = GetUserName(AuthenticatedUserID)
            w_Rc.M02_UserTel = ""
            w_Rc.M02_Number = 0
            w_Rc.M02_Comment = ""
            w_Rc.M02_DayReport = rtData
            w_Rc.M02_AddDate = Now.ToString("yyyy/MM/dd HH:mm:ss")
            w_Rc.M02_AddId = Environment.UserName
            w_Rc.M02_AddTerminal = Net.Dns.GetHostName()
            w_Rc.M02_UpdateDate = ""
            w_Rc.M02_UpdateId = ""
            w_Rc.M02_UpdateTerminal = ""

            ' If the insert fails after the update succeeded, the method returns False, and the
            ' date has no active comment until the next save.
            clsPwReport.ReportInsert(w_Rc)
            rtCd = True
        Catch ex As Exception
            MessageBox.Show("コメントを保存できませんでした。" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            rtCd = False
        Finally
            clsPwReport = Nothing
        End Try

        Cursor.Current = Cursors.Default

        Return rtCd
    End Function
    ''' <summary>
    ''' Shows the grey placeholder unless exactly one comment exists for newday. In that case the
    ''' label shows the text and an author line, and Tag keeps the raw text; zero or several rows
    ''' keep the placeholder.
    ''' </summary>
    Private Function Comment_Read() As Boolean
        Dim rtCd As Boolean = False
        Dim clsPwReport = New DevClassLib.ClassPwReport
        Dim w_Rc As New DevClassLib.ClassPwReport.Type_PwReport
        w_Rc = New DevClassLib.ClassPwReport.Type_PwReport
        With clsPwReport.KeyD_Report
            .M02_StartDate = newday.ToString("yyyy/MM/dd")
            .M02_LinkDivision = "9"
        End With
        Dim RecordLength As Integer = 12
        LblComment.Text = "院長コメント"
        LblComment.ForeColor = Color.Gray
        If clsPwReport.ReportGetRows(RecordLength) = "OK" Then
            If clsPwReport.GetRecordCount() = 1 Then
                w_Rc = clsPwReport.Get_Back_Report(0)
                Dim w_space = New String("　", Val(rPersonWorkReport(0).M90_yobi32))
                ' The author name is padded or cut to 7 characters, so a 2-character name gets 5
                ' spaces. It is followed by the add time as "  M/d HH:mm", or by the start date
                ' when the add time is not a date.
                Dim w_tantou As String = w_Rc.M02_UserName.PadRight(7).Substring(0, 7)
                If IsDate(w_Rc.M02_AddDate) Then
                    w_tantou &= CDate(w_Rc.M02_AddDate).ToString("  M/d HH:mm")
                Else
                    w_tantou &= "　" & w_Rc.M02_StartDate
                End If

                LblComment.Tag = w_Rc.M02_DayReport
                LblComment.Text = w_Rc.M02_DayReport & vbCrLf & w_space & w_tantou
                LblComment.ForeColor = Color.Black
                rtCd = True
            End If
        End If
        LblComment.BorderStyle = BorderStyle.Fixed3D
        TxtComment.Hide()

        Return rtCd
    End Function

    ''' <summary>
    ''' Closes the comment editor if it is open. Text typed there is not saved and is replaced from
    ''' the label the next time the editor opens. Returns False.
    ''' </summary>
    Public Function IsInputWaiting(Optional ByRef retMsg As String = "", Optional ByVal showMsgFlg As Boolean = False) As Boolean
        Dim rtCd As Boolean = False
        Dim rtValue As String = ""

        retMsg = ""
        If TxtComment.Visible Then
            TxtComment.Hide()
            PnlComment.Hide()
        End If

        If showMsgFlg Then
            If retMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(retMsg, "入力中の確認", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If

        Return rtCd
    End Function

    Private Sub PersonWorkReport_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        Dim rtMsg As String = ""
        IsInputWaiting(rtMsg, True)
    End Sub

    ''' <summary>
    ''' Clicking empty space in a grid closes the comment editor.
    ''' </summary>
    Private Sub DataGridView_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseClick, DataGridView2.MouseClick, DataGridView3.MouseClick, DataGridView4.MouseClick
        Dim tp As System.Windows.Forms.DataGridViewHitTestType = DirectCast(sender, DataGridView).HitTest(e.X, e.Y).Type

        If tp = DataGridViewHitTestType.None Then
            Dim rtMsg As String = ""
            IsInputWaiting(rtMsg, True)
        End If

    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnCommentOK.Click
        Call Comment_OK()
    End Sub

    ''' <summary>
    ''' After a successful write, the label is rebuilt locally with the current time as the
    ''' signature instead of being re-read from the database.
    ''' </summary>
    Private Sub Comment_OK()
        If Comment_Write() Then
            Dim w_space = New String("　", Val(rPersonWorkReport(0).M90_yobi32))
            Dim w_tantou As String = GetUserName(AuthenticatedUserID).PadRight(7).Substring(0, 7)
            w_tantou &= Now.ToString("  M/d HH:mm")

            LblComment.Tag = TxtComment.Text
            LblComment.Text = TxtComment.Text & vbCrLf & w_space & w_tantou
            LblComment.ForeColor = Color.Black
            TxtComment.Hide()
            PnlComment.Hide()
        End If
    End Sub

End Class
