Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports PersonWorkExec

''' <summary>
''' J13 admin mode: PersonWorkStart's 管理者メニュー asks the admin password (InputDialog), checks the
''' licence once (CheckLicense: the shipped trial database gets its expiry on the first admin login),
''' shows the admin buttons, and on close offers the database backup (BackupMDB).
''' </summary>
Public Class AdminModeTests

    <Fact>
    Public Sub AdminPasswordShowsAdminButtonsStartsTheTrialAndBackupIsWrittenOnClose()
        Using place As New TestPlace, answers As New Answers
            Dim start As New PersonWorkStart
            Try
                start.Show()                                  ' opens the 1-day view as the program does
                answers.Password = "wrong"
                start.Btn_Manager.PerformClick()
                Assert.False(start.IsAdminMode)
                Assert.False(start.Btn_PersonWork.Visible)
                Assert.Contains("パスワードが違います", answers.Messages)
                Assert.Equal("", place.Query("SELECT yobi6 FROM M90_Config WHERE configname = 'DepartInfo'")(0))

                answers.Password = "admin"
                start.Btn_Manager.PerformClick()
                Assert.True(start.IsAdminMode)
                Assert.True(start.Btn_PersonWork.Visible AndAlso start.Btn_2Emergency.Visible AndAlso start.BtnTemplateEdit.Visible)
                ' The first admin login of the trial sets the expiry to the end of next month.
                Dim expiry As String = New Date(Today.Year, Today.Month, 1).AddMonths(2).AddDays(-1).ToString("yyyy/MM/dd")
                Assert.Contains("今回初めての使用ですので、使用期限を(" & expiry & ")にしました。", answers.Messages)
                Assert.Equal(expiry & "|" & Today.ToString("yyyy/MM/dd"), place.Query("SELECT yobi4 || '|' || yobi6 FROM M90_Config WHERE configname = 'DepartInfo'")(0))
            Finally
                start.Close()                                 ' backup offered, answered Yes
                MainProc.cPersonWorkDisp1D?.Close()
                MainProc.cPersonWorkStart = Nothing
            End Try
            Dim copies() As String = Directory.GetFiles(Path.Combine(place.DataDir, "Backup"))
            Assert.Single(copies)
            Assert.Matches("^PersonWork\d{12}\.mdb$", Path.GetFileName(copies(0)))
            Assert.Equal(File.ReadAllBytes(Path.Combine(place.DataDir, "PersonWork.mdb")), File.ReadAllBytes(copies(0)))
        End Using
    End Sub

    <Fact>
    Public Sub LicenceCheckRefusesExpiredTrialsBadDatesAndAClockSetBack()
        Using place As New TestPlace, answers As New Answers
            Dim start As New PersonWorkStart
            ' (expiry yobi4, last use yobi5, result, message): in force, within a month, expired,
            ' the clock set back more than the hour allowed, within that hour, a malformed expiry.
            Dim cases = {
                (Today.AddDays(60).ToString("yyyy/MM/dd"), Now.AddHours(-2), -1, ""),
                (Today.AddDays(10).ToString("yyyy/MM/dd"), Now.AddHours(-2), -1, "本アプリの使用期限は " & Today.AddDays(10).ToString("yyyy/MM/dd") & " です。"),
                (Today.AddDays(-1).ToString("yyyy/MM/dd"), Now.AddHours(-2), 2, "このデータベース(試用版)は、使用期限（" & Today.AddDays(-1).ToString("yyyy/MM/dd") & "）が過ぎています。"),
                (Today.AddDays(60).ToString("yyyy/MM/dd"), Now.AddHours(2), 2, "処理日時が過去になっています。"),
                (Today.AddDays(60).ToString("yyyy/MM/dd"), Now.AddMinutes(30), -1, ""),
                ("2026/13/45", Now.AddHours(-2), 2, "使用期限のマスタ設定値が異常です。")}
            For Each c In cases
                Dim lastUse As String = c.Item2.ToString("yyyy/MM/dd HH:mm:ss")
                place.Execute("UPDATE M90_Config SET yobi4 = '" & c.Item1 & "', yobi5 = '" & lastUse & "', yobi6 = '2026/12/01' WHERE configname = 'DepartInfo'")
                answers.Messages.Clear()
                Assert.Equal(c.Item3, Run(start, "CheckLicense"))
                If c.Item4 = "" Then Assert.Empty(answers.Messages) Else Assert.StartsWith(c.Item4, Assert.Single(answers.Messages))
                ' Only an accepted check records this use.
                Dim recorded As Date = CDate(place.Query("SELECT yobi5 FROM M90_Config WHERE configname = 'DepartInfo'")(0))
                If c.Item3 = -1 Then Assert.True(recorded > Now.AddMinutes(-1)) Else Assert.Equal(lastUse, recorded.ToString("yyyy/MM/dd HH:mm:ss"))
            Next
            start.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub BackupIsOfferedOnlyAfterAdminModeAndDropsItsOwnCopiesOlderThan180Days()
        Using place As New TestPlace, answers As New Answers
            Dim folder As String = Path.Combine(place.DataDir, "Backup")
            Directory.CreateDirectory(folder)
            Dim old As String = AgedFile(folder, "PersonWork202505010000.mdb", 181)
            Dim recent As String = AgedFile(folder, "PersonWork202508010000.mdb", 179)
            Dim other As String = AgedFile(folder, "Phone202505010000.mdb", 400)
            Dim start As New PersonWorkStart

            ' Admin mode never used in this run: nothing asked, nothing written.
            Assert.Equal(2, Run(start, "BackupMDB"))
            Assert.Empty(answers.Messages)
            start.GetType().GetField("Flg_UseAdminMode", Any).SetValue(start, True)
            answers.Reply = 1                                  ' No
            Assert.Equal(2, Run(start, "BackupMDB"))
            Assert.Equal(3, Directory.GetFiles(folder).Length)

            answers.Reply = 0                                  ' Yes
            Dim before As Date = Now
            Assert.Equal(0, Run(start, "BackupMDB"))
            Assert.StartsWith("データベース(MDBファイル)をバックアップしますか？" & vbCrLf & "バックアップ先：" & folder, answers.Messages.Last())
            Dim copy As String = Directory.GetFiles(folder, "PersonWork*.mdb").Single(Function(f) f <> recent)
            Dim stamp As String = Regex.Match(Path.GetFileName(copy), "^PersonWork(\d{12})\.mdb$").Groups(1).Value
            Assert.InRange(Date.ParseExact(stamp, "yyyyMMddHHmm", Nothing), before.AddMinutes(-1), Now)
            Assert.False(File.Exists(old))
            Assert.True(File.Exists(recent) AndAlso File.Exists(other))
            start.Dispose()
        End Using
    End Sub

    Private Shared ReadOnly Any As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared Function AgedFile(folder As String, name As String, days As Integer) As String
        Dim file As String = Path.Combine(folder, name)
        IO.File.WriteAllText(file, name)
        IO.File.SetLastWriteTime(file, Now.AddDays(-days))
        Return file
    End Function

    ''' <summary>Calls a form's own (private) method as its button or event would.</summary>
    Friend Shared Function Run(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Any).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Answers the modal dialogs a test meets (a WinForms timer ticks inside their modal loops): a
    ''' message box is recorded in Messages and answered with its button number Reply (0 = OK / Yes);
    ''' InputDialog gets Password; any other dialog type named in Handlers is passed to its handler.
    ''' </summary>
    Friend Class Answers
        Implements IDisposable

        Public ReadOnly Messages As New List(Of String)
        Public ReadOnly Handlers As New Dictionary(Of String, Action(Of Form))
        Public Reply As Integer = 0
        Public Password As String = ""
        Private ReadOnly _timer As New Timer With {.Interval = 100}
        Private ReadOnly _done As New HashSet(Of Form)

        Public Sub New()
            AddHandler _timer.Tick, AddressOf Answer
            _timer.Start()
        End Sub

        Private Sub Answer(sender As Object, e As EventArgs)
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If Not f.Visible OrElse _done.Contains(f) Then Continue For
                Dim name As String = f.GetType().Name
                If name = "MessageBoxForm" Then
                    _done.Add(f)
                    Messages.Add(CStr(f.GetType().GetField("msgbox_text", Any).GetValue(f)))
                    DirectCast(f.GetType().GetField("buttons", Any).GetValue(f), Button()).Where(Function(b) b IsNot Nothing).ElementAt(Reply).PerformClick()
                ElseIf TypeOf f Is InputDialog Then
                    _done.Add(f)
                    DirectCast(f, InputDialog).TxtInput.Text = Password
                    DirectCast(f, InputDialog).BtnOK.PerformClick()
                ElseIf Handlers.ContainsKey(name) AndAlso f.Modal Then
                    _done.Add(f)
                    Handlers(name)(f)
                End If
            Next
        End Sub

        ''' <summary>ColorDialog2: picks the back and fore colour chips by name, then 確定.</summary>
        Public Shared Sub PickColors(f As Form, back As String, fore As String)
            Dim dlg As ColorDialog2 = DirectCast(f, ColorDialog2)
            For Each pick In {(dlg.RBtnBack, back), (dlg.RBtnFore, fore)}
                pick.Item1.Checked = True
                Dim chip As Control = dlg.flpColorCollection1.Controls.Cast(Of Control).First(Function(c) c.Text = pick.Item2)
                GetType(Control).GetMethod("OnClick", Any).Invoke(chip, {EventArgs.Empty})
            Next
            dlg.BtnOK.PerformClick()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _timer.Stop()
            _timer.Dispose()
        End Sub
    End Class
End Class
