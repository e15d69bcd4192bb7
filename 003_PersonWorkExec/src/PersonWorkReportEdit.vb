''' <summary>
''' Lets a user edit and save one report text for a single date, shift, link division and user
''' number, and passes the saved text back to an open report list window. The constructor only
''' stores the request values. On Load, InitForm reads layout settings, decodes the colour and
''' holiday option string, looks up the shift's name, titles and colours, picks the footer name,
''' sets the button images and finally loads the current report into the text box. BtnOK_Click saves
''' through Report_Write, which marks the existing live rows deleted and inserts a fresh row,
''' reviving the marked rows if the insert fails. BakReport holds the last loaded or saved text, so
''' an unchanged body is never written.
''' </summary>
Public Class PersonWorkReportEdit
#Region "共通定義"
    '//------------------------------------------------------------------------------
    '// 目的 : 変数定義
    '//------------------------------------------------------------------------------
    Dim HiKg As String
    Dim HiKan As String
    ''' <summary>
    ''' Passed to ClassDB.DB_Connect and DB_Disconnect around each statement in Report_Write.
    ''' </summary>
    Dim Cnn As ADODB.Connection
    Dim Flg_Shown As Boolean = False
    Dim PersonWorkReportEditConfig As DevClassLib.ClassConfig.TYPE_Config
    Dim PersonWorkConfig As DevClassLib.ClassConfig.TYPE_Config
    ''' <summary>
    ''' Copied from the report list window's first config, or given only M90_yobi32 = "18";
    ''' BtnOK_Click reads M90_yobi32 as the count of full-width spaces that indent the signature
    ''' line.
    ''' </summary>
    Dim PersonWorkReportConfig As DevClassLib.ClassConfig.TYPE_Config
    Dim MenuBtnConfig As DevClassLib.ClassConfig.TYPE_Config

    Dim INI_IconPath As String
    ''' <summary>
    ''' Primary screen working-area size, taken when the form object is created and used by InitForm
    ''' to centre the form.
    ''' </summary>
    Dim SagyouHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Dim SagyouWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
    Dim Grid_FontName As String
    Dim Grid_FontSize As Decimal
    Dim Form_MinHeight As Integer
    Dim Form_MinWidth As Integer
    Dim Form_StartHeight As Integer
    Dim Form_StartWidth As Integer
    Dim StartTime As DateTime
    Dim ShiftName() As DevClassLib.ClassName.TYPE_Name
    Dim ShiftName_Cnt As Integer
    Dim TargetShiftName As DevClassLib.ClassName.TYPE_Name
    ''' <summary>
    ''' InitForm sets both titles to empty before the shift lookup, so these initial values never
    ''' reach LblWorkTitle.
    ''' </summary>
    Dim WorkTitle1 As String = "日直"
    Dim WorkTitle2 As String = "当直"

    ''' <summary>
    ''' Filled by Report_Read for the current key; Report_Disp shows only element 0.
    ''' </summary>
    Dim ReportRec() As DevClassLib.ClassPwReport.Type_PwReport
    Dim ReportRec_Cnt As Integer
    Dim Data_Report As DevClassLib.ClassPwReport.Type_PwReport
    ''' <summary>
    ''' Body text as last loaded or saved, with trailing whitespace removed; Report_Write compares
    ''' the trimmed body against it to detect "no change".
    ''' </summary>
    Dim BakReport As String

    ''' <summary>
    ''' Pipe-separated "colour|holiday name|second label text", decoded in InitForm.
    ''' </summary>
    Dim R_OptMode As String
    Dim R_OptData As String
    Dim R_Proc As String
    Dim R_TargetDate As DateTime
    Dim R_ShiftCode As String
    Dim R_LinkDiv As String
    Dim R_UserCode As String
    Dim R_UserName As String
    Dim R_UserTel As String
    Dim R_UserNo As Integer
    Dim R_AuthenticatedUserID As String
    Dim R_AuthenticatedUserName As String

    ''' <summary>
    ''' Only stores the arguments; all reading and display waits for Load, so every value must be
    ''' complete at construction.
    ''' </summary>
    Sub New(proc As String, targetDate As DateTime, shiftCode As String, linkDiv As String _
            , userCode As String, userName As String, userTel As String, userNo As Integer _
            , authenticatedUserID As String, Optional optMode As String = "", Optional optData As String = "")
        ' この呼び出しは、 Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() の呼び出しの後で初期化を追加します。
        R_Proc = proc
        R_TargetDate = targetDate
        R_ShiftCode = shiftCode
        R_LinkDiv = linkDiv

        R_UserCode = userCode
        R_UserName = userName
        R_UserTel = userTel
        R_UserNo = userNo
        R_AuthenticatedUserID = authenticatedUserID
        R_OptMode = optMode
        R_OptData = optData
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitForm()
    End Sub

    ''' <summary>
    ''' Order matters here: Select_Config must run before the size and font are set, INI_IconPath
    ''' and Select_Config_MenuBtn before Button_Load, and the report is loaded last, once the labels
    ''' and key values are ready.
    ''' </summary>
    Private Sub InitForm()
        '//------------------------------------------------------------------------------
        '// 目的 : フォームロード時の共通処理
        '//------------------------------------------------------------------------------
        Dim Ccomm As New DevClassLib.ClassCommon
        Dim All_Load_mode As String = ""
        Dim Form_Language As String = ""

        Call Ccomm.All_load(Me, Nothing, "", All_Load_mode, "", "", 0, 0, 0, 0, 0, 0, Form_Language)

        Dim Flg_frmLocation As Boolean = False
        ' A position of -1,-1 after All_load is treated as "no saved position": the form is then
        ' sized to the configured start size and centred.
        If Me.Top = -1 AndAlso Me.Left = -1 Then
            Flg_frmLocation = True
        End If

        Call Select_Config()

        Me.MinimumSize = New Size(Form_MinWidth, Form_MinHeight)
        If Flg_frmLocation = True Then
            Me.Height = Form_StartHeight
            Me.Width = Form_StartWidth
            ' Example: a 1920x1040 working area with a 640x640 start size gives Location (640,
            ' 200); "/" yields a Double, which is rounded to the nearest even integer when
            ' converted, so 320.5 becomes 320.
            Me.Location = New System.Drawing.Point((SagyouWidth - Me.Width) / 2, (SagyouHeight - Me.Height) / 2)
        End If

        TxtBody.Font = New System.Drawing.Font(Grid_FontName, Convert.ToSingle(Grid_FontSize))

        ' Only "日誌入力" or an empty proc sets the caption; any other value keeps the designer
        ' caption.
        Select Case R_Proc
            Case "日誌入力", ""
                Me.Text = "日誌入力"
        End Select

        ' "ddd" gives the abbreviated weekday name from the current culture.
        LblDate.Text = R_TargetDate.ToString("M月d日(ddd)")

        Dim arrOptMode() As String
        arrOptMode = R_OptMode.Split("|")
        ' Fewer than three parts, including an empty R_OptMode, which splits into one part, resets
        ' all three to empty, giving black text on white with both labels hidden; parts after the
        ' third are ignored.
        If arrOptMode.Length < 3 Then
            arrOptMode = {"", "", ""}
        End If
        Dim holidayName As String = arrOptMode(1)
        Dim secondEgc As String = arrOptMode(2)

        Dim backClr As System.Drawing.Color
        Dim forClr As System.Drawing.Color
        Dim lblClr As System.Drawing.Color
        ' A holiday name overrides the colour part: "blue|X|" still shows red, while "blue||"
        ' shows blue and hides the holiday label.
        If holidayName <> "" Then
            lblClr = System.Drawing.Color.Red
            backClr = lblClr
            forClr = System.Drawing.Color.White
            LblHolidayFlg.Text = holidayName
            LblHolidayFlg.Show()
        Else
            Select Case arrOptMode(0).ToLower
                Case "red"
                    lblClr = System.Drawing.Color.Red
                    backClr = lblClr
                    forClr = System.Drawing.Color.White
                Case "blue"
                    lblClr = System.Drawing.Color.Blue
                    backClr = lblClr
                    forClr = System.Drawing.Color.White
                Case Else
                    lblClr = System.Drawing.Color.Black
                    backClr = System.Drawing.Color.White
                    forClr = lblClr
            End Select

            LblHolidayFlg.Hide()
        End If

        If secondEgc <> "" Then
            LblSecondEgc.Text = secondEgc
            LblSecondEgc.Show()
        Else
            LblSecondEgc.Hide()
        End If

        ' The date label takes both backClr and forClr; the other two labels take only lblClr as
        ' their text colour, so in the default case the date is black on white.
        LblDate.ForeColor = forClr
        LblDate.BackColor = backClr
        LblSecondEgc.ForeColor = lblClr

        LblHolidayFlg.ForeColor = lblClr

        LblTantouName.Text = R_UserName & "　" & R_UserTel & "　"

        Dim b_clsName As New DevClassLib.ClassName

        WorkTitle1 = ""
        WorkTitle2 = ""
        b_clsName.KeyD_Name.M09_namecode = R_ShiftCode
        ' Both divisions are given as one quoted, comma-separated string.
        b_clsName.KeyD_Name.M09_namedivision = "'K06','K61'"
        ' When the lookup fails, TargetShiftName keeps its default value, and LblShiftName and
        ' LblWorkTitle keep their designer text.
        If b_clsName.NameSelect(131) = "OK" Then
            TargetShiftName = b_clsName.Get_Back_Name(0)
            LblShiftName.Text = R_ShiftCode & "　" & TargetShiftName.M09_namename.Trim()
            ' At least four parts are required; parts 0 and 2 become the titles. For example,
            ' "A|x|B|y" gives WorkTitle1 = "A" and WorkTitle2 = "B".
            Dim arr() As String = TargetShiftName.M09_shortname2.Split("|")
            If arr.Length >= 4 Then
                WorkTitle1 = arr(0).Trim
                WorkTitle2 = arr(2).Trim
            End If
            '色の設定
            arr = TargetShiftName.M09_shortname3.Split("|")
            ' Part 0 is the background colour and part 1 is the text colour, as text that
            ' ColorTranslator.FromHtml accepts, such as "#003366" or a colour name; the name label
            ' and panel copy them.
            If arr.Length >= 2 Then
                LblShiftName.BackColor = System.Drawing.ColorTranslator.FromHtml(arr(0))
                LblShiftName.ForeColor = System.Drawing.ColorTranslator.FromHtml(arr(1))
                LblTantouName.BackColor = LblShiftName.BackColor
                LblTantouName.ForeColor = LblShiftName.ForeColor
                PnlName.BackColor = LblShiftName.BackColor
            End If

            ' A link division of "1" selects the first title; any other value selects the second.
            LblWorkTitle.Text = If(R_LinkDiv = "1", WorkTitle1, WorkTitle2)
        End If

        Dim strFooter As String
        ' R_AuthenticatedUserName is later stored in M02_Yobi(1) and in the signature sent to the
        ' list window, so it is resolved here once.
        If R_AuthenticatedUserID = R_UserCode Then
            R_AuthenticatedUserName = R_UserName
            strFooter = R_UserName
        Else
            R_AuthenticatedUserName = GetUserName(R_AuthenticatedUserID)
            strFooter = R_AuthenticatedUserName
        End If
        ' Marks when editing began; it becomes the first time in M02_Yobi(2) and the time in the
        ' signature line.
        StartTime = Now
        LblFooter.Text = strFooter & "　" & StartTime.ToString("HH:mm")

        INI_IconPath = DevClassLib.ClassCommon.GetDefault("資料先Path") &
                       DevClassLib.ClassCommon.GetDefault("IconPath")
        ' The trailing "\" lets Button_Load append icon file names directly.
        If Not INI_IconPath.EndsWith("\") Then
            INI_IconPath &= "\"      '//最後に"\"がついてない時はつける
        End If

        Select_Config_MenuBtn()
        Button_Load()

        Call Report_ReDisp()

    End Sub
    ''' <summary>
    ''' Puts the caret at the start with nothing selected, so the loaded text is not highlighted.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Flg_Shown = True
        TxtBody.Focus()
        TxtBody.SelectionStart = 0
        TxtBody.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Closes the search and template windows held in shared variables and clears the shared editor
    ''' reference after All_UNload has run.
    ''' </summary>
    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Call Local_Unload()
        cPwReportSearch?.Close()
        cPwReportTemplate?.Close()
        cPersonWorkReportEdit = Nothing
    End Sub

#End Region

#Region "終了処理"
    Public Sub Local_Unload()
        '//------------------------------------------------------------------------------
        Dim Ccomm As New DevClassLib.ClassCommon
        Dim str As String = ""

        '有効画面内か
        If Me.Left < 0 AndAlso Me.Left > -100 Then
            Me.Left = 0
        End If
        Call Ccomm.All_UNload(Me, "Close", "", "", 0, 0, 0, 0, 0, 0, str)

    End Sub

#End Region

#Region "一覧表示"
    ''' <summary>
    ''' Report_Read resets ReportRec_Cnt to 0 before querying, so a failed read shows an empty body.
    ''' </summary>
    Private Sub Report_ReDisp()
        Call Report_Read()
        '//  データ表示
        Call Report_Disp()

    End Sub


    ''' <summary>
    ''' The key is the date as yyyy/MM/dd, the shift code, the link division and the user number,
    ''' with the user code left empty; returns True only when ReportGetRows answers "OK".
    ''' </summary>
    Private Function Report_Read() As Boolean
        '//------------------------------------------------------------------------------
        '// 目的 : データ取得
        '//------------------------------------------------------------------------------

        Report_Read = False

        Dim b_clsReport As New DevClassLib.ClassPwReport
        '//-----------------   データ取得   -----------------
        ReportRec_Cnt = 0
        With b_clsReport.KeyD_Report
            .M02_StartDate = R_TargetDate.ToString("yyyy/MM/dd")
            .M02_ShiftCode = R_ShiftCode
            .M02_LinkDivision = R_LinkDiv
            .M02_UserCode = ""
            .M02_Number = R_UserNo
        End With

        If b_clsReport.ReportGetRows(10) = "OK" Then
            ReportRec_Cnt = b_clsReport.GetRecordCount
            ' A count of zero gives ReDim (-1), an empty array, and Report_Disp then shows blank
            ' text.
            ReDim ReportRec(ReportRec_Cnt - 1)
            For cntRe = 0 To ReportRec_Cnt - 1
                ReportRec(cntRe) = b_clsReport.Get_Back_Report(cntRe)
            Next cntRe

            Report_Read = True
        End If

    End Function
    Private Sub Report_Disp()
        If ReportRec_Cnt = 0 Then
            TxtBody.Text = ""
        Else
            TxtBody.Text = ReportRec(0).M02_DayReport.TrimEnd
        End If

        BakReport = TxtBody.Text
    End Sub
    ''' <summary>
    ''' Returns True only after the new row is inserted; returns False when nothing changed, when
    ''' the delete-mark update fails, or when the insert fails.
    ''' </summary>
    Private Function Report_Write() As Boolean
        Dim wReturn As Boolean

        ' Trailing spaces or newlines alone do not count as a change: with BakReport "abc", a body
        ' of "abc" followed by a line break shows the message and returns False.
        If TxtBody.Text.TrimEnd = BakReport Then
            MessageBox.Show("変更されていません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Report_Write = False
            Exit Function
        End If

        wReturn = False

        Cursor.Current = Cursors.WaitCursor
        '//------------------------------------------------------------------------------
        '// 目的 : データ更新
        '//------------------------------------------------------------------------------
        '//-----------------   データ削除   -----------------
        Dim b_clsDB As New DevClassLib.ClassDB
        ' One timestamp is used both as updatedate and as the key of the restore statement, so the
        ' restore revives only rows carrying this exact value.
        Dim wDeleteDate As String = Now.ToString("yyyy/MM/dd HH:mm:ss")
        Try

            b_clsDB.DB_Connect(Cnn, HiKg, HiKan)
            ' ADO binds "?" placeholders by position, so the Append calls below must stay in the
            ' order updatedate, updateid, updateterminal, startdate, shiftcode, linkdivision,
            ' number.
            Dim sql As String = "UPDATE M02_PersonWorkReport SET delflg = '9' ,updatedate = ?,updateid = ?,updateterminal = ? " &
                        "WHERE delflg= '0'  AND startdate = ? AND shiftcode = ? AND linkdivision = ? AND [number] = ?"
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = Cnn
            cmd.CommandText = sql
            With cmd.Parameters
                .Append(cmd.CreateParameter("updatedate", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, wDeleteDate))
                .Append(cmd.CreateParameter("updateid", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, System.Environment.UserName))
                .Append(cmd.CreateParameter("updateterminal", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, System.Net.Dns.GetHostName))
                .Append(cmd.CreateParameter("startdate", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, R_TargetDate.ToString("yyyy/MM/dd")))
                ' If() turns a Nothing shift code or link division into an empty string before
                ' binding.
                .Append(cmd.CreateParameter("shiftcode", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(R_ShiftCode, "")))
                .Append(cmd.CreateParameter("linkdivision", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(R_LinkDiv, "")))
                .Append(cmd.CreateParameter("number", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, R_UserNo))
            End With
            ' When no live report exists, zero rows are updated and the first save simply inserts.
            cmd.Execute()
        Catch ex As Exception
            MessageBox.Show("日誌を更新できませんでした。" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return False
        Finally
            b_clsDB.DB_Disconnect(Cnn)

            b_clsDB = Nothing
        End Try

        Dim aa As New DevClassLib.ClassPwReport
        Try
            ' The insert runs only when the update above has succeeded; its Catch puts the rows marked
            ' deleted above back in use and returns False, so a failed save keeps the old report.
            aa.ReportClear(Data_Report)
            With Data_Report
                .M02_DelFlg = "0"
                .M02_ShiftCode = R_ShiftCode
                ' Uses the shift name found by InitForm.
                .M02_ShiftName = TargetShiftName.M09_namename.Trim
                .M02_StartDate = R_TargetDate.ToString("yyyy/MM/dd")
                .M02_LinkDivision = R_LinkDiv
                ' Stores the displayed work title text, not the link division code.
                .M02_NameDivision = LblWorkTitle.Text
                .M02_EndDate = ""

                .M02_UserCode = R_UserCode
                .M02_UserName = R_UserName
                .M02_UserTel = R_UserTel
                .M02_Number = R_UserNo

                .M02_Comment = ""
                .M02_DayReport = TxtBody.Text.TrimEnd
                ' An empty body is saved with both extra fields empty; otherwise Yobi(2) is
                ' "start|end|date", for example "09:15|09:40|" followed by today's date as
                ' yyyy/MM/dd.
                If .M02_DayReport = "" Then
                    .M02_Yobi(1) = ""
                    .M02_Yobi(2) = ""
                Else
                    .M02_Yobi(1) = R_AuthenticatedUserName
                    .M02_Yobi(2) = StartTime.ToString("HH:mm") & "|" & Now.ToString("HH:mm") & "|" & Now.ToString("yyyy/MM/dd")
                End If
                ' Taken at insert time, so it can differ from wDeleteDate.
                .M02_AddDate = Now.ToString("yyyy/MM/dd HH:mm:ss")
                .M02_AddId = System.Environment.UserName
                .M02_AddTerminal = System.Net.Dns.GetHostName
                .M02_UpdateDate = ""
                .M02_UpdateId = ""
                .M02_UpdateTerminal = ""
            End With

            aa.ReportInsert(Data_Report)
            wReturn = True
        Catch ex As Exception
            MessageBox.Show("日誌を保存できませんでした。" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Dim r_clsDB As New DevClassLib.ClassDB
            Try
                ' Any error in the restore itself is swallowed by the empty Catch; Finally still
                ' disconnects.
                r_clsDB.DB_Connect(Cnn, HiKg, HiKan)
                r_clsDB.NewCommand(Cnn, "UPDATE M02_PersonWorkReport SET delflg = '0' " &
                        "WHERE delflg = '9' AND updatedate = ? AND startdate = ? AND shiftcode = ? AND linkdivision = ? AND [number] = ?",
                        wDeleteDate, R_TargetDate.ToString("yyyy/MM/dd"), If(R_ShiftCode, ""), If(R_LinkDiv, ""), R_UserNo).Execute()
            Catch
            Finally
                r_clsDB.DB_Disconnect(Cnn)
            End Try

            wReturn = False
        Finally
            aa = Nothing
        End Try

        Cursor.Current = Cursors.Default

        Report_Write = wReturn
    End Function

#End Region

#Region "すくりぷと"
    ''' <summary>
    ''' Reads this form's settings from the "PersonWorkReportEdit" config, or clears them when the
    ''' read answers "NG"; then each missing or invalid value is replaced with a default, written
    ''' back into the structure, and copied into a field.
    ''' </summary>
    Private Sub Select_Config()

        Dim cConfig As New DevClassLib.ClassConfig

        ' Without an open report list window, only M90_yobi32 is set, so the signature indent
        ' defaults to 18.
        If cPersonWorkReport Is Nothing Then
            PersonWorkReportConfig.M90_yobi32 = "18"
        Else
            PersonWorkReportConfig = cPersonWorkReport.rPersonWorkReport(0)
        End If

        cConfig.KeyD_Config.M90_configname = "PersonWorkReportEdit"

        If cConfig.ConfigSelect(14, cConfig.KeyD_Config) = "NG" Then
            cConfig.ConfigClear(PersonWorkReportEditConfig)
        Else
            PersonWorkReportEditConfig = cConfig.Get_Back_Config(0)
        End If

        With PersonWorkReportEditConfig

            If .M90_yobi3.Trim = "" Then
                .M90_yobi3 = "Meiryo UI"
            End If
            Grid_FontName = .M90_yobi3.Trim()

            ' OrElse runs CSng only on numeric text: "abc" or "0" becomes "14", while "12.5" gives
            ' a 12.5-point font.
            If Not IsNumeric(.M90_yobi4) OrElse CSng(.M90_yobi4) <= 0 Then
                .M90_yobi4 = "14"
            End If
            Grid_FontSize = CSng(.M90_yobi4)

            ' "-5" or blank text gives a minimum height of 400; the checks below follow the same
            ' pattern with their own defaults.
            If Not IsNumeric(.M90_yobi5) OrElse CInt(.M90_yobi5) <= 0 Then
                .M90_yobi5 = "400"
            End If
            Form_MinHeight = CInt(.M90_yobi5)

            If Not IsNumeric(.M90_yobi6) OrElse CInt(.M90_yobi6) <= 0 Then
                .M90_yobi6 = "600"
            End If
            Form_MinWidth = CInt(.M90_yobi6)

            If Not IsNumeric(.M90_yobi14) OrElse CInt(.M90_yobi14) <= 0 Then
                .M90_yobi14 = "640"
            End If
            Form_StartHeight = CInt(.M90_yobi14)

            If Not IsNumeric(.M90_yobi15) OrElse CInt(.M90_yobi15) <= 0 Then
                .M90_yobi15 = "640"
            End If
            Form_StartWidth = CInt(.M90_yobi15)

        End With

        cConfig = Nothing

    End Sub

    ''' <summary>
    ''' Fills ShiftName with every row of name division "K06", and leaves ShiftName_Cnt at 0 when
    ''' the select does not answer "OK".
    ''' </summary>
    Private Sub ShiftName_Read()
        Dim wUserName As String

        ShiftName_Cnt = 0

        Dim sName As New DevClassLib.ClassName
        '//-----------------   データ取得   -----------------
        sName.KeyD_Name.M09_namedivision = "K06"
        wUserName = sName.NameSelect(12)
        If wUserName = "OK" Then
            ShiftName_Cnt = sName.GetRecordCount
            ReDim ShiftName(ShiftName_Cnt - 1)
            For rwCnt As Integer = 0 To ShiftName_Cnt - 1
                ShiftName(rwCnt) = sName.Get_Back_Name(rwCnt)
            Next
        End If

    End Sub
#End Region

#Region "ボタンイベント"
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' BakReport is updated only after a successful write, so a failed save still counts as
        ' changed on the next attempt.
        If Report_Write() = False Then
            Exit Sub
        End If
        BakReport = TxtBody.Text.TrimEnd

        If cPersonWorkReport IsNot Nothing Then
            ' The receiver gets shift code, shift name, link division, user code, name, telephone
            ' and number, joined by "|" in this order.
            Dim target As String = String.Join("|", {R_ShiftCode, TargetShiftName.M09_namename.Trim, R_LinkDiv,
                                              R_UserCode, R_UserName, R_UserTel, R_UserNo})
            Dim sendData As String = TxtBody.Text.TrimEnd
            ' Val returns 0 for non-numeric text, which gives no indent; a value of "18" puts 18
            ' full-width spaces before the name, then two spaces and the start time.
            Dim yobi32 As Integer = Val(PersonWorkReportConfig.M90_yobi32)
            Dim sendData2 = New String("　"c, yobi32) & R_AuthenticatedUserName & "  " & StartTime.ToString("HH:mm")
            ' An empty body is sent without a signature line, so the list shows blank text.
            Select Case sendData
                Case ""
                Case Else
                    sendData &= vbCrLf & sendData2
            End Select

            cPersonWorkReport.NotifyProcess(Me.Name, "UpdReport", , target, sendData)
        End If

        Me.Close()
    End Sub

    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        ' Replaces any earlier search window; the TopMost toggle brings the new one to the front
        ' without keeping it on top, and any error from that toggle is ignored.
        cPwReportSearch?.Close()
        cPwReportSearch = New PwReportSearch("", R_TargetDate, R_UserCode, R_UserName, R_ShiftCode, TargetShiftName.M09_namename, "", "")
        cPwReportSearch.Show()
        Try
            cPwReportSearch.TopMost = True
            cPwReportSearch.TopMost = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the name under division "K01"; when none is found, "#Admin" maps to "管理者" and any
    ''' other code is returned unchanged, so "U123" yields "U123".
    ''' </summary>
    Private Function GetUserName(userCode As String) As String
        Dim userName As String = ""

        Dim b_clsName As New DevClassLib.ClassName

        b_clsName.KeyD_Name.M09_namecode = userCode
        b_clsName.KeyD_Name.M09_namedivision = "K01"
        If b_clsName.NameSelect(13) = "OK" Then
            userName = b_clsName.Get_Back_Name(0).M09_namename.Trim
        ElseIf userCode = "#Admin" Then
            userName = "管理者"
        Else
            userName = userCode
        End If

        GetUserName = userName
    End Function

#End Region

#Region "メイン処理からの転送受信処理"
    '//------------------------------------------------------------------------------
    '// 目的 : メイン処理から受信
    '//------------------------------------------------------------------------------
    Public Function NotifyProcess(ByVal senderName As String, ByVal sendCommand As String, Optional ByVal sendValue As Integer = -1, Optional ByVal sendOption As String = "", Optional ByVal sendData As String = "") As String


        ' Always returns an empty string; any command other than "Transfer" is ignored.
        NotifyProcess = ""
        Select Case sendCommand
            Case "Transfer" '値の転送処理

                ' Replaces the body without saving and leaves BakReport unchanged, so the new text
                ' counts as a change when OK is pressed.
                TxtBody.Text = sendData
                TxtBody.SelectionStart = 0
                TxtBody.SelectionLength = 0

        End Select

    End Function


#End Region

#Region "ボタン設定読込"

    Private Sub Select_Config_MenuBtn()
        ' Reuses the start window's already loaded MenuBtn config when its M90_yobi1 is set;
        ' otherwise reads the "MenuBtn" config, or clears it when the read answers "NG".
        If cPersonWorkStart IsNot Nothing AndAlso cPersonWorkStart.MenuBtnConfig.M90_yobi1 IsNot Nothing Then
            MenuBtnConfig = cPersonWorkStart.MenuBtnConfig
        Else
            Dim cConfig As New DevClassLib.ClassConfig
            '//変数定義
            cConfig.KeyD_Config.M90_configname = "MenuBtn"
            If cConfig.ConfigSelect(14, cConfig.KeyD_Config) = "NG" Then
                cConfig.ConfigClear(MenuBtnConfig)
            Else
                MenuBtnConfig = cConfig.Get_Back_Config(0)
            End If
            cConfig = Nothing
        End If

        ' Blank entries get default file names; Button_Load here uses only yobi11, yobi15 and
        ' yobi21.
        With MenuBtnConfig
            If .M90_yobi10.Trim = "" Then .M90_yobi10 = "Excel出力(ワーク君).png"       'OK:Excel出力
            If .M90_yobi11.Trim = "" Then .M90_yobi11 = "検索(ワーク君).png"       'OK:検索
            If .M90_yobi14.Trim = "" Then .M90_yobi14 = "転送(ワーク君).png"        'OK:転送
            If .M90_yobi15.Trim = "" Then .M90_yobi15 = "保存(ワーク君).png"        '保存
            If .M90_yobi21.Trim = "" Then .M90_yobi21 = "テンプレート入力(ワーク君).png" '//テンプ入力
        End With
    End Sub

    '//------------------------------------------------------------------------------
    '//　　　ツールバーのボタン設定
    '//------------------------------------------------------------------------------
    Private Sub Button_Load()
        Button_SetImage(BtnSearch, INI_IconPath & MenuBtnConfig.M90_yobi11, "検索")        '検索
        Button_SetImage(BtnOK, INI_IconPath & MenuBtnConfig.M90_yobi15, "保存") '//保存        
        Button_SetImage(BtnTemplate, INI_IconPath & MenuBtnConfig.M90_yobi21, "テンプレート入力")
    End Sub

    ''' <summary>
    ''' With an image, the caption becomes the tooltip and the button text is cleared; with an empty
    ''' path, or when loading throws, the button shows its text and the tooltip is emptied.
    ''' </summary>
    Private Sub Button_SetImage(ByRef targetButton As Button, imagePath As String, caption As String, Optional ByVal buttonText As String = "")
        If buttonText = "" Then
            buttonText = caption
        End If
        Try
            'System.Drawing.Imageオブジェクトを作成
            If imagePath <> "" Then
                ' Button_Load always passes a path ending in a file name, so its text fallback is
                ' reached only through an exception.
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
        ' Shared, and delegates to PersonWorkStart.CreateImage, so it can be called without a form
        ' instance.
        Return PersonWorkStart.CreateImage(filename)
    End Function


#End Region

#Region "テンプレート入力"
    Private Sub BtnTemplate_Click(sender As Object, e As EventArgs) Handles BtnTemplate.Click
        Cursor.Current = Cursors.WaitCursor
        ' Only Ctrl on its own opens the template builder for "ReportForm"; Ctrl+Shift and every
        ' other state fall to Case Else.
        Select Case ModifierKeys
            Case Keys.Control
                cTemplateBuilder?.Close()
                cTemplateBuilder = New TemplateBuilder("ReportForm", "", "")
                cTemplateBuilder.Show()
                Try
                    cTemplateBuilder.TopMost = True
                    cTemplateBuilder.TopMost = False
                Catch ex As Exception
                End Try
            Case Else
                ' The footer text, that is the editor's name and start time, goes to the template
                ' picker with a "UserInfo|" prefix.
                Dim userInfo As String = "UserInfo|" & LblFooter.Text

                cPwReportTemplate?.Close()
                cPwReportTemplate = New PwReportTemplate("Add", "", userInfo)
                cPwReportTemplate.Show()
        End Select
        Cursor.Current = Cursors.Default
    End Sub


#End Region
End Class
