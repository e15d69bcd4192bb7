' Holds the state of a form that shows three consecutive days for one shift code and lets that
' shift's work labels be edited. The constructor only stores the call parameters. The Load event
' runs InitForm, which restores the layout through DevClassLib, reads configuration and holidays,
' and colours the three day columns. It then looks up the shift in the shift master to set titles,
' colours and common phone numbers, and finally fills the main panel and sub grid. On close, the
' layout is saved, and if TantouUpdate_Cnt is non-zero the parent three-day display is rebuilt at
' TargetDate.
Option Strict On
Option Explicit On
Option Infer Off

Partial Public Class PersonWorkInput3D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True only by the Shown event, so it stays False throughout InitForm.
    ''' </summary>
    Private Flg_Shown As Boolean = False
    Private LastWindowsState As Integer = 0
    ''' <summary>
    ''' -1 matches no entry of LabelTable, so InitForm gives every work label the normal colours
    ''' while this keeps its initial value.
    ''' </summary>
    Private SelectedLabelIndex As Integer = -1
    Private LogActive As Boolean = True
    ''' <summary>
    ''' Any non-zero value makes FormClosed close and rebuild the parent three-day display.
    ''' </summary>
    Private TantouUpdate_Cnt As Integer = 0
    Private Color_Upd As Color = Color.Red
    Private Color_Upd_Reverse As Color = Color.Pink
    Private BodyColsSub As Integer = 6
    ''' <summary>
    ''' Six widths, one for each of the BodyColsSub sub-grid columns.
    ''' </summary>
    Private ColWidthSub() As Integer = {28, 90, 40, 40, 50, 50}
    ''' <summary>
    ''' Indexed by month offset (0 or 1) and day minus one, giving 3 x 31 slots, the same shape as
    ''' PersonHoliday.
    ''' </summary>
    Private PersonDisp(2, 30) As PersonWorkDisp_Type
    ''' <summary>
    ''' Twelve entries, the same count as the labels placed in LabelTable.
    ''' </summary>
    Private UpdateFlgTbl(11) As Boolean
    ''' <summary>
    ''' Default titles, replaced by items 0 and 2 of the shift's M09_shortname2 when the shift is
    ''' found with at least four items.
    ''' </summary>
    Private WorkTitle1 As String = "日直"
    Private WorkTitle2 As String = "当直"
    Private WorkTitleNonTarget As String = "-"
    ''' <summary>
    ''' Set when the shift's M09_linkdivision2 lists the phone-paste token; it decides whether
    ''' GridTel_Init runs.
    ''' </summary>
    Private HasPasteWithTel As Boolean = False
    Private PersonHoliday(2, 30) As PersonWorkHoliday_Type
    ''' <summary>
    ''' The primary screen's working area, read once when the form object is constructed.
    ''' </summary>
    Private SagyouHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Private SagyouWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
    Private R_Proc As String = ""
    Private R_DisplayOptionMode As String = ""
    Private R_DisplayOptionData As String = ""
    Private Ini_Other As String = ""
    Private Ini_InputMode As Integer = 0
    Private TimerMode As String = ""
    Private TimerData As String = ""

    'コンストラクタ
    Public Sub New(ByVal proc As String, _
                   ByVal startDate As Date, _
                   ByVal shiftCode As String, _
                   ByVal userCode As String, _
                   Optional ByVal optMode As String = "", _
                   Optional ByVal optData As String = "")

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        R_Proc = proc
        R_StartDate = startDate
        R_ShiftCode = shiftCode
        R_UserCode = userCode
        ' An empty user code falls back to the Windows login name.
        If R_UserCode = "" Then R_UserCode = Environment.UserName

        R_DisplayOptionMode = optMode
        R_DisplayOptionData = optData

    End Sub

    ''' <summary>
    ''' フォーム初期設定処理
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' フォーム初期設定処理
        InitForm()
    End Sub

    ''' <summary>
    ''' フォーム初期設定処理本体
    ''' </summary>
    Private Sub InitForm()
        Cursor.Current = Cursors.WaitCursor
        ' The form stays hidden while it is built and is shown again at the end of InitForm.
        Me.Visible = False

        Dim daTabName As String = ""
        Dim errFields As String = ""

        'INIファイルより高さ・幅を取得
        Dim start_width As Integer = Me.Width
        Dim start_height As Integer = Me.Height

        'フォームのロード
        Dim cComC As New DevClassLib.ClassCommon
        cComC.All_load(Me, Nothing, "", _
                       daTabName, "", "", _
                       0, 0, 0, 0, 0, 0, errFields)

        '入力した高さ・幅を戻す
        Me.Width = start_width
        Me.Height = start_height

        ' The errFields text left after All_load is kept in Ini_Other.
        Ini_Other = errFields

        Dim LocationDefault As Boolean = False
        ' A position of (-1, -1) is treated as having no stored location; the form moves to (2, 2)
        ' and later takes the configured start size.
        If Me.Top = -1 And Me.Left = -1 Then
            Me.Top = 2
            Me.Left = 2
            LocationDefault = True
        End If

        '表示開始時日付取得
        TargetDate = R_StartDate
        LblDate.Text = TargetDate.ToString("yyyy年 M月")
        TargetDate2 = TargetDate
        LblDate2.Text = TargetDate2.ToString("yyyy年 M月")

        LblMsg.Hide()

        ' コンフィグ情報(登録書式名、値)の取得
        Select_Config()

        ' The minimum size and the start size are applied only after Select_Config has run.
        Me.MinimumSize = New Size(Form_MinWidth, Form_MinHeight)
        If LocationDefault = True Then
            ' 初期表示しか使わない
            Me.Height = Form_StartHeight
            Me.Width = Form_StartWidth
        End If
        Me.Text = PersonWorkInput3DConfig.M90_value
        Me.ToolStripStatusLabel1.Text = GetUserName(R_UserCode) & _
                                        Now.ToString("　HH:mm　")

        PersonHoliday_Read()

        ' フラグ
        FlagLabelTable = New Label(2) {}
        FlagLabelTable(0) = LblFlg1
        FlagLabelTable(1) = LblFlg2
        FlagLabelTable(2) = LblFlg3

        ' 日付
        DayLabelTable = New Label(2) {}
        DayLabelTable(0) = LblDay1
        DayLabelTable(1) = LblDay2
        DayLabelTable(2) = LblDay3

        ' 曜日
        WeekLabelTable = New Label(2) {}
        WeekLabelTable(0) = LblWeek1
        WeekLabelTable(1) = LblWeek2
        WeekLabelTable(2) = LblWeek3

        ' 二次派遣
        SecondEmgTable = New Label(2) {}
        SecondEmgTable(0) = LblSecondEmg1
        SecondEmgTable(1) = LblSecondEmg2
        SecondEmgTable(2) = LblSecondEmg3

        Dim RestDayName As String = PersonWorkConfig.M90_yobi23 ' 休み
        Dim EmgTimeName As String = PersonWorkConfig.M90_yobi24 ' 時間外

        ' Column col shows TargetDate plus col days. MonthAdd picks row 1 of PersonHoliday when
        ' that day falls in the next month. For example, with a start of 31 January, column 1 is 1
        ' February and reads PersonHoliday(1, 0).
        For col As Integer = 0 To DayLabelTable.Length - 1
            Dim colDate As Date = TargetDate.AddDays(col)
            DayLabelTable(col).Text = colDate.ToString("d日")
            WeekLabelTable(col).Text = colDate.ToString("(ddd)")
            Dim MonthAdd As Integer = If(colDate.Month <> TargetDate.Month, 1, 0)

            With PersonHoliday(MonthAdd, colDate.Day - 1)
                Dim ForeColor As Color
                ' Holidays take red and show the holiday flag; otherwise Sunday is red, Saturday
                ' blue and other days black. The same colour goes to all four labels of the
                ' column.
                If .IsHoliday = True Then
                    ForeColor = Color.Red
                    FlagLabelTable(col).Text = PersonWorkConfig.M90_yobi22
                    FlagLabelTable(col).Show()
                Else
                    Select Case colDate.DayOfWeek
                        Case DayOfWeek.Sunday
                            ForeColor = Color.Red
                        Case DayOfWeek.Saturday
                            ForeColor = Color.Blue
                        Case Else
                            ForeColor = Color.Black
                    End Select
                End If
                ' If either name on that day equals the rest-day name, the column's second label
                ' shows the overtime text.
                If .Name1 = RestDayName OrElse _
                   .Name2 = RestDayName Then
                    SecondEmgTable(col).Text = EmgTimeName
                    SecondEmgTable(col).Show()
                End If
                FlagLabelTable(col).ForeColor = ForeColor
                DayLabelTable(col).ForeColor = ForeColor
                WeekLabelTable(col).ForeColor = ForeColor
                SecondEmgTable(col).ForeColor = ForeColor
            End With
        Next

        ' Twelve work labels, two for each of the six work panels, are styled together with the
        ' bold grid font.
        LabelTable = New Label(11) {}
        LabelTable(0) = LblWork1_1
        LabelTable(1) = LblWork1_2
        LabelTable(2) = LblWork2_1
        LabelTable(3) = LblWork2_2
        LabelTable(4) = LblWork3_1
        LabelTable(5) = LblWork3_2
        LabelTable(6) = LblWork4_1
        LabelTable(7) = LblWork4_2
        LabelTable(8) = LblWork5_1
        LabelTable(9) = LblWork5_2
        LabelTable(10) = LblWork6_1
        LabelTable(11) = LblWork6_2

        ' グリッド見出しフォント
        Dim gridFont As New Font( _
                    Grid_FontName2, _
                    Convert.ToSingle(Grid_FontSize2), _
                    FontStyle.Bold)

        For ct As Integer = 0 To LabelTable.Length - 1
            LabelTable(ct).Font = gridFont
            If ct = SelectedLabelIndex Then
                LabelTable(ct).BackColor = Color_Back2
                LabelTable(ct).ForeColor = Color_Fore2
            Else
                LabelTable(ct).BackColor = Color_Back1
                LabelTable(ct).ForeColor = Color_Fore1
            End If
        Next

        LblName.BackColor = ColorTranslator.FromHtml( _
                            PersonWorkConfig.M90_yobi26)
        ' Odd-numbered panels use yobi23 and even-numbered panels use yobi24, so the panel colours
        ' alternate.
        PnlWork1.BackColor = ColorTranslator.FromHtml(PersonWork1dConfig.M90_yobi23)
        PnlWork2.BackColor = ColorTranslator.FromHtml(PersonWork1dConfig.M90_yobi24)
        PnlWork3.BackColor = ColorTranslator.FromHtml(PersonWork1dConfig.M90_yobi23)
        PnlWork4.BackColor = ColorTranslator.FromHtml(PersonWork1dConfig.M90_yobi24)
        PnlWork5.BackColor = ColorTranslator.FromHtml(PersonWork1dConfig.M90_yobi23)
        PnlWork6.BackColor = ColorTranslator.FromHtml(PersonWork1dConfig.M90_yobi24)

        Dim fn As String = PersonWorkInput3DConfig.M90_yobi16
        ' Val returns 0 for non-numeric text, so only a value of 1 gives bold. A bad font name or
        ' a size of 0 makes the Font constructor throw, and the label keeps its current font.
        Dim fs As Single = CSng(Val(PersonWorkInput3DConfig.M90_yobi17))
        Dim fb As Integer = CInt(Val(PersonWorkInput3DConfig.M90_yobi18))
        Try
            LblName.Font = New Font(fn, fs, If(fb = 1, FontStyle.Bold, FontStyle.Regular))
        Catch ex As Exception
            ' 何もしない
        End Try

        ' シフトマスタ取込
        ShiftName_Read()

        LblName.Text = R_ShiftCode
        LblCommonTel.Text = ""
        R_CommonTel = ""

        ' シフト名取得
        For ct0 As Integer = 0 To ShiftName_Cnt - 1
            ' Only the first shift whose trimmed code matches is used. If none matches, LblName
            ' keeps the raw code and the titles keep their defaults.
            If ShiftName(ct0).M09_namecode.Trim = R_ShiftCode Then
                TargetShiftName = ShiftName(ct0)
                LblName.Text = TargetShiftName.M09_namename.Trim
                ' The field is pipe-separated and needs at least four items; items 0 and 2 become
                ' the titles. For example, "A|x|B|y" gives the titles A and B.
                Dim itemlist() As String = TargetShiftName.M09_shortname2.Split(New Char() {"|"c})
                If itemlist.Length >= 4 Then
                    WorkTitle1 = itemlist(0).Trim()
                    WorkTitle2 = itemlist(2).Trim()
                End If
                ' Items 0 and 1 are HTML colours for background and foreground, copied to the name
                ' panel and both title labels.
                itemlist = ShiftName(ct0).M09_shortname3.Split(New Char() {"|"c})
                If itemlist.Length >= 2 Then
                    LblName.BackColor = ColorTranslator.FromHtml(itemlist(0))
                    LblName.ForeColor = ColorTranslator.FromHtml(itemlist(1))
                    PnlName.BackColor = LblName.BackColor
                    LblWorkTitle1.BackColor = LblName.BackColor
                    LblWorkTitle1.ForeColor = LblName.ForeColor
                    LblWorkTitle2.BackColor = LblName.BackColor
                    LblWorkTitle2.ForeColor = LblName.ForeColor
                End If
                R_CommonTel = TargetShiftName.M09_linkdivision1.Trim
                ' The text is upper-cased and split on pipes, so the token must be a whole item to
                ' match.
                itemlist = TargetShiftName.M09_linkdivision2.ToUpper.Split(New Char() {"|"c})
                If itemlist.Contains("電話番号付") = True Then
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
        ' The common phone numbers are pipe-separated and the first one is preselected. One number
        ' is appended to the label text. Two or more become radio buttons placed 1 pixel apart,
        ' and any number after the third is not shown.
        If R_CommonTel <> "" Then
            RBtnTel1.Hide()
            RBtnTel2.Hide()
            RBtnTel3.Hide()

            CommonTel = R_CommonTel.Split(New Char() {"|"c})
            CommonTel_Cnt = CommonTel.Length
            R_SelectedCommonTel = CommonTel(0)
            LblCommonTel.Text = PersonWorkInput3DConfig.M90_yobi30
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
            ' Centres the panel under LblName. For example, with Left 10, Width 200 and a panel
            ' width of 100, the panel's Left is 10 + 50 = 60.
            PnlCommonTel.Left = CInt(LblName.Left + (LblName.Width - PnlCommonTel.Width) / 2)
            PnlCommonTel.Show()
        End If

        ' The main panel is filled first, then the sub grid is set up and then filled.
        PnlMain_ReDisp()
        GridSub_Init()
        GridSub_ReDisp()

        If HasPasteWithTel = True Then
            GridTel_Init()
        End If

        Me.Visible = True
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Flg_Shown = True
    End Sub

    ''' <summary>
    ''' フォーム終了時処理
    ''' </summary>
    Private Sub Me_FormClosed(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                              Handles MyBase.FormClosed

        Local_Unload()

        ' Errors while rebuilding the parent are swallowed, so closing always goes on to clear the
        ' reference below.
        If TantouUpdate_Cnt <> 0 Then
            If MainProc.cPersonWorkDisp3D IsNot Nothing Then
                LblMsg.Text = "親画面の表示を更新しています。しばらくお待ちください。"
                LblMsg.Show()
                Refresh()
                Try
                    ' 副画面終了時に内部的に親画面を更新する
                    MainProc.cPersonWorkDisp3D.Close()
                    ' The radio flag is set before the new display form is created and given its
                    ' start date.
                    MainProc.Radio_CheckedFlg = "3Day"
                    MainProc.cPersonWorkDisp3D = New PersonWorkDisp3D
                    ' TargetDateは副画面を更新していればその日付が設定されている
                    MainProc.cPersonWorkDisp3D.Start_NewDay = TargetDate
                    MainProc.cPersonWorkDisp3D.Show()
                Catch ex As Exception
                End Try
            End If
        End If
        ' 変更の有無にかかわらず参照を外す（閉じた画面に担当者入力・担当者選択から通知しないように）
        MainProc.cPersonWorkInput3D = Nothing

    End Sub

    ''' <summary>
    ''' フォーム終了時処理
    ''' </summary>
    Public Sub Local_Unload()
        Dim cComC As New DevClassLib.ClassCommon

        'メッセージフォームから戻す
        Dim dispMSG As String = "100" & "|" & Me.Text

        'フォームのアンロード
        Dim errFields As String = ""
        ' A left edge of -100 or less is left as it is.
        If Me.Left < 0 AndAlso Me.Left > -100 Then
            Me.Left = 0 ' All_Unloadで左上をマイナスに補正するのを防ぐ
        End If

        ' This is the save counterpart of All_load in InitForm and receives the "100|" message
        ' built with the form title.
        cComC.All_UNload(Me, dispMSG, "", "", 0, 0, 0, 0, 0, 0, errFields)
    End Sub
End Class
