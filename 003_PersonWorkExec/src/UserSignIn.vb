' Asks for a user's sign-in and chooses where the sign-in dialog should sit on screen.
' InputUserPass shows InputDialog again and again until ClassCommon.UserAuthorization accepts the
' entry, the configured manager password matches, the dialog is cancelled, or the terminal is
' refused. SignInPosition starts the dialog at a context menu's corner and moves it so it stays
' within the monitor layout.
Imports DevClassLib

''' <summary>
''' 日当直表の表示画面（１日・３日・１か月）共通の利用者認証
''' </summary>
Module UserSignIn

    ''' <summary>
    ''' ユーザー認証を行う
    ''' </summary>
    ''' <param name="prompt"></param>
    ''' <param name="title"></param>
    ''' <param name="posX"></param>
    ''' <param name="posY"></param>
    ''' <param name="mode">UserEmpty:ユーザーを未入力にする</param>
    ''' <param name="optData"></param>
    ''' <returns>認証OK->True</returns>
    ''' <param name="R_UserCode">入力欄に初めに出す利用者ID</param>
    ''' <param name="R_ManagerPassword">管理者パスワード</param>
    ''' <param name="ConfirmOff">"1" のとき、再試行で利用者の確認だけを求めることはしない（部署直Config yobi45）</param>
    ''' <remarks>認証後、AuthenticatedUserID, AuthenticatedPassword にユーザーID、パスワードがセットされます</remarks>
    Friend Function InputUserPass(ByVal R_UserCode As String, ByVal R_ManagerPassword As String, ByVal ConfirmOff As String,
                                  ByRef AuthenticatedUserID As String, ByRef AuthenticatedPassword As String,
                                  Optional ByVal prompt As String = "利用者情報を入力してください。", Optional ByVal title As String = "利用者認証", Optional ByVal posX As Integer = -1, Optional ByVal posY As Integer = -1, Optional ByVal mode As String = "", Optional ByVal optData As String = "") As Boolean

        ' The cursor position is used only when both coordinates are -1; if just one is -1, both
        ' are kept as given.
        If posX = -1 And posY = -1 Then
            posX = System.Windows.Forms.Cursor.Position.X
            posY = System.Windows.Forms.Cursor.Position.Y
        End If

        ' UserID lasts across rounds, so each retry dialog is prefilled with the user ID typed
        ' last.
        Dim UserID As String = R_UserCode
        Dim ManagerPass As String = R_ManagerPassword
        Dim inData As String = ""
        Dim outData As String
        Dim InpDlg As InputDialog
        Dim UI_Info As String = ""
        Dim InputUserID As String = ""
        Dim confirmID As String = ""
        Dim RetryCnt As Integer = 0
        AuthenticatedUserID = "" ' クリア

        ' Only "UserEmpty" has an effect here; any other mode value leaves the prefilled ID as it
        ' is.
        Select Case mode
            Case "UserEmpty"
                UserID = ""
        End Select

        ' A non-empty HxUserCode returns success at once with no dialog, and AuthenticatedPassword
        ' is not assigned in that case.
        If HxUserCode <> "" Then
            AuthenticatedUserID = HxUserCode
            Return True
        End If

        Do
            ' "Skip" is set after an earlier failure. The confirmation dialog names InputUserID
            ' and gets back the previous entry through confirmID.
            If inData = "Skip" Then
                InpDlg = New InputDialog("利用者「" & InputUserID & "」で認証します。" & vbNewLine & "間違いなければ「OK」をクリックしてください。", title, "", posX, posY, "User", UserID, inData, confirmID)
            Else
                InpDlg = New InputDialog(prompt, title, "", posX, posY, "User", UserID, "", "")
            End If
            InpDlg.ShowDialog()
            ' Any Result other than "OK" is treated as a cancel; the dialog is disposed before
            ' returning.
            If InpDlg.Result <> "OK" Then
                InpDlg.Dispose()
                Return False    'キャンセル
            End If

            outData = InpDlg.ResponseText.Trim
            UserID = InpDlg.ResponseUser.Trim
            UI_Info = InpDlg.UI_Info
            InpDlg.Dispose()

            ' Keeps this round's text so that a following confirmation dialog can reuse it.
            confirmID = outData

            ' Clearing "Skip" means one failure leads to at most one confirmation dialog; the next
            ' failure decides again.
            If inData = "Skip" Then
                inData = ""
            End If

            Dim ccc As New ClassCommon
            ' A result of -1 ends at once with no retry, 0 accepts the entry, and any other value
            ' counts as a failed attempt.
            Dim ansCode As Integer = ccc.UserAuthorization(UserID, outData, "HX", InputUserID)
            If ansCode = -1 Then    'この端末からはアクセスできない
                MessageBox.Show("この端末では利用者認証が出来ません。", title, MessageBoxButtons.OK)
                Return False
            ElseIf ansCode = 0 Then
                AuthenticatedUserID = UserID
                AuthenticatedPassword = outData
                Exit Do
            Else
                ' After user authentication fails, the typed text is compared with the manager
                ' password from config. A match signs in as "#Admin"; a blank config password matches nothing.
                If ManagerPass <> "" AndAlso outData = ManagerPass Then
                    AuthenticatedUserID = "#Admin"
                    AuthenticatedPassword = outData
                    Exit Do
                Else
                    ' From the second failure on, the next dialog only asks to confirm the
                    ' identified user instead of showing an error. This needs a user to have been
                    ' identified, "PicEye" to be "On", and ConfirmOff (M90_yobi45) not to be "1".
                    If RetryCnt > 0 AndAlso InputUserID <> "" AndAlso DevClassLib.ClassCommon.GetSplitData("PicEye", UI_Info, "|") = "On" AndAlso ConfirmOff <> "1" Then
                        inData = "Skip"
                    Else
                        MessageBox.Show("IDまたはパスワードが違います", title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
            ' Only failed rounds get here, so the first failure always shows the error message,
            ' because RetryCnt is still 0 at that point.
            RetryCnt = RetryCnt + 1
        Loop

        ' Reached only through Exit Do, after user or manager authentication succeeds.
        Return True
    End Function


    ''' <summary>
    ''' 認証画面の位置（LeftX, TopY）：右クリックメニューの位置から、幅 width・高さ height の認証画面が画面からはみ出さないようにする
    ''' </summary>
    Friend Sub SignInPosition(ByVal form As Form, ByVal menu As ContextMenuStrip, ByVal width As Double, ByVal height As Double, ByRef LeftX As Integer, ByRef TopY As Integer)
        Dim MitotalWidth As Single = 0
        Dim vMonitor As String = "L"
        Dim vMonitorCount As Single = 0
        Dim Screen_ As System.Windows.Forms.Screen
        For Each Screen_ In System.Windows.Forms.Screen.AllScreens
            MitotalWidth += Screen_.Bounds.Width
            If Screen_.Bounds.X < 0 Then vMonitor = "R"
            vMonitorCount += 1
        Next
        If vMonitorCount = 1 Then vMonitor = ""

        Dim vScreen As System.Windows.Forms.Screen = System.Windows.Forms.Screen.FromControl(form)
        LeftX = menu.Left

        Select Case vMonitor
            Case ""
                ' With one screen, the right edge is clamped. Example: a width of 1920, a dialog
                ' 400 wide and menu.Left at 1700 give LeftX = 1520.
                If (menu.Left + width) > vScreen.Bounds.Width Then
                    LeftX = vScreen.Bounds.Width - width
                End If

            Case "L"
                ' Screens are taken as side by side from x = 0, so the clamp uses the summed
                ' width.
                If LeftX + width > MitotalWidth Then
                    LeftX = MitotalWidth - width
                End If
            Case "R"
                Select Case form.Left
                    Case Is < 0
                        ' On a monitor left of the primary, a dialog that would cross x = 0 is put
                        ' at -width, so its right edge lands at 0. For example, a width of 400
                        ' gives -400.
                        If menu.Left + width > 0 Then
                            LeftX = width * -1
                        End If
                    Case Is >= 0
                        If menu.Left + width > vScreen.Bounds.Width Then       '幅がプライマリモニター幅を超える場合
                            LeftX = vScreen.Bounds.Width - width
                        End If
                End Select
        End Select
        TopY = menu.Top
        ' If the dialog would reach the screen's height below the menu, its bottom is lined up
        ' with the menu's bottom. Example: a menu Top of 900, menu Height 100, form Top 0, dialog
        ' height 300 and screen height 1080 give 1300 ≥ 1080, so TopY = 700.
        If vScreen.Bounds.Height <= (TopY + menu.Height - form.Top) + height Then
            TopY = (menu.Top + menu.Height) - height
        End If
    End Sub

End Module
