' Sets up the person-work input window and handles its lifecycle from load to close. InitForm
' restores window info through ClassCommon.All_load and reads the saved options. It then finds the
' selected shift's name, titles, colors and shared phone numbers, sizes both grids and draws them.
' Options travel as one "|"-separated key/value string: Load_IniSetting parses Ini_Other, and
' Local_Unload writes the same keys back on close. Closing also rebuilds whichever parent display
' form is open and then clears cPersonWorkInput.
Option Explicit On

Imports System.Windows.Forms
Imports DevClassLib

Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form

    '***********************************
    'フォーム系
    '***********************************
    Private Sub InitForm()
        Dim FilePath As String

        ' The form stays hidden while layout and grids are built, so the intermediate resizing is
        ' not seen; it is shown again at the end of InitForm.
        Cursor.Current = Cursors.WaitCursor
        Me.Visible = False
        'デザイン時幅、高さ保管
        Grid_OrgWidth = GridMain.Width : Grid_OrgHeight = GridMain.Height : Grid_OrgTop = GridMain.Top
        Form_OrgWidth = Me.Width : Form_OrgHeight = Me.Height

        Dim Common As New ClassCommon()
        Dim Work_FileName As String
        Dim Ini_WinInfo As String
        Work_FileName = "" : Ini_WinInfo = ""
        Dim Chk_WinPos As Boolean
        ' The option string returned in Ini_WinInfo is kept as Ini_Other so that Load_IniSetting
        ' can parse it below.
        Common.All_load(Me, Nothing, "", Work_FileName, "", "", 0, Nothing, Nothing, Nothing, Nothing, Nothing, Ini_WinInfo)
        Ini_Other = Ini_WinInfo

        Chk_WinPos = False
        ' Top and Left both at -1 mean no usable saved position. The window is placed at (2,2),
        ' and Chk_WinPos makes it take Form_StartWidth/Height later.
        If Me.Top = -1 And Me.Left = -1 Then
            Me.Top = 2 : Me.Left = 2
            Chk_WinPos = True
        End If
        ' Width and height are capped at SagyouWidth and SagyouHeight.
        If Me.Width > SagyouWidth Then Me.Width = SagyouWidth
        If Me.Height > SagyouHeight Then Me.Height = SagyouHeight

        'グリッドの拡大率を初期化
        Grid_Scale = 1.0

        '表示する開始日をセット
        TargetDate = DateSerial(R_StartDate.Year, R_StartDate.Month, 1)
        ' TargetDate is the first day of R_StartDate's month, so a mid-month start shows its whole
        ' month. Both range labels and the end label begin on that month.
        LblDate.Text = TargetDate.ToString("yyyy年 M月")
        TargetDate2 = TargetDate
        LblDate2.Text = TargetDate2.ToString("yyyy年 M月")
        LblDateEnd.Text = LblDate.Text

        '期間をつなぐ横向き「~」を作る
        PicDateRangeChar.Image = TextToImage("～", "MS ゴシック", 11, -90,
                                              Color.Gray, Nothing)

        '設定を初期化
        Load_IniSetting()
        '選択された組織の情報を読み込む
        Select_Config()

        '最小サイズ設定
        MinimumSize = New Size(Form_MinWidth, Form_MinHeight)
        If Chk_WinPos = True Then
            Me.Height = Form_StartHeight : Me.Width = Form_StartWidth
        End If

        ' This is the default name color; a matching shift's own colors may override it further
        ' down.
        LblName.BackColor = ColorTranslator.FromHtml(PersonWorkConfig.M90_yobi26)

        'タイトルバー作成
        ToolStripStatusLabel1.Text = GetUserName(R_UserCode) & Now.ToString("　HH:mm　")

        '名称ラベルのフォント設定
        Dim Tmp_yobi16 As String = PersonWorkInputConfig.M90_yobi16
        ' Val returns 0 for non-numeric text. A font that cannot be created is swallowed by the
        ' Catch, and the label keeps its current font.
        Dim Tmp_yobi17 As Single = Val(PersonWorkInputConfig.M90_yobi17)
        Dim Tmp_yobi18 As Integer = Val(PersonWorkInputConfig.M90_yobi18)
        Try
            LblName.Font = New Font(Tmp_yobi16, Tmp_yobi17,
                        If(Tmp_yobi18 = 1, FontStyle.Bold, FontStyle.Regular))
        Catch ex As Exception
        End Try

        '表示する勤務名称を読み込む
        ShiftName_Read()

        LblName.Text = R_ShiftCode
        LblCommonTel.Text = "" : R_CommonTel = ""
        ' The search is linear and stops at the first matching shift code. With no match, LblName
        ' shows the raw code and R_CommonTel stays empty.
        For i = 0 To ShiftName_Cnt - 1
            If ShiftName(i).M09_namecode.Trim = R_ShiftCode Then
                TargetShiftName = ShiftName(i)
                LblName.Text = TargetShiftName.M09_namename.Trim
                Dim Work As String()
                ' The titles are taken from parts 0 and 2, and only when there are at least four
                ' parts. For example, "A|x|B|y" gives titles A and B.
                Work = TargetShiftName.M09_shortname2.Split("|")
                If Work.Length >= 4 Then
                    WorkTitle1 = Work(0).Trim : WorkTitle2 = Work(2).Trim
                    LblWorkTitle1.Text = WorkTitle1
                    LblWorkTitle2.Text = WorkTitle2
                End If

                ' Part 0 is the background color and part 1 the foreground color, as HTML color
                ' strings such as "#FFFFFF|#000000".
                Work = TargetShiftName.M09_shortname3.Split("|")
                If Work.Length >= 2 Then
                    LblName.BackColor = ColorTranslator.FromHtml(Work(0))
                    LblName.ForeColor = ColorTranslator.FromHtml(Work(1))
                    PnlName.BackColor = LblName.BackColor
                    LblWorkTitle1.BackColor = LblName.BackColor
                    LblWorkTitle1.ForeColor = LblName.ForeColor
                    LblWorkTitle2.BackColor = LblName.BackColor
                    LblWorkTitle2.ForeColor = LblName.ForeColor
                End If

                R_CommonTel = TargetShiftName.M09_linkdivision1.Trim
                ' The text is uppercased and split, and each element is compared exactly with the
                ' marker. A match turns on HasPasteWithTel, which later makes InitForm call
                ' GridTel_Init.
                Work = TargetShiftName.M09_linkdivision2.ToUpper.Split("|")
                If Work.Contains("電話番号付") Then
                    HasPasteWithTel = True
                End If
                Exit For
            End If
        Next
        ' This runs after the loop so that R_CommonTel already holds the matched shift's numbers.
        CommonTel_Disp()

        '表示する幅を設定
        GridMain.Width = ColWidth03All * 14 + 10
        ' GridSub fills the client width to the right of GridMain, with a 3px gap and a 2px right
        ' margin.
        GridSub.Left = GridMain.Right + 3 : GridSub.Width = Me.ClientRectangle.Width - GridSub.Left - 2

        BtnAutoSet.Left = GridMain.Right - BtnAutoSet.Width + 2
        BtnChangeMode.Left = BtnAutoSet.Left - BtnChangeMode.Width - 2

        PnlName.Width = GridMain.Width
        LblName.Left = PnlName.Width - LblName.Width - 4
        PnlCommonTel.Left = PnlName.Width - PnlCommonTel.Width - 5

        ' The icon folder joins two default paths and always ends with a backslash.
        FilePath = ClassCommon.GetDefault("資料先Path")
        INI_IconPath = FilePath & ClassCommon.GetDefault("IconPath")
        If INI_IconPath.EndsWith("\") = False Then INI_IconPath &= "\"

        Select_Config_MenuBtn()

        Button_Load()

        ' Screens 1400px wide or narrower get a 0.85 grid scale. This is set before the grids are
        ' built and before LoadSmall applies the scale.
        If System.Windows.Forms.Screen.FromControl(Me).Bounds.Width <= 1400 Then
            Grid_Scale = 0.85
        End If

        ChangeInputMode()

        'グリッド初期化
        GridMain_Init()

        '画面反映
        GridMain_ReDisp()

        GridSub_Init()
        GridSub_ReDisp()

        If HasPasteWithTel Then
            GridTel_Init()
        End If

        ' After scaling, the grid heights and GridSub's width are recomputed from the form size,
        ' leaving about 70px at the bottom.
        LoadSmall(Me, Grid_Scale, 0, 0)
        GridMain.Height = Me.Height - GridMain.Top - 70
        GridSub.Width = Me.Width - GridSub.Left - 20
        GridSub.Height = Me.Height - GridSub.Top - 70

        Me.Visible = True
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub CommonTel_Disp(Optional mode As String = "")
        ' Hiding the panel and resetting the count first means an empty R_CommonTel leaves no
        ' panel and no selected number.
        PnlCommonTel.Hide()
        CommonTel_Cnt = 0 : R_SelectedCommonTel = ""

        If R_CommonTel = "" Then
            Exit Sub
        End If

        RBtnTel1.Hide() : RBtnTel2.Hide() : RBtnTel3.Hide()

        ' One number is shown inline in the label, and two or three become radio buttons. Numbers
        ' past the third are not shown. The first number is selected by default.
        CommonTel = R_CommonTel.Split("|")
        CommonTel_Cnt = CommonTel.Length
        R_SelectedCommonTel = CommonTel(0)

        LblCommonTel.Text = PersonWorkInputConfig.M90_yobi30

        If CommonTel_Cnt = 1 Then
            LblCommonTel.Text &= CommonTel(0)
            PnlCommonTel.Width = LblCommonTel.Right + 1
        Else
            RBtnTel1.Show() : RBtnTel1.Left = LblCommonTel.Right + 5 : RBtnTel1.Text = CommonTel(0)
            RBtnTel2.Show() : RBtnTel2.Left = RBtnTel1.Right + 3 : RBtnTel2.Text = CommonTel(1)
            PnlCommonTel.Width = RBtnTel2.Right + 3

            If CommonTel_Cnt >= 3 Then
                RBtnTel3.Show() : RBtnTel3.Left = RBtnTel2.Right + 3 : RBtnTel3.Text = CommonTel(2)
                PnlCommonTel.Width = RBtnTel3.Right + 3
            End If
        End If
        ' The panel is right-aligned inside PnlName with a 5px margin.
        PnlCommonTel.Left = PnlName.Width - PnlCommonTel.Width - 5

        PnlCommonTel.Show()
    End Sub

    Public Sub Load_IniSetting()
        Me.Refresh()

        Dim Ret As String

        ' A missing InputMode defaults to 1, and any value other than "1" becomes 0.
        Ret = ClassCommon.GetSplitData("InputMode", Ini_Other, "|")
        If Ret = "" Then
            Ini_InputMode = 1       '見た目をシンプルにするため既定はプルダウン式
        Else
            Ini_InputMode = If(Ret = "1", 1, 0)
        End If

        Ret = ClassCommon.GetSplitData("CalendarSeparate", Ini_Other, "|")
        ' Only "1" turns CalendarSeparate on. The checkbox is set when it is on but is never
        ' unchecked here.
        Ini_CalendarSeparate = If(Ret = "1", 1, 0)

        If Ini_CalendarSeparate = 1 Then
            ChkCalendarSeparate.Checked = True
        End If
    End Sub


    '***********************************
    'フォームイベント
    '***********************************
    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Flg_Shown keeps ResizeEnd from running GridMain_LabelScroll before the form has first
        ' appeared.
        Flg_Shown = True
    End Sub

    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Settings are saved before any parent form is rebuilt.
        Local_Unload()

        Dim ReloadTarget As String = ""
        ' Only the first parent reference that is set is used, checked in the order month, 1-day,
        ' 3-day.
        If cPersonWorkDispM1 IsNot Nothing Then
            ReloadTarget = "1M"
        ElseIf cPersonWorkDisp1D IsNot Nothing Then
            ReloadTarget = "1D"
        ElseIf cPersonWorkDisp3D IsNot Nothing Then
            ReloadTarget = "3D"
        End If

        If ReloadTarget <> "" Then
            ' With no updates, the month and 3-day parents are left as they are; the 1-day parent
            ' is always rebuilt.
            If TantouUpdate_Cnt = 0 Then
                If ReloadTarget = "1M" OrElse ReloadTarget = "3D" Then
                    cPersonWorkInput = Nothing
                    Exit Sub
                End If
            End If

            LblMsg.Text = "親画面の表示を更新しています。しばらくお待ちください。"
            LblMsg.BringToFront() : LblMsg.Show() : Me.Refresh()
            ' The old parent is closed and replaced by a new instance. Exceptions are swallowed,
            ' so cPersonWorkInput is still cleared afterwards.
            Try
                If ReloadTarget = "1M" Then
                    cPersonWorkDispM1.Close() : cPersonWorkDispM1 = New PersonWorkDispM1
                    cPersonWorkDispM1.R_StartDate = TargetDate
                    cPersonWorkDispM1.Show()
                ElseIf ReloadTarget = "1D" Then
                    cPersonWorkDisp1D.Close() : Radio_CheckedFlg = "1Day"
                    cPersonWorkDisp1D = New PersonWorkDisp1D
                    ' The offset counts days from today to the input start date; a start three
                    ' days ahead gives 3.
                    cPersonWorkDisp1D.r_addNissu =
                        DateDiff(DateInterval.Day, Now.Date, R_StartDate.Date)
                    cPersonWorkDisp1D.Show()
                ElseIf ReloadTarget = "3D" Then
                    cPersonWorkDisp3D.Close() : Radio_CheckedFlg = "3Day"
                    cPersonWorkDisp3D = New PersonWorkDisp3D
                    cPersonWorkDisp3D.Start_NewDay = R_StartDate    '入力を始めた日から表示する（１日表示と同じ）
                    cPersonWorkDisp3D.Show()
                End If
            Catch ex As Exception
            End Try
        End If

        cPersonWorkInput = Nothing
    End Sub

    Private Sub Me_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If Flg_Shown = True Then
            Form_Resize()
        End If
    End Sub

    Private Sub Form_Resize()
        GridMain_LabelScroll()
    End Sub

    Private Sub PersonWorkInput_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Maximize and restore do not raise ResizeEnd. Because LastWindowsState remembers
        ' maximize, restoring from it also calls Form_Resize, while restoring from minimized does
        ' not.
        If Me.WindowState = FormWindowState.Maximized Then
            LastWindowsState = 1     '最大化
            Form_Resize()
            Exit Sub

        ElseIf Me.WindowState = FormWindowState.Minimized Then
            LastWindowsState = 2     '最小化
            Exit Sub

        ElseIf LastWindowsState = 1 Then
            Form_Resize()
        End If

        LastWindowsState = 0
    End Sub

    Public Sub Local_Unload()

        Dim Common As New ClassCommon()
        Dim FileName As String
        Dim Ini_WinInfo As String

        ' This produces, for example, "InputMode|1|GridScale|0.85|CalendarSeparate|0", which holds
        ' the keys Load_IniSetting reads.
        Ini_WinInfo = "Auto|" & Me.Text
        FileName = "InputMode|" & Ini_InputMode _
        & "|GridScale|" & Grid_Scale
        FileName &= "|CalendarSeparate|" & If(ChkCalendarSeparate.Checked, "1", "0")

        ' A Left slightly off-screen (between -100 and 0) is snapped to 0 before saving; a Left
        ' further out is kept.
        If 0 > Me.Left AndAlso Me.Left > -100 Then Me.Left = 0
        Common.All_UNload(Me, Ini_WinInfo, "", "", 0, 0, 0, 0, 0, 0, FileName)

    End Sub

End Class
