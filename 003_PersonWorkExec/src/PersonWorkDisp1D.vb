' Shows one day's duty roster on a resizable form split into a day band and a night band, with
' further labels for standby and rotation duties. Each label's Tag is a pipe-separated string such
' as kind|shift code|Hd or Bd|band|…, and it decides whether the label is a header or a body cell
' and which records fill it. DataIn writes these tags from the K06 name rows before any fill.
' Radio_1Day_Checked is the central refresh: it fixes the shown date from r_addNissu, reloads
' master data, lays out the form, reads the month's work records and colours the bands. Form load,
' the Prev/Next buttons, the date calendar and the one-second timer all reach the display only
' through it, and clicking a body cell starts sign-in and opens an input form for that shift.
Imports System.IO
Imports DevClassLib

Public Class PersonWorkDisp1D
    ''' <summary>
    ''' Scale text that Local_Unload writes in front of the title; Me_Load sets it to 100.
    ''' </summary>
    Dim r_scale As String = "100"
    Dim Sagyou_heigth As Integer = Screen.PrimaryScreen.WorkingArea.Height  '作業領域の最大の高さ：画面の高さからタスクバー分を差し引いた値
    Dim Sagyou_width As Integer = Screen.PrimaryScreen.WorkingArea.Width  '作業領域の最大幅:画面の幅からタスクバー分を差し引いた値
    ''' <summary>
    ''' Stays False until the Shown event, so Radio_1Day_Checked can tell the first fill during
    ''' Me_Load from later refreshes.
    ''' </summary>
    Dim Flg_Shown As Boolean = False
    ''' <summary>
    ''' Parallel arrays filled by SectionDataIn with one slot per R_Name row, so an index found in
    ''' rShiftCode addresses the name arrays and R_Name alike.
    ''' </summary>
    Dim rShiftName() As String
    ''' <summary>
    ''' Number of non-blank shift rows minus one; because blank rows leave gaps, it is not the
    ''' arrays' upper bound.
    ''' </summary>
    Dim rShift_Cnt As Short
    Dim rShiftName1() As String
    Dim rShiftName2() As String
    Dim rShiftName3() As String
    Dim rShiftCode() As String

    ''' <summary>
    ''' Rows of the PersonWorkDisp config; only element 0 is read, for window size, manager password
    ''' and holiday and rescue texts.
    ''' </summary>
    Public rPersonWorkList() As ClassConfig.TYPE_Config
    Dim rPersonWork_cnt As Short
    ''' <summary>
    ''' Rows of the PersonWorkDisp1Day config; element 0 holds the band times, fonts, colours and
    ''' screen-width tiers used throughout the form.
    ''' </summary>
    Public rPersonWork1day() As ClassConfig.TYPE_Config
    Dim rPersonWork1day_cnt As Short

    Dim MenuBtnConfig As ClassConfig.TYPE_Config

    Dim r_MeTop As Integer
    Dim r_MeLeft As Integer
    Dim r_MeHeight As Integer
    Dim r_MeWidth As Integer

    Public R_UserCode As String = ""
    Public UserName As String
    Public UserAuthority As String

    Public R_CommandLine As String = ""
    Public R_CommandLineArgs() As String = {""}

    Private wDepart() As ClassDepart.TYPE_Depart
    Private wDepart_Cnt As Short
    Dim R_DemoDepart As String

    Private R_Name() As ClassName.TYPE_Name
    Private R_Name_Cnt As Short = -1
    Private R_NameReadFlg As Short
    Private R_NameNenTuki() As ClassName.TYPE_Name
    Private R_NameNenTuki_Cnt As Short
    Private R_RadioBtn1Day As String  '１日表示のラジオボタンの状態
    ''' <summary>
    ''' Latch for the day-band start: set when the refresh at M90_yobi11 runs and cleared at
    ''' M90_yobi12, so the sixty ticks inside that minute refresh only once.
    ''' </summary>
    Dim r_TimerFlg As String = "Off"    'プログラムが時間でデータ更新するためのフラグ
    ''' <summary>
    ''' Same latch for the night-band start, set at M90_yobi21 and cleared at M90_yobi22.
    ''' </summary>
    Dim r_TimerFlg2 As String = "Off"    'プログラムが時間でデータ更新するためのフラグ
    ''' <summary>
    ''' "On" while the night band is current, from M90_yobi21 until M90_yobi11; Label_ColorSet
    ''' chooses panel and text colours from it.
    ''' </summary>
    Dim r_1730Timer As String = "Off"
    Private StartDir As String
    Private ProcName As String
    Dim newday As Date
    ''' <summary>
    ''' Days from today to the shown date: 0 is today and -1 is yesterday. Prev/Next, the calendar,
    ''' the timer and the early-morning rule change it.
    ''' </summary>
    Public r_addNissu As Integer = 0
    ''' <summary>
    ''' Stays "Off" until the first date change or timed refresh. While it is Off,
    ''' Radio_1Day_Checked runs Frm_1dayConfig, whose scaling multiplies the present positions and
    ''' so must not be repeated.
    ''' </summary>
    Dim r_NissuFlg As String = "Off"

    ''' <summary>
    ''' Work records for the whole shown month, reloaded on every refresh.
    ''' </summary>
    Private rPersonWorkJournall() As ClassPersonWork.Type_PersonWork
    Private rPersonWorkJournall_Cnt As Short '配列数

    Private rPersonWorkJournallNext() As ClassPersonWork.Type_PersonWork
    Private rPersonWorkJournallNext_Cnt As Short '配列数
    Private R_meBackColor As String = ""
    Private R_ManagerPersonFlg As String = ""
    Private R_ManagerPassword As String = ""
    Public IsAdminMode As Boolean = False ' 管理者権限フラグ
    Private AuthenticatedUserID As String = "" ' 認証されたユーザーID
    Private AuthenticatedPassword As String = "" ' 認証されたパスワード
    Private INI_IconPath As String
    Private StartFrm As PersonWorkStart

    Private bmp As System.Drawing.Bitmap

    '更新済みラベル管理用Hashtable
    Private Ht_UpdLbl As New Hashtable
    ''更新済みラベルの色(Red)
    Private Color_Upd As Color = Color.Red
    ''更新済みラベルの色(Red反転)
    Private Color_Upd_Reverse As Color = Color.Pink
    ''更新済みラベルの色(Red明るい)
    Private Color_Upd_Light As Color = Color.Pink

    Private TaikiLabelBackColorName As String
    Private TaikiLabelForeColorName As String
    ''' <summary>
    ''' Header labels listed here take the standby colours instead of their shift's own; filled from
    ''' M90_yobi31.
    ''' </summary>
    Private TaikiLabelCtrlNames() As String

    Private Set_ShiftCode As String
    Private Set_LabelTag As String
    ''' <summary>
    ''' When HxUserCode is empty, the Windows user name is used; Me_Load later sets R_UserCode again
    ''' from the /u option or the same user name.
    ''' </summary>
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '利用者が未入力の場合にセット
        If HxUserCode = "" Then
            R_UserCode = Environment.UserName
        End If

    End Sub

    ''' <summary>
    ''' Reads the settings, sizes and places the window, runs the first refresh and starts the
    ''' timer. The form is hidden while controls move and shown at the end; an exception shows its
    ''' text and leaves the form as far as it got.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            cPersonWorkDisp1D = Me

            Dim clsCom As New ClassCommon

            ' The path is relative to the working folder. When it cannot be read, the user may
            ' fall back to DEFAULT.ini; a No, or a second failure, ends the load before any
            ' setting is read.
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

            Dim clsDep As New ClassDepart
            Dim clsCon As New ClassConfig

            Cursor.Current = Cursors.WaitCursor
            Me.Visible = False
            Me.MaximizeBox = False

            ' A value given after /u on the command line takes precedence over the Windows user
            ' name.
            R_UserCode = GetCommandLineOption("/u")
            If R_UserCode = "" Then
                R_UserCode = Environment.UserName
            End If

            '◎日直設定（日勤帯、当直帯）の読込
            Dim iLcnt As Integer
            ' GetConfig_Cnt is treated as an upper bound here: the array is ReDimmed to it and
            ' read from 0 through it.
            rPersonWork_cnt = -1
            clsCon.KeyD_Config.M90_configname = "PersonWorkDisp"
            If clsCon.ConfigSelect(14, clsCon.KeyD_Config, "") <> "NG" Then
                rPersonWork_cnt = clsCon.GetConfig_Cnt()
                ReDim rPersonWorkList(rPersonWork_cnt)
                For iLcnt = 0 To rPersonWork_cnt
                    rPersonWorkList(iLcnt) = clsCon.Get_Back_Config(iLcnt)
                Next
            End If
            ' The holiday label text comes from the first PersonWorkDisp row; this line and the
            ' later reads of rPersonWorkList(0) need that row to exist.
            Lbl_Holiday.Text = rPersonWorkList(0).M90_yobi22.Trim

            '◎１日単位の設定（日勤帯、当直帯）の読込
            rPersonWork1day_cnt = -1
            clsCon.KeyD_Config.M90_configname = "PersonWorkDisp1Day"
            If clsCon.ConfigSelect(14, clsCon.KeyD_Config, "") <> "NG" Then
                rPersonWork1day_cnt = clsCon.GetConfig_Cnt()
                ReDim rPersonWork1day(rPersonWork1day_cnt)
                For iLcnt = 0 To rPersonWork1day_cnt
                    rPersonWork1day(iLcnt) = clsCon.Get_Back_Config(iLcnt)
                Next
            End If

            ' When no band times are set, the day starts at 08:30 and the night at 17:30. The
            ' yobi12 and yobi22 values, one minute later, are the times at which Timer1_Tick
            ' releases its latches.
            If Trim(rPersonWork1day(0).M90_yobi11) = "" Then
                MsgBox("日勤帯、当直帯の時間が設定されていません。")
                rPersonWork1day(0).M90_yobi11 = "08:30"
                rPersonWork1day(0).M90_yobi12 = "08:31"
                rPersonWork1day(0).M90_yobi21 = "17:30"
                rPersonWork1day(0).M90_yobi22 = "17:31"
            End If
            If Trim(rPersonWork1day(0).M90_value) <> "" Then
                Me.Text = Trim(rPersonWork1day(0).M90_value)
            Else
                Me.Text = "当直･日直表　表示"
            End If
            If rPersonWork1day(0).M90_yobi31.Trim = "" Then
                ' Default names of the standby header labels, used when M90_yobi31 is empty.
                rPersonWork1day(0).M90_yobi31 = "Label1|Label114|Label116|Label117"
            End If
            TaikiLabelCtrlNames = rPersonWork1day(0).M90_yobi31.Trim.Split("|")

            If rPersonWork1day(0).M90_yobi35.Trim = "" Then
                rPersonWork1day(0).M90_yobi35 = "Linen|Black"
            End If
            ' M90_yobi35 holds back|fore colour names for the standby headers, and each empty part
            ' falls back on its own: "|Red" gives a Linen back colour with Red text.
            Dim vData As String() = rPersonWork1day(0).M90_yobi35.Trim.Split("|")
            TaikiLabelBackColorName = vData(0).Trim
            If TaikiLabelBackColorName = "" Then TaikiLabelBackColorName = "Linen"
            If vData.Length >= 2 AndAlso vData(1).Trim <> "" Then
                TaikiLabelForeColorName = vData(1).Trim
            Else
                TaikiLabelForeColorName = "Black"
            End If

            ' The starting size comes from M90_yobi5 and yobi6; Frm_1dayConfig sets the size again
            ' during the first refresh.
            Me.Height = Val(rPersonWorkList(0).M90_yobi5)
            Me.Width = Val(rPersonWorkList(0).M90_yobi6)

            R_ManagerPassword = rPersonWorkList(0).M90_yobi11.Trim

            Dim MeTop As String = ""
            Dim R_Tag As String = ""

            clsCom.All_load(Me, TextBox1, "", MeTop, "", "", 0, 0, 0, 0, 0, 0, R_Tag)
            ' The first field of the tag returned by All_load; 0 or an unreadable value becomes
            ' 12. Local_Unload writes the value back in the same first position.
            R_NameReadFlg = Val(DevClassLib.ClassCommon.GetSplitData(0, R_Tag, "|"))
            If R_NameReadFlg = 0 Then R_NameReadFlg = 12
            '初期表示位置の指定..指定がない場合

            If Me.Top = -1 And Me.Left = -1 Then  '初期表示位置の指定
                ' When both Top and Left are -1, the form is placed under a new PersonWorkStart,
                ' overlapping its bottom by 35 pixels.
                cPersonWorkStart = New PersonWorkStart
                Me.Top = cPersonWorkStart.Top + cPersonWorkStart.Height - 35     '左右は最大化
                Me.Left = cPersonWorkStart.Left
            End If

            ' Keeps the bottom edge inside the working area: with an area 1040 high and Top 100, a
            ' height of 1200 becomes 940.
            If Me.Height > Sagyou_heigth And Me.Top > 0 Then
                Me.Height = Sagyou_heigth - Me.Top
            End If

            'デモ用（機能十分デモ）
            clsCon.KeyD_Config.M90_configname = "DepartInfo"
            clsCon.ConfigSelect(15, clsCon.KeyD_Config, "")
            ' Only yobi1 of the first DepartInfo row is read; it is compared with the demo
            ' facility name at the end of the load.
            R_DemoDepart = clsCon.Get_Back_Config(0).M90_yobi1

            r_scale = CStr(100)

            r_MeTop = Me.Top
            r_MeLeft = Me.Left
            r_MeHeight = Me.Height
            r_MeWidth = Me.Width

            ' The icon folder is the document path plus IconPath, with a trailing backslash added
            ' so that file names can be appended.
            INI_IconPath = ClassCommon.GetDefault("資料先Path") & ClassCommon.GetDefault("IconPath")
            If INI_IconPath.EndsWith("\") = False Then INI_IconPath &= "\"

            ' The menu config must be read before Button_Load, which builds the icon paths from
            ' it.
            Select_Config_MenuBtn()
            Button_Load()

            ' The first refresh runs before Shown, so the early-morning rule in Radio_1Day_Checked
            ' can switch the display to yesterday.
            Radio_1Day_Checked()
            ' Every label directly on the form gets the click handler; Label_Click then acts only
            ' on body cells.
            For Each Lbl As Label In Me.Controls.OfType(Of Label)()
                AddHandler Lbl.Click, AddressOf Me.Label_Click
            Next

            ' One-second ticks let Timer1_Tick catch each band-boundary minute.
            Timer1.Interval = 1000
            Timer1.Enabled = True   '初期状態でTimerを開始する必要がある


            clsCom = Nothing
            clsCon = Nothing

            Me.Visible = True

            Cursor.Current = Cursors.Default
            ' In the demo department the export button is disabled. The Exit Sub comes after every
            ' other step of the load.
            If R_DemoDepart = "架空の施設" Then
                MsgBox("試用版は【Excel出力】ボタンは使用できません。")
                Btn_Excel.Enabled = False
                Exit Sub
            Else
                Btn_Excel.Enabled = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    Private Sub PersonWorkDisp1D_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' From here on, the early-morning rule in Radio_1Day_Checked no longer applies.
        Flg_Shown = True

    End Sub

    ''' <summary>
    ''' Snaps the window to the top or left edge of its current screen when it has been dragged past
    ''' it, then applies the minimum width and maximum height from the config.
    ''' </summary>
    Private Sub Me_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd

        Cursor.Current = Cursors.WaitCursor
        '最大化された時の高さは PrimaryScreen.WorkingArea .Height(全体  Bounds.Height)
        '最大化された時の幅は PrimaryScreen.WorkingArea .Width(全体 Bounds.Width)
        'マルチモニタ対応版

        Dim myScreen As Screen = System.Windows.Forms.Screen.FromControl(Me)

        ' This applies only to screens whose origin is at 0 or less: Bounds.Y 0 with Top -8 gives
        ' Top 0, while a screen starting at Y 1080 is left alone.
        If myScreen.Bounds.Y >= Me.Top And myScreen.Bounds.Y <= 0 Then
            Me.Top = myScreen.Bounds.Y
        End If

        If myScreen.Bounds.X >= Me.Left And myScreen.Bounds.X <= 0 Then
            Me.Left = myScreen.Bounds.X
        End If

        If Me.Height > myScreen.Bounds.Height Or Me.Width > myScreen.Bounds.Width Then   '最大高さにしている場合
        End If

        r_MeTop = Me.Top
        r_MeLeft = Me.Left
        r_MeWidth = Me.Width

        '最小サイズを超えてはいないか？
        If Me.Width < Val(rPersonWorkList(0).M90_yobi6) Then
            ' A width below M90_yobi6 grows back to that minimum.
            Me.Width = Val(rPersonWorkList(0).M90_yobi6)
        End If
        ' A height above M90_yobi9 shrinks to that maximum.
        If Me.Height > Val(rPersonWorkList(0).M90_yobi9) Then
            Me.Height = Val(rPersonWorkList(0).M90_yobi9)
        End If

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Resets the display for a new date: it empties the tagged shift labels, lays out the date bar
    ''' and the two band panels, and colours the date by weekday. Radio_1Day_Checked calls it after
    ''' scaling and before filling, so the holiday colours set there override the weekday colours
    ''' set here.
    ''' </summary>
    Private Sub Frm_InitialConfig()
        '画面起動時の表示に戻す

        For imCnt As Integer = 0 To Me.Controls.Count - 1
            Dim mctl() As String = Split(Me.Controls(imCnt).Tag, "|")
            Dim mylbl As Label

            ' Labels with a shift code in field 1 and any value in field 2 are emptied, headers
            ' and body cells alike; the fill that follows writes them again.
            If mctl.Length >= 3 Then
                If TypeName(Me.Controls.Item(imCnt)) = "Label" And mctl(1) <> "" And mctl(2) <> "" Then
                    mylbl = Me.Controls.Item(imCnt)
                    mylbl.Text = ""
                End If
            End If

        Next

        Btn_Excel.Top = 3
        ' On narrow layouts, where the form is no wider than M90_yobi8, the export button sits two
        ' pixels higher.
        If Me.Width <= Val(rPersonWork1day(0).M90_yobi8) Then
            Btn_Excel.Top = 1
        End If
        Btn_Excel.Left = Me.Width - Btn_Excel.Width - 30
        Btn_Excel.Visible = True

        Btn_Excel.TabIndex = 1
        Btn_Nissi.TabIndex = 2
        BtnPrev.TabIndex = 3
        BtnNext.TabIndex = 4
        newday = Now.AddDays(r_addNissu)
        ' The date shows as month, day and abbreviated day name, with the full yyyy/MM/dd date as
        ' its tooltip; the day name follows the current culture.
        Me.LblDate.Text = newday.ToString("M月d日(ddd)")
        Me.ToolTipBtn.SetToolTip(Me.LblDate, newday.ToString("yyyy/MM/dd"))
        Me.LblDate.Visible = True
        Me.LblDate.Top = 5

        ' Places the date label a little left of centre: on a 1050-wide form, Left = 500 - label
        ' width. The Prev and Next buttons, the holiday and rescue labels and the radio button are
        ' placed relative to it next, so this line must come first.
        Me.LblDate.Left = Me.Width / 2.1 - Me.LblDate.Width
        ' Sunday is red, Saturday blue and other days black on white; a holiday found in
        ' Radio_1Day_Checked later turns the date red as well.
        Select Case newday.DayOfWeek
            Case DayOfWeek.Sunday
                Me.LblDate.BackColor = Color.Red
                Me.LblDate.ForeColor = Color.White
                Lbl_Holiday.ForeColor = Color.Red
                Lbl_Rescue.ForeColor = Color.Red
            Case DayOfWeek.Saturday
                Me.LblDate.BackColor = Color.Blue
                Me.LblDate.ForeColor = Color.White
                Lbl_Holiday.ForeColor = Color.Blue
                Lbl_Rescue.ForeColor = Color.Blue
            Case Else
                Me.LblDate.BackColor = Color.White
                Me.LblDate.ForeColor = Color.Black
                Lbl_Holiday.ForeColor = Color.Black
                Lbl_Rescue.ForeColor = Color.Black
        End Select

        BtnPrev.Top = Me.LblDate.Top + 1
        BtnPrev.Left = Me.LblDate.Left - BtnPrev.Width - 5

        BtnNext.Top = Me.LblDate.Top + 1
        BtnNext.Left = Me.LblDate.Left + Me.LblDate.Width + 5

        Lbl_Rescue.Top = Me.LblDate.Top
        Lbl_Rescue.Left = BtnNext.Left + BtnNext.Width + 10

        Lbl_Holiday.Top = Me.LblDate.Top
        Lbl_Holiday.Left = BtnPrev.Left - Lbl_Holiday.Width - 10

        Radio_Nikkin.Top = Me.LblDate.Top + 10
        Radio_Nikkin.Left = Lbl_Holiday.Left - Radio_Nikkin.Width - 10

        Lbl_Nikkin.Text = rPersonWork1day(0).M90_yobi13
        Lbl_Nikkin.Top = 1
        Lbl_Nikkin.Left = 1
        ' The day panel takes the top half of the form less 60 pixels. The night panel starts 5
        ' pixels below it and stretches down to Lbl_Taiki, so Lbl_Taiki's position fixes its
        ' height. SendToBack keeps both panels behind the roster labels.
        Lbl_Nikkin.Height = Me.Height / 2 - 60

        Lbl_Nikkin.Width = Me.Width - 15
        Lbl_Nikkin.SendToBack()
        Lbl_Nikkin.Visible = True

        Lbl_Totyoku.Text = rPersonWork1day(0).M90_yobi14
        Lbl_Totyoku.Top = Lbl_Nikkin.Top + Lbl_Nikkin.Height + 5
        Lbl_Totyoku.Left = Lbl_Nikkin.Left

        Lbl_Totyoku.Height = Lbl_Taiki.Top - Lbl_Totyoku.Top
        Lbl_Totyoku.Width = Lbl_Nikkin.Width
        Lbl_Totyoku.SendToBack()
        Lbl_Totyoku.Visible = True


        ' The standby strip stretches to 15 pixels short of the form's right edge.
        Lbl_Taiki.Width = Me.Width - (Lbl_Taiki.Left + 15)

        '画面起動時の表示に戻す
        Me.FormBorderStyle = FormBorderStyle.FixedSingle

    End Sub

    ''' <summary>
    ''' Colours the band panels and labels for the band held in r_1730Timer. With M90_yobi25 = "1",
    ''' the day and night colours (yobi23 and yobi24) swap at night so that the current band keeps
    ''' one colour; with any other value they stay fixed.
    ''' </summary>
    Private Sub Label_ColorSet()

        If rPersonWork1day(0).M90_yobi25 = "1" Then
            If r_1730Timer = "Off" Then
                Lbl_Nikkin.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi23)
                Lbl_Totyoku.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi24)
                Lbl_Holiday.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi23)
                Lbl_Rescue.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi23)
            Else
                Lbl_Nikkin.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi24)
                Lbl_Totyoku.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi23)
                Lbl_Holiday.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi24)
                Lbl_Rescue.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi24)
            End If

        Else
            Lbl_Nikkin.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi23)
            Lbl_Totyoku.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi24)
            Lbl_Holiday.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi23)
            Lbl_Rescue.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi23)
        End If

        '待機情報の背景色
        Lbl_Taiki.BackColor = Color.FromName(rPersonWork1day(0).M90_yobi30)

        Radio_Nikkin.BackColor = Lbl_Nikkin.BackColor
        ' Radio_Nikkin only takes the day panel's colour and stays hidden.
        Radio_Nikkin.Visible = False

        Dim M90_yobi20 As String = rPersonWork1day(0).M90_yobi20 '文字色

        Dim mctl() As String
        Dim mylbl As Label

        For imCnt As Integer = 0 To Me.Controls.Count - 1
            mctl = Split(Me.Controls(imCnt).Tag, "|")
            If mctl.Length >= 3 Then
                ' Only labels of the inactive band get the M90_yobi20 text colour: band 1 at
                ' night, band 2 during the day. Body labels first take their own colour back;
                ' headers take theirs in Radio_1Day_Checked.
                If TypeName(Me.Controls.Item(imCnt)) = "Label" And (mctl(0) = "拡大" Or mctl(0) = "待機") And (mctl(2) = "Hd" Or mctl(2) = "Bd") Then
                    If mctl(2) = "Bd" Then Me.Controls.Item(imCnt).ResetForeColor()
                    If r_1730Timer = "On" And mctl(3) = "1" Then
                        mylbl = Me.Controls.Item(imCnt)
                        mylbl.ForeColor = Color.FromName(M90_yobi20)
                    End If
                    If r_1730Timer = "Off" And mctl(3) = "2" Then
                        mylbl = Me.Controls.Item(imCnt)
                        mylbl.ForeColor = Color.FromName(M90_yobi20)
                    End If
                End If
                ' Time-band labels reset their text colour, then take the inactive-band colour by
                ' the same band rule as the roster labels.
                If TypeName(Me.Controls.Item(imCnt)) = "Label" And mctl(0) = "時間帯" Then
                    Me.Controls.Item(imCnt).ResetForeColor()
                    If r_1730Timer = "On" And mctl(3) = "1" Then
                        mylbl = Me.Controls.Item(imCnt)
                        mylbl.ForeColor = Color.FromName(M90_yobi20)
                    End If
                    If r_1730Timer = "Off" And mctl(3) = "2" Then
                        mylbl = Me.Controls.Item(imCnt)
                        mylbl.ForeColor = Color.FromName(M90_yobi20)
                    End If
                End If
                ' A fifth field of 待機 marks standby labels: body cells turn black and headers take
                ' TaikiLabelForeColorName. Because this check runs last, it overrides the band
                ' rule above.
                If mctl.Length > 4 Then
                    If TypeName(Me.Controls.Item(imCnt)) = "Label" And mctl(4) = "待機" Then
                        If mctl(2) = "Bd" Then
                            mylbl = Me.Controls.Item(imCnt)
                            mylbl.ForeColor = Color.Black
                        Else
                            mylbl = Me.Controls.Item(imCnt)
                            mylbl.ForeColor = Color.FromName(TaikiLabelForeColorName)
                        End If
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Picks the form size and the scale from the width of the screen holding the form, against
    ''' three ascending thresholds. Up to yobi8 it uses yobi6, 7 and 9; up to yobi18 it uses yobi16,
    ''' 17 and 19; anything wider uses yobi26, 27 and 29. With thresholds 1366, 1600 and 1920, a
    ''' 1920 screen takes the third set.
    ''' </summary>
    Private Sub Frm_1dayConfig()

        Dim ritu As Decimal = 1
        Dim wheight, wwidth As Decimal

        Dim N_sagyou_Width As Integer = Screen.FromControl(Me).Bounds.Width  '全体の作業領域の幅
        ' Val of an empty threshold is 0, so that tier is skipped.
        If N_sagyou_Width <= CInt(Val(rPersonWork1day(0).M90_yobi8)) Then
            wheight = Val(rPersonWork1day(0).M90_yobi6)
            wwidth = Val(rPersonWork1day(0).M90_yobi7)
            ritu = Val(rPersonWork1day(0).M90_yobi9)
        ElseIf N_sagyou_Width <= CInt(Val(rPersonWork1day(0).M90_yobi18)) Then
            wheight = Val(rPersonWork1day(0).M90_yobi16)
            wwidth = Val(rPersonWork1day(0).M90_yobi17)
            ritu = Val(rPersonWork1day(0).M90_yobi19)
        ElseIf N_sagyou_Width <= CInt(Val(rPersonWork1day(0).M90_yobi28)) Then
            wheight = Val(rPersonWork1day(0).M90_yobi26)
            wwidth = Val(rPersonWork1day(0).M90_yobi27)
            ritu = Val(rPersonWork1day(0).M90_yobi29)
        Else
            wheight = Val(rPersonWork1day(0).M90_yobi26)
            wwidth = Val(rPersonWork1day(0).M90_yobi27)
            ritu = Val(rPersonWork1day(0).M90_yobi29)
        End If

        ' Scaling runs before the new size is set, and it multiplies the present positions, so it
        ' runs only while r_NissuFlg is Off.
        LoadLarge(Me, ritu)
        Me.Height = wheight
        Me.Width = wwidth
    End Sub

    ''' <summary>
    ''' Full refresh for the shown date. It reloads master data, scales the layout once, resets the
    ''' layout, reads the month's records, fills the headers, holiday marks and body cells, then
    ''' sets the band and its colours.
    ''' </summary>
    Private Sub Radio_1Day_Checked()
        Dim CC As New ClassCommon
        Dim ClsPW As New ClassPersonWork
        '１日表示
        Dim iLcnt As Integer
        Dim xl_line As String()
        Dim name_line() As String
        Dim mctl() As String
        Dim wData() As String
        Dim dayOfMonth As String
        Dim newHH As String

        ' Before the form is first shown, and only when today is selected, a clock earlier than
        ' the day-band start shows yesterday instead, because the night band that began then is
        ' still running.
        newday = Now.AddDays(r_addNissu)
        If Flg_Shown = False AndAlso r_addNissu = 0 Then
            newHH = Now.ToString("HH:mm")

            ' HH:mm strings compare correctly as text because both are zero-padded: "07:45" <
            ' "08:30".
            If newHH < rPersonWork1day(0).M90_yobi11 Then
                r_addNissu = -1
                newday = Now.AddDays(r_addNissu)
            End If
        End If

        ' DataIn must run before the fills, because it reloads the shift names, rewrites the label
        ' tags and rebuilds the rShift arrays used below.
        DataIn()

        If r_NissuFlg = "Off" Then
            Frm_1dayConfig() '設定値を読み込みます
        End If

        Frm_InitialConfig()
        dayOfMonth = newday.ToString("dd")
        ' Records are read for the whole month, keyed by yyyy/MM; the day is picked out of each
        ' record further down.
        ClsPW.KeyD_PersonWork.M01_startdate = newday.ToString("yyyy/MM")
        If ClsPW.PersonWorkGetRows(10) = "OK" Then
            rPersonWorkJournall_Cnt = ClsPW.GetRecordCount()
            ' GetRecordCount returns a count, so the upper bound is count - 1, unlike the config
            ' arrays, which use their count as the bound.
            ReDim rPersonWorkJournall(rPersonWorkJournall_Cnt - 1)
            For iLcnt = 0 To rPersonWorkJournall_Cnt - 1
                rPersonWorkJournall(iLcnt) = ClsPW.Back_PersonWork(iLcnt)
            Next
        Else
            ' With no records the old array is kept, but every loop over it runs zero times.
            rPersonWorkJournall_Cnt = 0
        End If
        For imCnt As Integer = 0 To Me.Controls.Count - 1
            mctl = Split(Me.Controls(imCnt).Tag, "|")
            If mctl.Length >= 3 Then
                ' Header cells show the short name of their shift, found by the code in tag field
                ' 1.
                If TypeName(Me.Controls.Item(imCnt)) = "Label" And (mctl(0) = "拡大" Or mctl(0) = "待機") And mctl(2) = "Hd" Then
                    If Trim(mctl(1)) <> "" Then
                        ' A header whose code is not among the shift codes keeps the empty text
                        ' left by Frm_InitialConfig.
                        Dim idx As Integer = Array.IndexOf(rShiftCode, mctl(1))
                        If idx <> -1 Then
                            Dim wVdata As String = rShiftName3(idx)
                            ' rShiftName3 holds back|fore colour names such as LightBlue|Navy.
                            ' With only one part, the header keeps its current colours.
                            wData = Split(wVdata, "|")
                            If wData.Length >= 1 Then

                                Me.Controls(imCnt).Text = rShiftName1(idx)

                                ' Standby header names from TaikiLabelCtrlNames take the standby
                                ' colours ahead of the shift's own.
                                If TaikiLabelCtrlNames.Contains(Me.Controls(imCnt).Name) Then
                                    Me.Controls(imCnt).BackColor = Color.FromName(TaikiLabelBackColorName)
                                    Me.Controls(imCnt).ForeColor = Color.FromName(TaikiLabelForeColorName)
                                ElseIf wData.Length >= 2 Then
                                    Me.Controls(imCnt).BackColor = Color.FromName(wData(0))
                                    Me.Controls(imCnt).ForeColor = Color.FromName(wData(1))
                                End If
                            End If
                        End If
                    End If
                End If

            End If
        Next
        Lbl_Holiday.Visible = False
        Lbl_Rescue.Visible = False

        ' The two-digit day text, such as "05", selects this day's calendar entry. A non-empty
        ' first part marks a holiday and turns the date red. Part 1 or part 2 equal to M90_yobi23
        ' shows the rescue label with the text M90_yobi24.
        wData = Split(R_NameNenTuki(0).yobiTbl(dayOfMonth), "|")
        If wData.Length >= 3 Then
            If wData(0) <> "" Then
                Lbl_Holiday.Visible = True
                Me.LblDate.BackColor = Color.Red
                Me.LblDate.ForeColor = Color.White
                Lbl_Holiday.ForeColor = Color.Red
                Lbl_Rescue.ForeColor = Color.Red
            End If
            If wData(1) = rPersonWorkList(0).M90_yobi23 Or wData(2) = rPersonWorkList(0).M90_yobi23 Then
                Lbl_Rescue.Text = rPersonWorkList(0).M90_yobi24
                Lbl_Rescue.Visible = True
            End If
        End If

        ' The updated-label table is emptied on every refresh.
        Me.Ht_UpdLbl.Clear()

        For imCnt As Integer = 0 To Me.Controls.Count - 1
            mctl = Split(Me.Controls(imCnt).Tag, "|")
            If mctl.Length >= 3 Then
                If TypeName(Me.Controls.Item(imCnt)) = "Label" And (mctl(0) = "拡大" Or mctl(0) = "待機") And mctl(2) = "Bd" Then
                    For i As Integer = 0 To rPersonWorkJournall_Cnt - 1

                        ' A record fills a body cell when its shift code equals tag field 1 and
                        ' its link division equals tag field 3. The cell text is cleared for each
                        ' matching record, so when several match, the last one with a day entry
                        ' wins.
                        If mctl(1) = rPersonWorkJournall(i).M01_shiftCode And mctl(3) = rPersonWorkJournall(i).M01_linkdivision Then
                            ' M01_workday is indexed by day minus one, so day text "05" gives
                            ' element 4; the entry is split on "|".
                            xl_line = Split(rPersonWorkJournall(i).M01_workday(Val(dayOfMonth - 1)), "|")

                            If xl_line.Length >= 2 Then


                                Me.Controls(imCnt).Text = ""
                                ' Each day has two slots: slot 1 reads fields 1 and 2, slot 2
                                ' reads fields 4 and 5. The first field of each pair is a name and
                                ' the second is shown after it.
                                For iLcnt2 As Integer = 1 To 2  '時間帯は２フィールド区切りの構成
                                    Dim ipos As Integer = iLcnt2 * 3 - 2 '時間帯はkikanCode|jikan|setnaikanCode|bikou|と設定
                                    If Trim(xl_line(ipos)) <> "" Then
                                        ' With tag field 5 empty, both slots show, one per line;
                                        ' the newline before slot 2 is added even when slot 1 was
                                        ' empty.
                                        If iLcnt2 = 2 And mctl(5) = "" Then
                                            Me.Controls(imCnt).Text = Me.Controls(imCnt).Text & vbNewLine
                                        End If
                                        ' When the second field is 11 characters or longer, the
                                        ' name is shortened so that the longer text fits.
                                        If Len(xl_line(ipos + 1)) >= 11 Then  '拡張済みデータの表示
                                            name_line = Split(xl_line(ipos), "　")
                                            If name_line.Length >= 2 Then
                                                ' The name is split at a full-width space into
                                                ' surname and given name. A surname of three or more
                                                ' characters is cut to three; a two-character
                                                ' surname gets one given character; a one-character
                                                ' surname gets two. Each case gives three characters
                                                ' in all.
                                                Select Case Len(name_line(0))
                                                    Case Is >= 3
                                                        Me.Controls(imCnt).Text = Me.Controls(imCnt).Text & " " & Mid(name_line(0), 1, 3) & "　" & Trim(xl_line(ipos + 1))
                                                    Case 2
                                                        Me.Controls(imCnt).Text = Me.Controls(imCnt).Text & " " & name_line(0) & Mid(name_line(1), 1, 1) & "　" & Trim(xl_line(ipos + 1))
                                                    Case Else
                                                        Me.Controls(imCnt).Text = Me.Controls(imCnt).Text & " " & name_line(0) & Mid(name_line(1), 1, 2) & "　" & Trim(xl_line(ipos + 1))
                                                End Select


                                            Else
                                                ' A name without a full-width space is cut to its
                                                ' first three characters.
                                                Me.Controls(imCnt).Text = Me.Controls(imCnt).Text & " " & Mid(xl_line(ipos), 1, 3) & "　" & Trim(xl_line(ipos + 1))

                                            End If
                                        Else
                                            Dim bData As String = ""
                                            ' Shorter entries are padded with full-width spaces so
                                            ' that the following text lines up: a 3-character name
                                            ' gets 4 spaces, 4 gets 3, 5 gets 2 and any other
                                            ' length 1. The name itself is cut to 6 characters.
                                            Select Case Len(xl_line(ipos))
                                                Case 3
                                                    bData = "　　　　"
                                                Case 4
                                                    bData = "　　　"
                                                Case 5
                                                    bData = "　　"
                                                Case Else
                                                    bData = "　"
                                            End Select

                                            ' Tag field 5 picks the slots shown: empty shows both,
                                            ' "1" shows only slot 1 and "2" shows only slot 2.
                                            Select Case mctl(5)
                                                Case ""
                                                    Me.Controls(imCnt).Text = Me.Controls(imCnt).Text & " " & Mid(xl_line(ipos), 1, 6) & bData & Trim(xl_line(ipos + 1))
                                                Case "1"
                                                    If iLcnt2 = 1 Then
                                                        Me.Controls(imCnt).Text = Me.Controls(imCnt).Text & " " & Mid(xl_line(ipos), 1, 6) & bData & Trim(xl_line(ipos + 1))
                                                    End If
                                                Case "2"
                                                    If iLcnt2 = 2 Then
                                                        Me.Controls(imCnt).Text = Me.Controls(imCnt).Text & " " & Mid(xl_line(ipos), 1, 6) & bData & Trim(xl_line(ipos + 1))
                                                    End If

                                            End Select
                                        End If


                                    End If
                                Next
                            End If
                        End If

                    Next


                End If
                ' The rotation label shows M90_yobi33 and yobi34 on two lines, whatever the shown
                ' date.
                If TypeName(Me.Controls.Item(imCnt)) = "Label" And mctl(1) = "精神科輪番" Then
                    Me.Controls(imCnt).Text = Trim(rPersonWork1day(0).M90_yobi33) & vbNewLine & rPersonWork1day(0).M90_yobi34
                End If
            End If
        Next


        Lbl_Bumon1.Visible = False
        Lbl_Bumon2.Visible = False
        R_RadioBtn1Day = "On"

        Dim nowtime As String = Now.ToString("HH:mm")

        ' The band follows the clock, not the shown date: with 08:30 and 17:30, 18:00 and 07:00
        ' both give night and 12:00 gives day.
        If nowtime >= rPersonWork1day(0).M90_yobi21 Or nowtime < rPersonWork1day(0).M90_yobi11 Then
            r_1730Timer = "On"
        Else
            r_1730Timer = "Off"
        End If
        ' Colours are set last, after every text fill.
        Label_ColorSet()

    End Sub

    ''' <summary>
    ''' Highlights a clicked body cell and opens the menu for setting duty persons; clicks on
    ''' headers, other labels and the rotation cell only clear the highlight.
    ''' </summary>
    Private Sub Label_Click(sender As Object, e As EventArgs)

        Cursor.Current = Cursors.WaitCursor
        ' Previous highlights are cleared first, so at most one cell stays highlighted.
        Initial_LabelColor()

        Dim mctl() As String = Split(sender.Tag, "|")
        ' The tag and shift code are stored because the menu handler runs later and needs them.
        Set_LabelTag = sender.Tag

        If mctl.Length > 2 Then
            If mctl(2) = "Bd" And mctl(1) <> "精神科輪番" Then
                ' The highlight colour comes from M90_yobi32.
                sender.backcolor = Color.FromName(rPersonWork1day(0).M90_yobi32)
                Set_ShiftCode = Trim(mctl(1))

                Dim vPos As Point = Cursor.Position
                ContextMenuStrip1.Items.Clear()
                ContextMenuStrip1.Items.Add("日当直者設定 (1日)")
                ContextMenuStrip1.Items.Add("日当直者設定 (1か月)")
                ContextMenuStrip1.Show(vPos)
            End If
        End If

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub Initial_LabelColor()
        Dim mctl() As String
        Dim mylbl As Label
        For imCnt As Integer = 0 To Me.Controls.Count - 1

            mctl = Split(Me.Controls(imCnt).Tag, "|")
            If mctl.Length >= 3 Then
                If TypeName(Me.Controls.Item(imCnt)) = "Label" And (mctl(0) = "拡大" Or mctl(0) = "待機") And mctl(2) = "Bd" Then
                    mylbl = Me.Controls.Item(imCnt)
                    mylbl.BackColor = Color.White
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Signs the user in for the clicked shift, then opens the one-day or one-month input form for
    ''' the shown date.
    ''' </summary>
    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        Dim ClickedItem As String = e.ClickedItem.Text
        Select Case ClickedItem
            Case "当直者設定", "日当直者設定 (1日)", "日当直者設定 (1か月)"
                Dim LeftX, TopY As Integer
                ' SignInPosition receives the menu and the config values M90_yobi21 and yobi20,
                ' and returns the position at which the sign-in prompt appears.
                SignInPosition(Me, ContextMenuStrip1, Val(rPersonWorkList(0).M90_yobi21), Val(rPersonWorkList(0).M90_yobi20), LeftX, TopY)

                ' Set_ShiftCode comes from the clicked label. Shift_idx also addresses R_Name
                ' because SectionDataIn keeps the two arrays parallel.
                Dim Shift_idx As Integer = Array.IndexOf(rShiftCode, Set_ShiftCode)
                ' If sign-in fails or is cancelled, the highlight is removed and no form opens. On
                ' success, AuthenticatedUserID is passed to the input form.
                If InputUserPass(rShiftName(Shift_idx) & "の利用者情報を入力してください。", "利用者認証", LeftX, TopY, "UserEmpty", "") = False Then
                    Initial_LabelColor()
                    Exit Sub
                End If

                Select Case ClickedItem
                    Case "日当直者設定 (1か月)"
                        ' Any open input form of the same kind is closed first, so only one stays
                        ' open. The one-day form also gets the clicked label's full tag.
                        cPersonWorkInput?.Close()
                        cPersonWorkInput = New PersonWorkInput("", newday, R_Name(Shift_idx).M09_namecode, AuthenticatedUserID, "", "")
                        cPersonWorkInput.Show()
                    Case Else
                        cPersonWorkInput1D?.Close()
                        cPersonWorkInput1D = New PersonWorkInput1D("", newday, R_Name(Shift_idx).M09_namecode, AuthenticatedUserID, Set_LabelTag, "")
                        cPersonWorkInput1D.Show()
                End Select

        End Select


    End Sub

    ''' <summary>
    ''' Steps back one day; setting r_NissuFlg keeps the refresh from scaling the layout again.
    ''' </summary>
    Private Sub BtnPrev_Click(sender As Object, e As EventArgs) Handles BtnPrev.Click
        r_addNissu = r_addNissu - 1
        r_NissuFlg = "On"
        Radio_1Day_Checked()
    End Sub

    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        r_addNissu = r_addNissu + 1
        r_NissuFlg = "On"
        Radio_1Day_Checked()

    End Sub

    ''' <summary>
    ''' Reloads the master data for the shown date: shift definitions, the month's calendar row and
    ''' departments. It then rewrites the label tags and rebuilds the shift lookup arrays.
    ''' </summary>
    Private Sub DataIn()

        Dim cls As New ClassDevArrange
        Dim clsDep As New ClassDepart
        Dim clsCon As New ClassConfig
        Dim clsGrp As New ClassName
        Dim reccount As Integer
        Dim direct As Short = 120

        clsGrp.KeyD_Name.M09_namedivision = "K06"

        ' K06 rows give the shift definitions. If the select fails, R_Name keeps its previous
        ' contents and count, which is -1 before the first success.
        If clsGrp.NameSelect(direct) = "OK" Then
            R_Name_Cnt = clsGrp.GetName_Cnt()
            R_Name = Nothing
            ReDim R_Name(R_Name_Cnt)
            For i As Integer = 0 To R_Name_Cnt
                R_Name(i) = clsGrp.Get_Back_Name(i)
            Next

        End If

        ' The K07 row is keyed by the shown month, e.g. 202403. When none exists, one cleared
        ' entry is made so that element 0 is there for the holiday check.
        clsGrp.KeyD_Name.M09_namecode = Format(newday, "yyyyMM")
        clsGrp.KeyD_Name.M09_namedivision = "K07"
        If clsGrp.NameSelect(13) = "OK" Then

            R_NameNenTuki_Cnt = clsGrp.GetName_Cnt()

            R_NameNenTuki = Nothing
            ReDim R_NameNenTuki(R_NameNenTuki_Cnt)
            For i As Integer = 0 To R_NameNenTuki_Cnt
                R_NameNenTuki(i) = clsGrp.Get_Back_Name(i)
            Next
        Else
            R_NameNenTuki = Nothing
            ReDim R_NameNenTuki(0)
            clsGrp.NameClear(R_NameNenTuki(0))
        End If


        reccount = 0
        wDepart_Cnt = -1
        ' Only departments with a non-empty yobi1 are kept, packed to the front. The array keeps
        ' its full size, and wDepart_Cnt becomes kept minus one: 6 read with 4 kept gives 3.
        If clsDep.DepartSelect(13, "", "", "") = "OK" Then
            wDepart_Cnt = clsDep.GetDepart_Cnt()
            Erase wDepart
            ReDim wDepart(wDepart_Cnt)

            For i As Integer = 0 To wDepart_Cnt
                If clsDep.Get_Back_Depart(i).M10_yobi1.Trim <> "" Then
                    wDepart(reccount) = clsDep.Get_Back_Depart(i)
                    reccount = reccount + 1
                End If
            Next
            wDepart_Cnt = reccount - 1

        End If

        ' Tags must be written before the fills read them; the lookup arrays are rebuilt only when
        ' name rows exist.
        LabelTagSet(Me)
        If R_Name_Cnt >= 0 Then
            SectionDataIn()
        End If

        clsDep = Nothing
        clsGrp = Nothing


    End Sub

    ''' <summary>
    ''' Copies each non-blank R_Name row into the parallel arrays at the same index and leaves blank
    ''' rows as Nothing, so indexes stay aligned with R_Name. Five rows with row 2 blank give arrays
    ''' of length 5, element 2 empty and rShift_Cnt = 3.
    ''' </summary>
    Private Sub SectionDataIn()
        Dim iLcnt As Integer
        rShift_Cnt = 0
        ReDim rShiftCode(R_Name_Cnt)
        ReDim rShiftName(R_Name_Cnt)
        ReDim rShiftName1(R_Name_Cnt)
        ReDim rShiftName2(R_Name_Cnt)
        ReDim rShiftName3(R_Name_Cnt)
        For iLcnt = 0 To R_Name_Cnt
            If Trim(R_Name(iLcnt).M09_namename) <> "" Then
                rShiftCode(iLcnt) = R_Name(iLcnt).M09_namecode
                rShiftName(iLcnt) = R_Name(iLcnt).M09_namename
                rShiftName1(iLcnt) = R_Name(iLcnt).M09_shortname1
                rShiftName2(iLcnt) = R_Name(iLcnt).M09_shortname2
                rShiftName3(iLcnt) = R_Name(iLcnt).M09_shortname3
                rShift_Cnt = rShift_Cnt + 1
            End If
        Next iLcnt
        rShift_Cnt = rShift_Cnt - 1
    End Sub

    Private Sub PersonWorkDisp1D_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Local_Unload()
        cPersonWorkDisp1D = Nothing

    End Sub

    ''' <summary>
    ''' Saves the form state through All_UNload. The tag starts with R_NameReadFlg, which Me_Load
    ''' reads back as the first field, and the scale text goes in front of the title.
    ''' </summary>
    Private Sub Local_Unload()
        Dim CC As New ClassCommon
        Dim wRunMode As String = "１日表示"
        Dim wRadio1Day As String = "Off"
        Dim R_Tag As String = R_NameReadFlg & "|" & wRunMode & "|待機チェック→" & "|" & wRadio1Day & "|"

        CC.All_UNload(Me, r_scale & "|" & Me.Text, "", "", 0, 0, 0, 0, 0, 0, R_Tag)
    End Sub
    ''' <summary>
    ''' ユーザー認証を行う（UserSignIn.InputUserPass に自画面の利用者・管理者パスワードを渡す）
    ''' </summary>
    Private Function InputUserPass(Optional ByVal prompt As String = "利用者情報を入力してください。", Optional ByVal title As String = "利用者認証", Optional ByVal posX As Integer = -1, Optional ByVal posY As Integer = -1, Optional ByVal mode As String = "", Optional ByVal optData As String = "") As Boolean
        ' Passes the form's user code, manager password and M90_yobi45 to the shared sign-in,
        ' which fills AuthenticatedUserID and AuthenticatedPassword.
        Return UserSignIn.InputUserPass(R_UserCode, R_ManagerPassword, rPersonWorkList(0).M90_yobi45, AuthenticatedUserID, AuthenticatedPassword,
                                        prompt, title, posX, posY, mode, optData)
    End Function


    ''' <summary>
    ''' Returns the value that follows a switch on the command line, matched without regard to case
    ''' and with "/" added when missing. Arguments {exe, /u, A01} give "A01" for "u".
    ''' </summary>
    Private Function GetCommandLineOption(ByVal optChar As String, Optional ByVal dataCnt As Integer = 1) As String
        '  "/"をつけない
        Dim ret As String = ""
        Dim targetChar As String = optChar.ToLower.Trim
        If targetChar.StartsWith("/") = False Then targetChar = "/" & targetChar

        ' Fewer than three arguments means no switch with a value can be present; index 0 is never
        ' checked.
        If R_CommandLineArgs.Length < 3 Then Return ""
        Dim i As Integer
        For i = 1 To R_CommandLineArgs.Length - 1
            If R_CommandLineArgs(i).ToLower.Trim = targetChar Then
                ' With dataCnt of 0 or less, the switch itself is returned, which serves as a
                ' presence test.
                If dataCnt <= 0 Then
                    ret = R_CommandLineArgs(i).Trim
                    Exit For
                Else
                    If R_CommandLineArgs.Length <= i + 1 Then
                        Exit For
                    Else
                        ret = R_CommandLineArgs(i + 1).Trim
                        Exit For
                    End If
                End If
            End If
        Next
        Return ret
    End Function

    Private Sub Btn_PersonWork_Click(sender As Object, e As EventArgs)
        ' Opens the name editor in 部署直 mode, closing any earlier instance first.
        cPersonWorkNameEdit?.Close()
        cPersonWorkNameEdit = New PersonWorkNameEdit("部署直", R_UserCode, "", "")
        cPersonWorkNameEdit.Show()
    End Sub


    Private Sub Btn_2Emergency_Click(sender As Object, e As EventArgs)
        ' Opens the holiday editor for the shown date, closing any earlier instance first.
        cPersonWorkHolidayEdit?.Close()
        cPersonWorkHolidayEdit = New PersonWorkHolidayEdit("", newday, R_UserCode, "", "")
        cPersonWorkHolidayEdit.Show()
    End Sub

    ''' <summary>
    ''' Refreshes at the two band boundaries. With the default times, ticks during 08:30 refresh
    ''' once and set the latch, and a tick at 08:31 releases it; 17:30 and 17:31 work the same way
    ''' for the night band.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim newHH As String = Now.ToString("HH:mm")
        If newHH = rPersonWork1day(0).M90_yobi11 And r_TimerFlg = "Off" Then
            ' The day-band start also returns the display to today.
            r_addNissu = 0
            r_NissuFlg = "On"
            r_1730Timer = "Off"
            Radio_1Day_Checked()
            r_TimerFlg = "On"
        End If

        If newHH = rPersonWork1day(0).M90_yobi12 And r_TimerFlg = "On" Then
            r_TimerFlg = "Off"
        End If

        ' The night-band start keeps the shown date and only switches the band.
        If newHH = rPersonWork1day(0).M90_yobi21 And r_TimerFlg2 = "Off" Then
            r_1730Timer = "On"
            r_NissuFlg = "On"
            Radio_1Day_Checked()
            r_TimerFlg2 = "On"
        End If

        If newHH = rPersonWork1day(0).M90_yobi22 And r_TimerFlg2 = "On" Then
            r_TimerFlg2 = "Off"
        End If

    End Sub

    Private Sub Btn_Nissi_Click(sender As Object, e As EventArgs) Handles Btn_Nissi.Click
        ' Opens the report for the shown date and signed-in user, replacing any open one.
        If cPersonWorkReport IsNot Nothing Then
            cPersonWorkReport.Close()
        End If
        cPersonWorkReport = New PersonWorkReport("", newday, AuthenticatedUserID)
        cPersonWorkReport.Show()
    End Sub

    ''' <summary>
    ''' Writes each label's Tag from the name rows. When a label's name equals one of a row's four
    ''' name fields, the paired template gets the row's code inserted after its third character. For
    ''' example, 拡大||Bd|1 with code 05 becomes 拡大|05|Bd|1.
    ''' </summary>
    Public Sub LabelTagSet(ByVal フォーム As Form)
        Dim i As Integer
        For i = 0 To フォーム.Controls.Count - 1
            Dim Tname As String = TypeName(フォーム.Controls(i))
            Select Case Tname
                Case "Label"
                    ' When several rows name the same label, the last matching row wins; labels
                    ' named in no row keep their designer Tag.
                    For iLcnt As Integer = 0 To R_Name_Cnt     'デフォルトは個人検索
                        Dim myData As String = Trim(R_Name(iLcnt).M09_namecode)
                        Select Case フォーム.Controls(i).Name
                            Case R_Name(iLcnt).M09_yobi31
                                フォーム.Controls(i).Tag = Mid(R_Name(iLcnt).M09_yobi32, 1, 3) & myData & Mid(R_Name(iLcnt).M09_yobi32, 4, 20)
                            Case R_Name(iLcnt).M09_yobi33
                                フォーム.Controls(i).Tag = Mid(R_Name(iLcnt).M09_yobi34, 1, 3) & myData & Mid(R_Name(iLcnt).M09_yobi34, 4, 20)
                            Case R_Name(iLcnt).M09_yobi35
                                フォーム.Controls(i).Tag = Mid(R_Name(iLcnt).M09_yobi36, 1, 3) & myData & Mid(R_Name(iLcnt).M09_yobi36, 4, 20)
                            Case R_Name(iLcnt).M09_yobi37
                                フォーム.Controls(i).Tag = Mid(R_Name(iLcnt).M09_yobi38, 1, 3) & myData & Mid(R_Name(iLcnt).M09_yobi38, 4, 20)
                        End Select
                    Next
                Case Else
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Sets fonts and scales the tagged roster labels by Para_LageRitu after shifting them by the
    ''' Top/Left offsets.
    ''' </summary>
    Public Sub LoadLarge(ByVal フォーム As Form, Optional Para_LageRitu As Decimal = 1, Optional Para_Top As Decimal = 0, Optional Para_left As Decimal = 0)
        Dim Hd As Decimal
        Dim Hd2 As Decimal

        ' M90_yobi2 gives the body font size and an optional alternate size: "11|9" gives 11 and
        ' 9. With one part, or more than two, the alternate is 12.75.
        Dim Hd_amount As String() = Split(rPersonWork1day(0).M90_yobi2, "|")
        Dim IHd_amount As Integer = Hd_amount.Length


        Select Case IHd_amount
            Case 1
                Hd = CType(Hd_amount(0), Decimal)
                Hd2 = 12.75D

            Case 2
                Hd = CType(Hd_amount(0), Decimal)
                Hd2 = CType(Hd_amount(1), Decimal)

            Case Else
                Hd = CType(Hd_amount(0), Decimal)
                Hd2 = 12.75D
        End Select

        Dim mctl() As String

        Dim itxtTop As Decimal
        Dim itxtleft As Decimal
        Dim h_buf As Decimal
        Dim w_buf As Decimal

        For i As Integer = 0 To フォーム.Controls.Count - 1

            ' Only labels, check boxes, buttons and radio buttons go on; every other control type
            ' is skipped.
            Select Case TypeName(フォーム.Controls(i))
                Case "Label", "CheckBox", "Button", "RadioButton"
                Case "Line"
                    Continue For
                Case "ListBox"
                    Continue For
                Case "CommandButton"
                    Continue For
                Case "PictureBox"
                    Continue For
                Case "Image"
                    Continue For
                Case "DirListBox"
                    Continue For
                Case "Frame"
                    Continue For
                Case "Shape"
                    Continue For
                Case "VScrollBar"
                    Continue For
                Case "HScrollBar"
                    Continue For
                Case "SSTab"
                    Continue For
                Case "ListView"
                    Continue For
                Case "DriveListBox"
                    Continue For
                Case "TextBox"
                    Continue For
                Case "ComboBox"
                    Continue For
                Case "Timer"
                    Continue For
                Case Else
                    Continue For
            End Select
            mctl = Split(フォーム.Controls(i).Tag, "|")
            If mctl.Length >= 3 Then

                Dim cFonts As Font = フォーム.Controls(i).Font

                Dim wstyle As Integer = Val(rPersonWork1day(0).M90_yobi5)
                Dim wsize As Decimal = Hd
                ' Field 4 = CR or field 6 = F2 selects the alternate body size.
                If mctl.Length >= 5 Then
                    If mctl(4) = "CR" Then wsize = Hd2
                End If
                If mctl.Length >= 7 Then
                    If mctl(6) = "F2" Then wsize = Hd2
                End If
                ' Headers use font yobi3 at size yobi4 whatever the parsed sizes; body cells use
                ' font yobi1 with style yobi5.
                Select Case mctl(2)
                    Case "Hd"
                        cFonts = New Font(rPersonWork1day(0).M90_yobi3, CSng(rPersonWork1day(0).M90_yobi4))
                    Case "Bd"

                        cFonts = New Font(rPersonWork1day(0).M90_yobi1, CSng(wsize), CType(wstyle, FontStyle))
                End Select

                Dim mwork As Decimal

                ' Only the 拡大, 時間帯 and 待機 kinds are changed. Each is offset first, then its font
                ' is scaled, then its left, top, width and height are multiplied: scale 1.5 with
                ' no offsets turns Left 100 and Width 80 into 150 and 120.
                If mctl(0) = "拡大" Or mctl(0) = "時間帯" Or mctl(0) = "待機" Then
                    フォーム.Controls(i).Visible = True
                    itxtleft = フォーム.Controls(i).Left
                    itxtTop = フォーム.Controls(i).Top
                    mwork = itxtleft - Para_left
                    フォーム.Controls(i).Left = mwork
                    mwork = itxtTop - Para_Top
                    フォーム.Controls(i).Top = mwork

                    フォーム.Controls(i).Font = New Font(cFonts.Name, cFonts.Size * CSng(Para_LageRitu), cFonts.Style)

                    itxtleft = フォーム.Controls(i).Left
                    itxtTop = フォーム.Controls(i).Top
                    h_buf = フォーム.Controls(i).Height
                    w_buf = フォーム.Controls(i).Width

                    mwork = itxtleft * Para_LageRitu
                    フォーム.Controls(i).Left = mwork
                    mwork = itxtTop * Para_LageRitu
                    フォーム.Controls(i).Top = mwork
                    mwork = w_buf * Para_LageRitu
                    フォーム.Controls(i).Width = mwork
                    mwork = h_buf * Para_LageRitu
                    フォーム.Controls(i).Height = mwork

                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Puts an image of the form on the clipboard, then calls the export with the date text.
    ''' </summary>
    Private Sub Btn_Excel_Click(sender As Object, e As EventArgs) Handles Btn_Excel.Click

        Dim cls As New ClassExcel

        Cursor.Current = Cursors.WaitCursor

        ' The capture must happen before the export runs.
        Screen_Caputure(bmp)
        Clipboard.SetDataObject(New Bitmap(bmp), True)  '複製を渡す（Monoのクリップボードは渡した画像そのものを持ち続ける）
        bmp.Dispose()

        cls.Excel_PersonWork("1D", "XslPath", LblDate.Text, Nothing, -1, Nothing, "Meiryo UI", 10, Nothing, Nothing, Nothing, 5, Nothing, Nothing, Nothing, "当直", 1, "日勤", 0)

        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' DoEvents lets pending repaints finish first. CopyFromScreen copies the screen pixels inside
    ''' the form's rectangle, so a window lying over the form is captured as well.
    ''' </summary>
    Private Sub Screen_Caputure(ByRef R_MyImage As System.Drawing.Bitmap)
        Application.DoEvents()
        ' The bitmap is sized to the whole window. The caller owns and disposes it.
        R_MyImage = New System.Drawing.Bitmap(Me.Width, Me.Height)

        Using g As Graphics = Graphics.FromImage(R_MyImage)
            g.CopyFromScreen(Me.Location, Point.Empty, Me.Size)
        End Using

    End Sub
    Private Sub Select_Config_MenuBtn()
        ' Reuses the start form's menu config when that form exists and has it; otherwise the
        ' MenuBtn row is read, or a cleared config is used.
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
            ' Default icon file names when none are configured.
            If .M90_yobi4.Trim = "" Then .M90_yobi4 = "日当直日誌(ワーク君).png"
            If .M90_yobi10.Trim = "" Then .M90_yobi10 = "Excel出力(ワーク君).png"

        End With
    End Sub

    Private Sub Button_Load()

        ' The export button's text fallback breaks onto two lines.
        Button_SetImage(Btn_Excel, INI_IconPath & MenuBtnConfig.M90_yobi10, "Excel出力", "Excel" & vbCrLf & "出力")
        Button_SetImage(Btn_Nissi, INI_IconPath & MenuBtnConfig.M90_yobi4, "日当直日誌")
    End Sub
    ''' <summary>
    ''' Image buttons get an empty text and the caption as a tooltip. An empty path, or any failure
    ''' while loading the image, falls back to plain text (buttonText, or the caption when it is
    ''' empty) with no tooltip.
    ''' </summary>
    Private Sub Button_SetImage(ByRef targetButton As System.Windows.Forms.Button, ByVal imagePath As String, ByVal caption As String, Optional ByVal buttonText As String = "")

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

    Public Shared Function CreateImage(ByVal filename As String) As System.Drawing.Image
        ' Image loading is delegated to PersonWorkStart.
        Return PersonWorkStart.CreateImage(filename)
    End Function

    Private Sub LblDate_Click(sender As Object, e As EventArgs) Handles LblDate.Click
        ' The calendar is placed 5 pixels under the date label.
        Dim calTop As Integer = Me.Top + SystemInformation.CaptionHeight + LblDate.Top + LblDate.Height + 5
        ' The calendar opens 5 pixels below the date label, with the title bar height included in
        ' the vertical position.
        Dim calLeft As Integer = Me.Left + LblDate.Left
        Dim cl As New PwCalendar("", newday, calTop, calLeft, "", "")
        Dim selectedDay As Date

        cl.ShowDialog()
        Dim Result As String = cl.ResultMode
        selectedDay = cl.ResultDate
        cl.Dispose()

        If Result = "OK" Then
            ' The chosen day becomes a day offset from today: picking the 7th on the 10th gives
            ' -3. The refresh then shows that day without rescaling.
            r_addNissu = CInt(DateDiff(DateInterval.Day, Now.Date, selectedDay.Date))
            r_NissuFlg = "On"
            Radio_1Day_Checked()
        End If

    End Sub
End Class
