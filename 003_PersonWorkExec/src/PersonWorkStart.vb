' Runs the top-of-screen toolbar that starts the duty-roster views. Load reads a defaults INI
' (after asking, it falls back to a second one), runs MainProc.Main and restores saved form data
' through All_load. It then looks up the user from the first command-line argument, reads the menu
' config records, lays out a full-width strip and reopens the view used last, or else the one set
' in config. The month, 3-day and 1-day buttons keep at most one display form open. The admin
' button asks for a password, shows extra buttons and, on first entry, runs the license check,
' which can close the form. Closing offers a database backup only after admin mode was used.
Imports DevClassLib
Imports System.IO
Imports System.Reflection

Public Class PersonWorkStart
    ''' <summary>
    ''' These two values and Cnn go to ClassDB.DB_Connect before each UPDATE in CheckLicense, and
    ''' the connection is disconnected right after each statement.
    ''' </summary>
    Dim HiKg As String
    Dim HiKan As String
    Dim Cnn As ADODB.Connection 'DB用

    ''' <summary>
    ''' Holds the "PersonWorkStart" config record at index 0. It stays Nothing when the lookup
    ''' returns NG, so every font read in Load first checks IsNot Nothing.
    ''' </summary>
    Public rPersonWorkStart() As ClassConfig.TYPE_Config 'Config構造体配列
    ''' <summary>
    ''' Holds all "PersonWorkDisp" records. Index 0 supplies the admin password (yobi11), the admin
    ''' background color name (yobi44) and the default view (yobi38).
    ''' </summary>
    Public rPersonWorkList() As ClassConfig.TYPE_Config
    ''' <summary>
    ''' Highest valid index of rPersonWorkList, or -1 when no records were read.
    ''' </summary>
    Private rPersonWork_cnt As Short
    ''' <summary>
    ''' Image file names for the toolbar buttons, one per yobi field. Select_Config_MenuBtn fills
    ''' any blank field with a default name.
    ''' </summary>
    Public MenuBtnConfig As ClassConfig.TYPE_Config

    ''' <summary>
    ''' Caption of the view opened last. Btn_Close_Click saves it inside the All_UNload data, and
    ''' Load reads it back to reopen the same view.
    ''' </summary>
    Private rBtnChekFlg As String = ""

    ''' <summary>
    ''' GetCommandLineArgs puts the executable path at index 0, so user arguments start at index 1.
    ''' </summary>
    Public R_CommandLineArgs() As String = {""} 'コマンドラインオプション並び
    Private R_Name() As ClassName.TYPE_Name
    Private R_Name_Cnt As Short
    Private r_namecode As String
    Private r_namename As String

    ''' <summary>
    ''' Set to the Windows login name when still empty, then passed to the department-duty and
    ''' holiday edit forms.
    ''' </summary>
    Public R_UserCode As String = "" 'コマンドオプションで指定されたコード（定数を含む）後使っていない様子
    Public UserName As String
    Public UserAuthority As String
    Private R_meBackColor As String = ""
    ''' <summary>
    ''' Btn_Manager_Click sets this to "Manager" before ChangeAdminMode, and only that value shows
    ''' the admin-only buttons and color. Leaving admin mode clears it.
    ''' </summary>
    Private R_ManagerPersonFlg As String = ""
    ''' <summary>
    ''' The string InputPassword compares against in its default mode. It stays "" when the
    ''' "PersonWorkDisp" lookup fails.
    ''' </summary>
    Public R_ManagerPassword As String = ""
    Public IsAdminMode As Boolean = False
    Private AuthenticatedUserID As String = ""      '管理者メニュー利用認証者
    Private AuthenticatedPassword As String = ""    '管理者メニュー利用認証者
    Private INI_IconPath As String  'シェアーポイントドキュメントのパス
    Private IsCheckedLicense As Boolean = False     'ライセンスチェックの実施フラグ
    Private DepartInfoConfig As ClassConfig.TYPE_Config   '施設基本情報Config
    ''' <summary>
    ''' BackupMDB returns without asking unless this was set by a successful admin-mode entry.
    ''' </summary>
    Private Flg_UseAdminMode As Boolean = False         '一度でも管理者モードを使った状態である
    ''' <summary>
    ''' Set just before CheckLicense's result 2 closes the form, so BackupMDB skips its prompt on
    ''' that close.
    ''' </summary>
    Private Flg_NoBackupMessage As Boolean = False      'バックアップ時のメッセージを抑制するフラグ（正常終了異常終了いずれの場合も上がる）

    ''' <summary>
    ''' Combines the last write time of the running assembly file with the fixed version string. The
    ''' result takes the form "yyyy/MM/dd  Ver2.1", with two spaces before Ver.
    ''' </summary>
    Private Function Get_Version() As String
        Dim Ver_Date As DateTime
        Dim Ver_Str As String
        '末尾のバージョン管理Noにここで管理
        Ver_Str = "2.1"

        Ver_Date = System.IO.File.GetLastWriteTime(Assembly.GetExecutingAssembly.Location)
        Get_Version = Ver_Date.ToString("yyyy/MM/dd") & "  Ver" & Ver_Str
    End Function


    Private Sub PersonWorkStart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stores this instance first, so forms opened later in Load through PerformClick can
        ' already reach it.
        cPersonWorkStart = Me '自分のインスタンスを設定

        Dim cConfig As New ClassConfig
        Dim cCommon As New ClassCommon

        '----- コマンドライン引数取得 ------------------------
        HxUserCode = ""
        R_CommandLineArgs = System.Environment.GetCommandLineArgs()
        If R_CommandLineArgs.Length >= 2 Then
            ' The first user argument is taken as the user code, whatever it is.
            HxUserCode = R_CommandLineArgs(1)
        End If
        '****** デフォルト読込み ******
        Dim w_defFile As String = "..\..\..\..\DEFAULT_W.ini"
        ' The path is relative to the current directory, four levels up. Get_Defalut_Read reports
        ' success only by returning "OK".
        Dim w_res As String = cCommon.Get_Defalut_Read(w_defFile)
        If w_res <> "OK" Then
            Dim w_result As Integer
            w_result = MessageBox.Show("設定ファイル「" & w_defFile & "」がありません。DEFAULT.iniを使用して続行しますか？", "設定読込", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
            If w_result = Windows.Forms.DialogResult.Yes Then
                w_defFile = "..\..\..\..\DEFAULT.ini"
                w_res = cCommon.Get_Defalut_Read(w_defFile)
                If w_res <> "OK" Then
                    MessageBox.Show("設定ファイル「" & w_defFile & "」がありません。フォルダ構成を確認してください。", "設定読込", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                    ' A second failure, or refusing the fallback, ends Load here. MainProc.Main,
                    ' the layout and the view opening are then skipped.
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If
        '****** デフォルト読込み終了 ******
        MainProc.Main()

        Dim w_code As String = ""
        Dim w_name As String = ""
        ' Only w_name is used afterwards: it receives a "|"-separated string, and its field 1
        ' holds the caption of the last view (see the GetSplitData call below).
        cCommon.All_load(Me, Nothing, "", w_code, "", "", 0, 0, 0, 0, 0, 0, w_name)

        '******************************************************************
        '           ユーザーコード 取得（Login）
        '******************************************************************
        'コマンドラインオプションで指定されたユーザを取得（名前のみ取得、タイトルにも表示）
        Dim c_name As New ClassName
        Dim re As String
        Dim w_title As String = DevClassLib.ClassCommon.GetDefault("Title")
        ' The fixed title is used when the Title default is blank, or whenever the fallback
        ' DEFAULT.ini was loaded.
        If w_title.Trim = "" OrElse w_defFile.Contains("DEFAULT_W") = False Then
            w_title = "当直・日直表管理（有能な'ワーク君）"
        End If

        c_name.KeyD_Name.M09_namecode = HxUserCode
        c_name.KeyD_Name.M09_namedivision = "K01"
        ' Looks up the record with division "K01" and the given code. On "OK" the first returned
        ' row supplies the code and name shown in the greeting and in Lbl_User.
        re = c_name.NameSelect("13")
        If re = "OK" Then
            r_namecode = c_name.Get_Back_Name(0).M09_namecode
            r_namename = c_name.Get_Back_Name(0).M09_namename
            ' The box has only an OK button, so the Cancel branch does not occur from a user
            ' click.
            If MessageBox.Show("利用者【" & r_namecode & "：" & r_namename & "】" & vbCrLf & "が起動しました。", w_title, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                End
            End If
        End If
        If R_UserCode = "" Then
            '環境変数からログイン者を取得 ※現状未使用
            R_UserCode = System.Environment.UserName
        End If

        '***************************************************************
        '           メインメニュー
        '***************************************************************
        cConfig.KeyD_Config.M90_configname = "PersonWorkStart"
        ' All config reads in this class pass "14", except Select_Config, which passes "15".
        re = cConfig.ConfigSelect("14", cConfig.KeyD_Config, "")
        If re <> "NG" Then
            ' The array has two slots, but only index 0 is filled and read.
            ReDim rPersonWorkStart(1) '無くてもいいが、事故防止の為１に変更
            rPersonWorkStart(0) = cConfig.Get_Back_Config(0)
        End If
        '部署直
        Dim w_i As Integer
        rPersonWork_cnt = -1
        cConfig.KeyD_Config.M90_configname = "PersonWorkDisp"
        re = cConfig.ConfigSelect("14", cConfig.KeyD_Config, "")
        If re <> "NG" Then
            ' The count is used as the last index. A value of 2 gives ReDim (2) and a loop over
            ' 0..2, which copies three records.
            rPersonWork_cnt = cConfig.GetConfig_Cnt()
            ReDim rPersonWorkList(rPersonWork_cnt)
            For w_i = 0 To rPersonWork_cnt
                rPersonWorkList(w_i) = cConfig.Get_Back_Config(w_i)
            Next w_i
            R_ManagerPassword = rPersonWorkList(0).M90_yobi11  '管理者パスワード
            R_meBackColor = rPersonWorkList(0).M90_yobi44
        End If


        '*****************************************************************************************************
        '           汎用データタイトル名取得
        '*****************************************************************************************************
        Lbl_Title.Text = w_title

        ' The existing note covers the reason. With Manual, the Top and Left values set next are
        ' kept as given.
        Me.StartPosition = FormStartPosition.Manual    '画面中央への配置（Mono は Load の後に行う）で Top=1 が失われないように
        Me.Top = 1
        Me.Left = 5
        Me.Height = 64
        ' The strip spans the primary screen's working width, and the button positions below are
        ' computed from Me.Width.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Lbl_Title.Top = 8
        Lbl_Title.Left = 10
        ' Font name comes from yobi1 and size from yobi2. CSng throws if the size text is not
        ' numeric.
        If rPersonWorkStart IsNot Nothing Then Lbl_Title.Font = New Font(rPersonWorkStart(0).M90_yobi1, CSng(rPersonWorkStart(0).M90_yobi2))
        Lbl_User.Visible = False
        If r_namename <> "" Then
            Lbl_User.Text = "【" & r_namename & "】"
            Lbl_User.Top = Lbl_Title.Top
            ' The user label sits 10 px right of the title. This reads Lbl_Title.Width, so the
            ' title font above must be set first.
            Lbl_User.Left = Lbl_Title.Left + Lbl_Title.Width + 10
            ' Style comes from yobi5 through Val, so "1" gives FontStyle.Bold and text that is not
            ' numeric gives 0 (Regular).
            If rPersonWorkStart IsNot Nothing Then Lbl_User.Font = New Font(rPersonWorkStart(0).M90_yobi3, CSng(rPersonWorkStart(0).M90_yobi4), CType(CInt(Val(rPersonWorkStart(0).M90_yobi5)), FontStyle))
            Lbl_User.Visible = True
        End If

        Btn_1Month.Top = 1
        ' Integer assignment rounds the result. A width of 1920 gives 1920 / 3.5 = 548.57, so Left
        ' is 549.
        Btn_1Month.Left = Me.Width / 3.5
        Btn_3Day.Top = Btn_1Month.Top
        ' The view buttons are chained left to right, 10 px apart. Btn_Nissi gets a 50 px gap,
        ' computed with Btn_3Day's width.
        Btn_3Day.Left = Btn_1Month.Left + Btn_3Day.Width + 10
        Btn_1Day.Top = Btn_1Month.Top
        Btn_1Day.Left = Btn_3Day.Left + Btn_1Day.Width + 10
        Btn_Nissi.Top = Btn_1Month.Top
        Btn_Nissi.Top = Btn_1Month.Top
        Btn_Nissi.Left = Btn_1Day.Left + Btn_3Day.Width + 50
        '******************************** Version 表示領域  ******************************************************
        LblVersion.Text = Get_Version()
        LblVersion.Top = 30
        ' Right-aligned 10 px from the form edge, using the label's width after its text is set.
        LblVersion.Left = Me.Width - LblVersion.Width - 10

        Btn_Close.Top = 1
        ' The right-hand group is chained leftwards from Close: Help, then Manager 80 px further
        ' left, then the three admin-only buttons, which start hidden.
        Btn_Close.Left = Me.Width - Btn_Close.Width - 10
        Btn_Help.Top = Btn_Close.Top
        Btn_Help.Left = Btn_Close.Left - Btn_Help.Width - 5
        Btn_Manager.Top = 1
        Btn_Manager.Left = Btn_Help.Left - Btn_Manager.Width - 80
        Btn_2Emergency.Top = Btn_Manager.Top
        Btn_2Emergency.Left = Btn_Manager.Left - Btn_2Emergency.Width - 25
        Btn_2Emergency.Visible = False
        Btn_PersonWork.Top = Btn_Manager.Top
        Btn_PersonWork.Left = Btn_2Emergency.Left - Btn_PersonWork.Width - 10
        Btn_PersonWork.Visible = False
        BtnTemplateEdit.Top = Btn_Manager.Top
        BtnTemplateEdit.Left = Btn_PersonWork.Left - BtnTemplateEdit.Width - 10
        BtnTemplateEdit.Hide()

        '******************************* 画面数変更等により削除予定 **********************************************************

        Radio_1Month.Visible = False
        Radio_3Day.Visible = False
        Radio_1Day.Visible = False

        '****************************************************************************************
        '                  デフォルト読込み
        '****************************************************************************************
        INI_IconPath = ClassCommon.GetDefault("資料先Path") & ClassCommon.GetDefault("IconPath")
        If INI_IconPath.EndsWith("\") = False Then
            INI_IconPath &= "\"
        End If

        '****************************************************************************************
        '                  ボタン定義ファイル読込み
        '****************************************************************************************
        Select_Config_MenuBtn()
        Button_Load()

        Me.Refresh()
        '**************************************************************************************** 
        '     前回表示していた画面を表示する 
        '**************************************************************************************
        rBtnChekFlg = GetSplitData(1, w_name, "|")

        ' Each match exits Load, so the config default below cannot open a second view on top of
        ' the restored one.
        Select Case rBtnChekFlg
            Case "１か月表示"
                Btn_1Month.PerformClick()
                Exit Sub
            Case "３日表示"
                Btn_3Day.PerformClick()
                Exit Sub
            Case "１日表示"
                Btn_1Day.PerformClick()
                Exit Sub
            Case Else
                '処理なし
        End Select

        '部署直Configの設定値で表示
        Select Case If(rPersonWorkList Is Nothing, "", rPersonWorkList(0).M90_yobi38)
            Case "1Month"
                Btn_1Month.PerformClick()
            Case "3Day"
                Btn_3Day.PerformClick()
            Case "1Day"
                Btn_1Day.PerformClick()
            Case Else
                Btn_1Day.PerformClick()
        End Select

    End Sub

    ''' <summary>
    ''' Fires however the form closes, including the Me.Close in ChangeAdminMode. BackupMDB decides
    ''' from its flags whether to prompt.
    ''' </summary>
    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        BackupMDB()
    End Sub

    ''' <summary>
    ''' Closes every open display form before making a new one, so at most one of the three views is
    ''' open. Radio_CheckedFlg is set before the new form is constructed.
    ''' </summary>
    Private Sub Btn_1Month_Click(sender As Object, e As EventArgs) Handles Btn_1Month.Click
        '---- Formを前面に表示する ----
        If Not cPersonWorkDisp1D Is Nothing Then cPersonWorkDisp1D.Close()
        If Not cPersonWorkDisp3D Is Nothing Then cPersonWorkDisp3D.Close()
        If Not cPersonWorkDispM1 Is Nothing Then cPersonWorkDispM1.Close()
        Radio_CheckedFlg = "1Month"
        cPersonWorkDispM1 = New PersonWorkDispM1
        cPersonWorkDispM1.Show()
        ' Must match the caption tested in Load, or the view will not be restored next start.
        rBtnChekFlg = "１か月表示"
    End Sub

    ''' <summary>
    ''' Same pattern as the month button, for the 3-day view.
    ''' </summary>
    Private Sub Btn_3Day_Click(sender As Object, e As EventArgs) Handles Btn_3Day.Click
        '---- Formを前面に表示する ----
        If Not cPersonWorkDisp1D Is Nothing Then cPersonWorkDisp1D.Close()
        If Not cPersonWorkDispM1 Is Nothing Then cPersonWorkDispM1.Close()
        If Not cPersonWorkDisp3D Is Nothing Then cPersonWorkDisp3D.Close()
        Radio_CheckedFlg = "3Day"
        cPersonWorkDisp3D = New PersonWorkDisp3D
        cPersonWorkDisp3D.Show()
        rBtnChekFlg = "３日表示"
    End Sub

    ''' <summary>
    ''' Same pattern as the month button, for the 1-day view.
    ''' </summary>
    Private Sub Btn_1Day_Click(sender As Object, e As EventArgs) Handles Btn_1Day.Click
        '---- Formを前面に表示する ----
        If Not cPersonWorkDisp3D Is Nothing Then cPersonWorkDisp3D.Close()
        If Not cPersonWorkDispM1 Is Nothing Then cPersonWorkDispM1.Close()
        If Not cPersonWorkDisp1D Is Nothing Then cPersonWorkDisp1D.Close()
        Radio_CheckedFlg = "1Day"
        cPersonWorkDisp1D = New PersonWorkDisp1D
        cPersonWorkDisp1D.Show()
        rBtnChekFlg = "１日表示"
    End Sub

    ''' <summary>
    ''' Saves the last view caption wrapped in "|" through All_UNload, then closes, which triggers
    ''' the backup prompt. Closing by the window frame or by CheckLicense skips this save.
    ''' </summary>
    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        Dim cCommon As New ClassCommon()
        Dim w_data As String
        w_data = "|" & rBtnChekFlg & "|"
        cCommon.All_UNload(Me, 100 & "|" & Lbl_Title.Text, "", "", 0, 0, 0, 0, 0, 0, w_data)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the field at targetIndex, or "" when the index is past the last field. Exceptions
    ''' such as a Nothing source also give "". For example ("|A|", 1) gives "A" and ("|A|", 3) gives
    ''' "".
    ''' </summary>
    Private Function GetSplitData(targetIndex As Integer, srcString As String, Optional delimiter As String = "|") As String
        Dim re As String = ""
        Dim Data() As String
        Dim dataCnt As Integer
        Try
            Data = srcString.Split(delimiter)
            dataCnt = Data.Length
            If targetIndex < dataCnt Then
                re = Data(targetIndex)
            End If
        Catch ex As Exception

        End Try
        Return re
    End Function

    ''' <summary>
    ''' Opens the journal form for today's date with no time part. The user code is the value
    ''' following "/u" on the command line.
    ''' </summary>
    Private Sub Btn_Nissi_Click(sender As Object, e As EventArgs) Handles Btn_Nissi.Click
        '当直日日誌
        Dim w_UserCode As String = GetCommandLineOption("/u")
        Dim w_nowDate As DateTime = Now().Date
        If Not cPersonWorkReport Is Nothing Then cPersonWorkReport.Close()
        cPersonWorkReport = New PersonWorkReport("Start", w_nowDate, w_UserCode)
        cPersonWorkReport.Show()
    End Sub

    Private Sub Btn_Manager_Click(sender As Object, e As EventArgs) Handles Btn_Manager.Click
        R_ManagerPersonFlg = "Manager"
        ChangeAdminMode()
    End Sub

    ''' <summary>
    ''' Toggles admin mode. Leaving restores the WhiteSmoke colors and hides the admin buttons.
    ''' Entering requires the password dialog, shown just below the strip near its right end.
    ''' </summary>
    Private Sub ChangeAdminMode()
        If IsAdminMode Then
            '管理者モード解除
            IsAdminMode = False
            Me.BackColor = Color.WhiteSmoke
            LblVersion.BackColor = Me.BackColor
            Lbl_Title.BackColor = Me.BackColor
            Lbl_User.BackColor = Me.BackColor
            Btn_PersonWork.Visible = False
            Btn_2Emergency.Visible = False
            BtnTemplateEdit.Hide()
            R_ManagerPersonFlg = ""
        Else
            '管理者モード入る時にパスワードを入力させてチェックする
            If InputPassword("管理者パスワードを入力してください。", "パスワード認証",
                             Me.Right - 460 - 10, Me.Top + Me.Height + 5) = False Then
                Exit Sub
            End If
            IsAdminMode = True
            Flg_UseAdminMode = True
            ' The background comes from the color name stored in the "PersonWorkDisp" record. The
            ' labels copy it so they match the form.
            If R_ManagerPersonFlg = "Manager" Then
                Me.BackColor = Color.FromName(R_meBackColor)
                LblVersion.BackColor = Me.BackColor
                Lbl_Title.BackColor = Me.BackColor
                Lbl_User.BackColor = Me.BackColor
                Btn_PersonWork.Visible = True
                Btn_2Emergency.Visible = True
                BtnTemplateEdit.Show()
            End If
        End If
        ' Runs once per session. A failed password exits earlier, and IsAdminMode starts False, so
        ' this first runs right after a successful entry. Result 2 suppresses the backup prompt
        ' and closes the form.
        If IsCheckedLicense = False Then
            If CheckLicense() = 2 Then
                Flg_NoBackupMessage = True
                Me.Close()
            End If
            IsCheckedLicense = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog ends with "OK" and its trimmed text equals the expected
    ''' password. In "User" mode that is optData; otherwise it is R_ManagerPassword. Cancel returns
    ''' False silently, and a mismatch returns False after a message. The dialog is disposed on both
    ''' paths.
    ''' </summary>
    Private Function InputPassword(Optional prompt As String = "パスワードを入力してください。",
                                   Optional title As String = "パスワード認証",
                                   Optional posX As Integer = -1, Optional posY As Integer = -1,
                                   Optional mode As String = "", Optional optData As String = "") As Boolean
        'パスワード入力
        If posX = -1 AndAlso posY = -1 Then
            ' The cursor position is used only when both coordinates are left at -1.
            posX = System.Windows.Forms.Cursor.Position.X
            posY = System.Windows.Forms.Cursor.Position.Y
        End If
        'パスワード入力
        Dim w_Pass As String
        Dim w_UserCode As String            'ユーザコード
        Select Case mode.Trim
            Case "User"
                w_Pass = optData
            Case Else
                w_Pass = R_ManagerPassword '管理者用パスワード
        End Select
        Dim dialog As InputDialog = New InputDialog(prompt, title, "",
                                                    posX, posY, "Pass", "", "", "")
        dialog.ShowDialog()
        If dialog.Result = "OK" Then
            Dim w_ResPass As String = dialog.ResponseText.Trim
            w_UserCode = dialog.ResponseUser.Trim
            dialog.Dispose()
            If w_ResPass <> w_Pass Then
                MessageBox.Show("パスワードが違います", title,
                                        System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                Return False
            End If
        Else
            dialog.Dispose()
            InputPassword = False 'パスワードを入力キャンセル
            Exit Function
        End If
        Return True
    End Function

    ''' <summary>
    ''' Replaces any open department-duty edit form with a new one.
    ''' </summary>
    Private Sub Btn_PersonWork_Click(sender As Object, e As EventArgs) Handles Btn_PersonWork.Click
        '部署直設定
        If Not cPersonWorkNameEdit Is Nothing Then cPersonWorkNameEdit.Close()
        cPersonWorkNameEdit = New PersonWorkNameEdit("部署直", R_UserCode, "", "")
        cPersonWorkNameEdit.Show()
    End Sub

    ''' <summary>
    ''' Replaces any open holiday edit form with a new one, passing the current date and time.
    ''' </summary>
    Private Sub Btn_2Emergency_Click(sender As Object, e As EventArgs) Handles Btn_2Emergency.Click
        If Not cPersonWorkHolidayEdit Is Nothing Then cPersonWorkHolidayEdit.Close()
        cPersonWorkHolidayEdit = New PersonWorkHolidayEdit("", Now, R_UserCode, "", "")
        cPersonWorkHolidayEdit.Show()
    End Sub

    ''' <summary>
    ''' Turns a DBNull into a single space and returns any other value unchanged.
    ''' </summary>
    Private Function Type_Null(ByRef item) As Object

        If IsDBNull(item) Then
            Type_Null = " "
        Else
            Type_Null = item
        End If

    End Function

    ''' <summary>
    ''' Turns a DBNull into 0 and returns any other value unchanged.
    ''' </summary>
    Private Function Type_Null_Su(ByRef item) As Object

        If IsDBNull(item) Then
            Type_Null_Su = 0
        Else
            Type_Null_Su = item
        End If

    End Function

    ''' <summary>
    ''' Normalizes the option to lowercase with a leading "/", so "U" becomes "/u". It then scans
    ''' the arguments after index 0 for the first match, ignoring case and spaces. dataCnt 0 or less
    ''' returns the matched option itself; any positive value returns the next argument. With args
    ''' {exe, "1234", "/u", "55"}, "/u" gives "55".
    ''' </summary>
    Private Function GetCommandLineOption(ByVal optChar As String, Optional dataCnt As Integer = 1) As String
        '指定オプションを取得
        GetCommandLineOption = ""
        Dim w_optChar As String = optChar.ToLower.Trim
        If w_optChar.StartsWith("/") = False Then
            w_optChar = "/" & w_optChar
        End If
        Dim cnt As Integer
        ' Fewer than three entries (exe, option, value) cannot hold an option with a value, so the
        ' scan is skipped.
        If R_CommandLineArgs.Length >= 3 Then
            For cnt = 1 To R_CommandLineArgs.Length - 1
                If R_CommandLineArgs(cnt).ToLower.Trim = w_optChar Then
                    If dataCnt <= 0 Then
                        GetCommandLineOption = R_CommandLineArgs(cnt).Trim
                        Exit Function
                    End If
                    If R_CommandLineArgs.Length > cnt + 1 Then
                        GetCommandLineOption = R_CommandLineArgs(cnt + 1).Trim
                        Exit Function
                    Else
                        ' A match in the last position has no value, so the search stops and "" is
                        ' returned.
                        Exit For
                    End If
                End If
            Next
        End If
        Return ""
    End Function

    Private Sub Btn_Help_Click(sender As Object, e As EventArgs) Handles Btn_Help.Click
        'ヘルプフォーム呼び出し前に自身のインスタンスの設定が必要
        If Not cDevHelp Is Nothing Then
            cDevHelp.Close()
        End If
        ' Replaces any open help form, opening it with the code "K08".
        cDevHelp = New DevHelp("K08")
        cDevHelp.Show()
    End Sub


    ''' <summary>
    ''' Reads the "MenuBtn" record, or clears the structure when it is missing. Blank image fields
    ''' yobi1-16 and yobi20 then get default file names. Button_Load reads yobi1-5, 12, 13 and 20.
    ''' </summary>
    Private Sub Select_Config_MenuBtn()
        'メニュー用 Config Read
        Dim cConfig As New ClassConfig()
        Dim Result As String

        'config 画面設定 ****************************************************+*******************
        cConfig.KeyD_Config.M90_configname = "MenuBtn"
        Result = cConfig.ConfigSelect("14", cConfig.KeyD_Config, "")
        If Result = "NG" Then
            cConfig.ConfigClear(MenuBtnConfig)
        Else
            MenuBtnConfig = cConfig.Get_Back_Config(0)
        End If
        cConfig = Nothing

        With MenuBtnConfig
            If .M90_yobi1.Trim = "" Then
                .M90_yobi1 = "1か月表示(ワーク君).png"
            End If
            If .M90_yobi2.Trim = "" Then
                .M90_yobi2 = "3日表示(ワーク君).png"
            End If
            If .M90_yobi3.Trim = "" Then
                .M90_yobi3 = "1日表示(ワーク君).png"
            End If
            If .M90_yobi4.Trim = "" Then
                .M90_yobi4 = "日当直日誌(ワーク君).png"
            End If
            If .M90_yobi5.Trim = "" Then
                .M90_yobi5 = "管理メニュー(ワーク君).png"
            End If
            If .M90_yobi6.Trim = "" Then
                .M90_yobi6 = "カレンダー方式(ワーク君).png"
            End If
            If .M90_yobi7.Trim = "" Then
                .M90_yobi7 = "一覧方式(ワーク君).png"
            End If
            If .M90_yobi8.Trim = "" Then
                .M90_yobi8 = "診療科自動設定(ワーク君).png"
            End If
            If .M90_yobi9.Trim = "" Then
                .M90_yobi9 = "日当直集計表(ワーク君).png"
            End If
            If .M90_yobi10.Trim = "" Then
                .M90_yobi10 = "Excel出力(ワーク君).png"
            End If
            If .M90_yobi11.Trim = "" Then
                .M90_yobi11 = "検索(ワーク君).png"
            End If
            If .M90_yobi12.Trim = "" Then
                .M90_yobi12 = "部署直設定(ワーク君).png"
            End If
            If .M90_yobi13.Trim = "" Then
                .M90_yobi13 = "二次救設定(ワーク君).png"
            End If
            If .M90_yobi14.Trim = "" Then
                .M90_yobi14 = "転送(ワーク君).png"
            End If
            If .M90_yobi15.Trim = "" Then
                .M90_yobi15 = "保存(ワーク君).png"
            End If
            If .M90_yobi16.Trim = "" Then
                .M90_yobi16 = "データ取込(ワーク君).png"
            End If
            If .M90_yobi20.Trim = "" Then
                .M90_yobi20 = "テンプレート変更(ワーク君).png"
            End If
        End With

    End Sub
    ''' <summary>
    ''' Each button goes through a local variable, passed ByRef, and is then assigned back.
    ''' Button_SetImage only changes properties, so the same button object is stored again.
    ''' </summary>
    Private Sub Button_Load()
        ' 各ボタンに対応する画像とキャプションを読み込む
        Dim btn As Button
        ' Btn_1Month
        btn = Btn_1Month
        Button_SetImage(btn, INI_IconPath & MenuBtnConfig.M90_yobi1, "１か月表示")
        Btn_1Month = btn

        ' Btn_3Day
        btn = Btn_3Day
        Button_SetImage(btn, INI_IconPath & MenuBtnConfig.M90_yobi2, "３日表示")
        Btn_3Day = btn

        ' Btn_1Day
        btn = Btn_1Day
        Button_SetImage(btn, INI_IconPath & MenuBtnConfig.M90_yobi3, "１日表示")
        Btn_1Day = btn

        ' Btn_Nissi
        btn = Btn_Nissi
        Button_SetImage(btn, INI_IconPath & MenuBtnConfig.M90_yobi4, "日当直日誌")
        Btn_Nissi = btn

        ' Btn_Manager
        btn = Btn_Manager
        ' The second text, with a line break, is what the button shows when its image cannot be
        ' loaded.
        Button_SetImage(btn, INI_IconPath & MenuBtnConfig.M90_yobi5, "管理者メニュー", "管理者" & vbCrLf & "メニュー")
        Btn_Manager = btn

        ' Btn_PersonWork
        btn = Btn_PersonWork
        Button_SetImage(btn, INI_IconPath & MenuBtnConfig.M90_yobi12, "部署直設定")
        Btn_PersonWork = btn

        ' Btn_2Emergency
        btn = Btn_2Emergency
        Button_SetImage(btn, INI_IconPath & MenuBtnConfig.M90_yobi13, "二次救 休日設定", "二次救" & vbCrLf & "休日設定")
        Btn_2Emergency = btn

        ' テンプレート変更ボタン
        btn = BtnTemplateEdit
        Button_SetImage(btn, INI_IconPath & MenuBtnConfig.M90_yobi20, "テンプレート変更",
                        "ﾃﾝﾌﾟﾚｰﾄ" & vbCrLf & "変更")
        BtnTemplateEdit = btn
    End Sub

    ''' <summary>
    ''' When an image is given, it loads it zoomed, puts the caption in the tooltip and clears the
    ''' text. An empty path, or any load failure such as a missing file, shows buttonText with no
    ''' image and no tooltip. buttonText defaults to the caption.
    ''' </summary>
    Private Sub Button_SetImage(ByRef targetButton As System.Windows.Forms.Button, ByVal imagePath As String,
                                ByVal caption As String, Optional buttonText As String = "")
        If buttonText = "" Then
            buttonText = caption
        End If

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
    ''' <summary>
    ''' Copies the decoded image into a new Bitmap. GDI+ needs the source stream open for the life
    ''' of an image made by FromStream, and the copy lets both Using blocks close the stream and
    ''' release the file.
    ''' </summary>
    Public Shared Function CreateImage(ByVal filename As String) As Image
        'イメージファイルの読み込み
        Using fs As New System.IO.FileStream(
            filename,
            System.IO.FileMode.Open,
            System.IO.FileAccess.Read)
            Using src As Image = Image.FromStream(fs)
                Return New Bitmap(src)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns 2 when the form should close: a bad expiry value, an expired license, or a clock
    ''' earlier than the last recorded use. Every other path returns -1, including exceptions. It
    ''' can update the expiry, facility name, first-use date and last-used time in the "DepartInfo"
    ''' config row with Number 0.
    ''' </summary>
    Private Function CheckLicense() As Integer
        Dim cCommon As New ClassCommon
        Dim cDb As New ClassDB
        Dim w_title As String = "ライセンス確認"

        Try
            '秘密鍵の読出し
            cCommon.Get_Key_Read("..\..\..\..\PH-Key.ini")

            Dim w_sql As String
            Dim w_licDate As String         'configの使用期限
            Dim w_licDateChk As DateTime    'configの使用期限を日時化
            Dim w_nowDate As DateTime       '今日の日付(Date型操作用)
            Dim w_strValueDate As String    '今日の日付(Key化用)
            Dim w_preUsedDate As DateTime   '前回の使用時の日時(処理日時)
            Dim w_nowDateTime As DateTime   '現在の日時(処理日時)
            Dim w_newLicDate As String      '新しい使用期限
            Dim w_outPass As String         '外部秘密鍵
            Dim w_exDepartPass As String    '施設名
            Dim w_licCode As String         '外部秘密鍵の末尾
            Dim nowDateTime As DateTime = System.IO.File.GetLastWriteTime(Assembly.GetExecutingAssembly.Location)
            Dim w_strVersion As String = nowDateTime.ToString("yyyy/MM/dd")

            '"会社情報"の"使用期限"
            Call Select_Config("DepartInfo")
            w_licDate = DepartInfoConfig.M90_yobi4
            w_nowDate = Now()

            'M90_yobi4(使用期間終了欄)の値が誤っている場合にプログラムを無効にして終了
            w_licDateChk = Now()
            ' An expiry that IsDate rejects ends the check with 2 before anything is written.
            If IsDate(w_licDate) = True Then
                w_licDateChk = w_licDate
            Else
                MessageBox.Show("使用期限のマスタ設定値が異常です。", w_title,
                                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                CheckLicense = 2    '正常終了でもない異常終了でもない終了を意味するMDBファイル名返却フラグ 
                Exit Function
            End If

            'コンフィグ処理日時系の情報をDate変換
            w_preUsedDate = DepartInfoConfig.M90_yobi5
            ' One hour is taken off the stored last-used time before the rewind test below. A
            ' stored time of 10:30 with a current time of 9:45 compares 9:30 with 9:45 and passes.
            w_preUsedDate = w_preUsedDate.AddHours(-1)

            w_strValueDate = w_nowDate.ToString("yyyy/MM/dd")      '今日の日付
            '現在処理日時(処理日時)の取得
            w_nowDateTime = CDate(Format(w_nowDate, "yyyy/MM/dd HH:mm:ss"))

            w_outPass = ""
            w_exDepartPass = ""
            w_licCode = ""
            ' A one-character code is read only when two other key entries hold the expected
            ' characters at fixed positions. Otherwise w_licCode stays empty, and no key-file
            ' expiry or facility name is built.
            Dim w_char As String = Mid(cCommon.Get_Key("ConnecPassword4"), 3, 1)
            Dim strPassword As String = Mid(cCommon.Get_Key("ConnecPassword8"), 4, 1)
            If w_char = "P" And strPassword = "H" Then
                ' ☆サブ様式扱いにて外部秘密鍵を読み込み
                w_licCode = Mid(cCommon.Get_Key("ConnecPassword2"), 4, 1).Trim
            End If
            If w_licCode <> "" Then
                ' Builds the key expiry: a number from the code's character value, followed by
                ' Substring(4, 6) of the stored expiry. For a stored value in yyyy/MM/dd form,
                ' that substring is the "/MM/dd" part, so the key expiry keeps the stored month
                ' and day.
                w_outPass = CStr(Asc(w_licCode) + 1956).PadLeft("0") & w_licDate.Substring(4, 6) '外部秘密鍵ファイル
                w_exDepartPass = cCommon.Get_Key("施設名")                            '外部秘密鍵ファイル"施設名"
            End If
            ' First use, detected by the fixed facility-name literal with yobi6 still blank.
            ' DateSerial with month + 2 and day 1, minus one day, gives the end of next month. In
            ' November, month 13 rolls over to January 1 of the following year, and one day back
            ' gives December 31.
            If DepartInfoConfig.M90_yobi1 = "架空の施設" AndAlso DepartInfoConfig.M90_yobi6.Trim = "" Then
                '翌月末日を作成
                Dim w_firstDay As DateTime = DateSerial(w_nowDate.Year, w_nowDate.Month + 2, 1)
                Dim w_newExeDate As DateTime = w_firstDay.AddDays(-1)
                '使用期限(DB用)
                w_newLicDate = w_newExeDate.ToString("yyyy/MM/dd")     '使用期限(常に1か月後）
                '更新
                Call cDb.DB_Connect(Cnn, HiKg, HiKan, "")

                w_sql = "UPDATE M90_Config " &
                        "SET yobi4 = '" & w_newLicDate & "'" &
                        ", yobi6 = '" & w_strValueDate & "'" &
                        " WHERE Configname = 'DepartInfo'" &
                        " AND Number = 0"
                Cnn.Execute(w_sql)

                Call cDb.DB_Disconnect(Cnn)

                'Key値をDate形式で読み込んでおく
                w_licDate = w_newLicDate
                w_licDateChk = CDate(w_licDate)

                MessageBox.Show("今回初めての使用ですので、使用期限を(" + w_newLicDate + ")にしました。", w_title, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            End If

            '外部秘密鍵ファイル　次回使用期限(外部秘密鍵)と文字列比較
            If w_outPass > w_licDate Then
                '新しい使用期間の方が新しい場合
                '施設名が正しいかのチェックはプログラムの使用が有効な限り行わない
                Dim w_configRewirte As Boolean = False
                '更新
                Call cDb.DB_Connect(Cnn, HiKg, HiKan, "")

                w_sql = "UPDATE M90_Config " &
                        "SET "
                w_sql &= "  yobi4      = '" & w_outPass & "'"
                ' The facility name is taken from the key file only while it is still the fixed
                ' literal. Single quotes are doubled for the SQL string literal.
                If DepartInfoConfig.M90_yobi1 = "架空の施設" Then
                    w_configRewirte = True
                    w_sql &= ", yobi1  = '" & Replace(w_exDepartPass, "'", "''") & "'"
                End If
                w_sql &= " WHERE Configname = 'DepartInfo'" &
                        " AND   Number     = 0"
                Cnn.Execute(w_sql)

                Call cDb.DB_Disconnect(Cnn)

                '使用期限(DB用)(新しい使用期限)
                w_licDate = w_outPass
                w_licDateChk = CDate(w_licDate)

                Dim w_msg As String = "ライセンス情報が更新されました。使用期限は " & w_outPass & " です。"
                If w_configRewirte Then
                    DepartInfoConfig.M90_yobi1 = w_exDepartPass
                    w_msg &= vbCrLf & "（施設名：" & w_exDepartPass & "）"
                End If
                MessageBox.Show(w_msg, w_title, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)

            End If

            '「外部秘密鍵が更新されていた」または「データベースの使用期間設定値が設定されていた」として処理を進める
            If w_licDateChk < w_nowDate.AddMonths(1) AndAlso w_licDateChk >= w_nowDate Then
                '使用期限が1か月以内
                MessageBox.Show("本アプリの使用期限は " & w_licDateChk.ToString("yyyy/MM/dd") &
                                " です。使用期限を延長するための新しい「鍵」をご用意ください。", w_title,
                            System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)

            ElseIf w_licDateChk < w_nowDate Then
                '施設名が初回の施設名のまま(架空の施設)の場合、または「鍵」の施設名が無い場合
                If DepartInfoConfig.M90_yobi1 = "架空の施設" OrElse w_exDepartPass = "" Then
                    MessageBox.Show("このデータベース(試用版)は、使用期限（" & w_licDate & "）が過ぎています。" & vbCrLf &
                    "今後、使用期限を延ばすための正式版の「鍵」を購入して下さい。" & vbCrLf &
                    "正式版の「鍵」は、ホームページより購入依頼して下さい。" & vbCrLf &
                    "なお、MDBの最新版は、" & vbCrLf &
                    "<https://www.keyvendor.example/> にあります。", w_title,
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    CheckLicense = 2    '正常終了でもない異常終了でもない終了を意味するMDBファイル名返却フラグ 
                    Exit Function
                ElseIf DepartInfoConfig.M90_yobi1 = w_exDepartPass Then
                    '施設名は正しいが使用期限が過ぎている
                    MessageBox.Show("このデータベースは、使用期限(" & w_licDate & ")が過ぎています。" & vbCrLf &
                        "今後、データベースの使用期限を延ばすための「鍵」を購入して下さい。" & vbCrLf &
                        "「鍵」は、ホームページより購入依頼して下さい。", w_title,
                        System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    CheckLicense = 2 '正常終了でもない異常終了でもない終了を意味するMDBファイル名返却フラグ 
                    Exit Function
                Else
                    '施設名が一致しない
                    MessageBox.Show("使用期限を延ばすための「鍵」の情報に違いがあります。" & vbCrLf &
                        "データベースの施設名：'" & DepartInfoConfig.M90_yobi1 & "'と" & vbCrLf &
                        "「鍵」の施設名：'" & w_exDepartPass & "'が異なります。" & vbCrLf &
                        "メモ帳などを使い、「PH-Key.INI」の施設名を変更して下さい。", w_title,
                        System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                    CheckLicense = 2 '正常終了でもない異常終了でもない終了を意味するMDBファイル名返却フラグ 
                    Exit Function
                End If
            End If

            'データベースに記録済みの前回処理日時と今回処理日時を比較 こちらが逆行している場合は過去改ざんが成され用いていると解釈
            If w_preUsedDate > w_nowDateTime Then
                MessageBox.Show("処理日時が過去になっています。正式な日時を設定して下さい。", w_title,
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                CheckLicense = 2 '正常終了でもない異常終了でもない終了を意味するMDBファイル名返却フラグ 
                Exit Function
            End If

            '現在の処理日時を常に更新する
            Call cDb.DB_Connect(Cnn, HiKg, HiKan, "")

            w_sql = "UPDATE M90_Config " &
                    "SET "
            w_sql &= " yobi5      = '" & w_nowDateTime & "'"
            w_sql &= " Where Configname = 'DepartInfo'"
            w_sql &= " And   Number     = 0"
            Cnn.Execute(w_sql)

            Call cDb.DB_Disconnect(Cnn)

        Catch ex As Exception
            MessageBox.Show("使用期限の確認処理が正常に終了しませんでした。開発元に連絡してください。" & vbCrLf & ex.Message, w_title,
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
        End Try
        CheckLicense = -1 '正常終了でもない異常終了でもない終了を意味するMDBファイル名返却フラグ 

    End Function
    ''' <summary>
    ''' Reads a config record with mode "15". Only "DepartInfo" is kept. An NG result leaves
    ''' DepartInfoConfig with its previous contents.
    ''' </summary>
    Private Sub Select_Config(ByVal configName As String, Optional w_diviceChange As String = "")
        Dim cConfig As New ClassConfig()
        Dim w_res As String
        Dim w_wrkCode As String


        '***** Config 読込み *****
        cConfig.KeyD_Config.M90_configname = configName

        w_res = cConfig.ConfigSelect("15", cConfig.KeyD_Config, w_diviceChange)
        If w_res <> "NG" Then
            w_wrkCode = configName
            Select Case w_wrkCode
                Case "DepartInfo"
                    DepartInfoConfig = cConfig.Get_Back_Config(0)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns 2 when skipped (admin mode never used, closing after a license failure, or the user
    ''' answers No), 1 when the copy fails and 0 otherwise. The backup folder is BackupPath, default
    ''' "PersonWorkDbBak", under the documents path.
    ''' </summary>
    Private Function BackupMDB() As Integer
        'データベースファイルのバックアップ実施
        Dim w_24h_BackupPath As String = ClassCommon.GetDefault("BackupPath")
        If w_24h_BackupPath = "" Then w_24h_BackupPath = "PersonWorkDbBak"
        w_24h_BackupPath = ClassCommon.GetDefault("資料先Path") & w_24h_BackupPath
        Dim backupResult_Integer As Integer = 0 'エラー発生フラグ用

        If Flg_UseAdminMode = False Then
            Return 2
        ElseIf Flg_NoBackupMessage Then
            Return 2
        End If
        ' The trailing backslash is removed because one is added again when the file name is
        ' built.
        Dim w_FullBackupPath As String = System.IO.Path.GetFullPath(w_24h_BackupPath).TrimEnd("\"c) ' ここでパスを整形
        Dim w_result As Integer = MessageBox.Show("データベース(MDBファイル)をバックアップしますか？" & vbCrLf & "バックアップ先：" & w_FullBackupPath,
                                                  "MDBバックアップ", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If w_result = DialogResult.No Then Return 2

        Dim w_mdbPath As String = ClassCommon.GetDefault("MdbPath")
        Dim w_mdbName As String = ClassCommon.GetDefault("MdbName")
        ' w_mdbNo is derived from MdbName with ClassCommon.GetSplitData on "." and serves as both
        ' the backup name prefix and the cleanup pattern.
        Dim w_mdbNo As String = ClassCommon.GetSplitData(0, w_mdbName, ".")
        Try
            Dim w_fullMdbPath As String = System.IO.Path.GetFullPath(w_mdbPath & w_mdbName)
            ' バックアップディレクトリが存在しない場合は作成
            System.IO.Directory.CreateDirectory(w_FullBackupPath)

            ' バックアップファイル名生成
            Dim w_backupMdbPath As String = w_FullBackupPath & "\" & w_mdbNo & Now.ToString("yyyyMMddHHmm") & ".mdb"
            System.IO.File.Copy(w_fullMdbPath, w_backupMdbPath, True)
        Catch ex As Exception
            MessageBox.Show("データベースのバックアップができませんでした。必要な場合は手動でバックアップしてください。" & vbCrLf & ex.Message, "MDBバックアップ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            backupResult_Integer = 1
        End Try

        '６か月より前のバックアップを削除
        Try
            ' Cleanup runs even when the copy failed. It deletes files matching prefix*.mdb whose
            ' last write time is more than 180 days old.
            Dim allBackupFiles() As String = System.IO.Directory.GetFiles(w_FullBackupPath, w_mdbNo & "*.mdb").ToArray()
            Dim deleteThreshold As DateTime = Now.AddDays(-180)
            For Each backupFile In allBackupFiles
                If System.IO.File.GetLastWriteTime(backupFile) < deleteThreshold Then
                    System.IO.File.Delete(backupFile)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("古いバックアップDBの削除に失敗しました。次回のバックアップ時に再試行されます。" & vbCrLf & ex.Message, "MDBバックアップ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Return backupResult_Integer
    End Function

#Region "テンプレート変更"

    ''' <summary>
    ''' Replaces any open template builder with a new one for "ReportForm". A wait cursor is shown
    ''' while it is created.
    ''' </summary>
    Private Sub BtnTemplateEdit_Click(sender As Object, e As EventArgs) Handles BtnTemplateEdit.Click
        Cursor.Current = Cursors.WaitCursor

        If Not cTemplateBuilder Is Nothing Then cTemplateBuilder.Close()
        cTemplateBuilder = New TemplateBuilder("ReportForm", "", "")
        cTemplateBuilder.Show()

        Cursor.Current = Cursors.Default
    End Sub

#End Region

End Class
