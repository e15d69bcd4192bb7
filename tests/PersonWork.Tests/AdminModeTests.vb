Imports System.IO
Imports System.Text.RegularExpressions
Imports PersonWorkExec

''' <summary>
''' Admin mode: PersonWorkStart's 管理者メニュー asks the admin password (InputDialog), checks the
''' licence once (CheckLicense: the shipped trial database gets its expiry on the first admin login),
''' shows the admin buttons, and on close offers the database backup (BackupMDB).
''' </summary>
Public Class AdminModeTests

    ' Job: a wrong password is refused, the admin password shows the admin buttons and starts the trial; backup on close.
    <Fact>
    Public Sub AdminPasswordShowsAdminButtonsStartsTheTrialAndBackupIsWrittenOnClose()
        Using place As New TestPlace, replies As New Replies
            Dim start As New PersonWorkStart
            Try
                start.Show()                                  ' opens the 1-day view as the program does
                replies.SignIns.Enqueue({"", "wrong"})
                start.Btn_Manager.PerformClick()
                Assert.False(start.IsAdminMode)
                Assert.False(start.Btn_PersonWork.Visible)
                Assert.Contains("パスワードが違います", replies.Messages)
                Assert.Equal("", place.Query("SELECT yobi6 FROM M90_Config WHERE configname = 'DepartInfo'")(0))

                replies.SignIns.Enqueue({"", "admin"})
                start.Btn_Manager.PerformClick()
                Assert.True(start.IsAdminMode)
                Assert.True(start.Btn_PersonWork.Visible AndAlso start.Btn_2Emergency.Visible AndAlso start.BtnTemplateEdit.Visible)
                ' The first admin login of the trial sets the expiry to the end of next month.
                Dim expiry As String = New Date(Today.Year, Today.Month, 1).AddMonths(2).AddDays(-1).ToString("yyyy/MM/dd")
                Assert.Contains("今回初めての使用ですので、使用期限を(" & expiry & ")にしました。", replies.Messages)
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

    ' Rule (CheckLicense): one case per branch of the trial check.
    <Fact>
    Public Sub LicenceCheckRefusesExpiredTrialsBadDatesAndAClockSetBack()
        Using place As New TestPlace, replies As New Replies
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
                replies.Messages.Clear()
                Assert.Equal(c.Item3, CallHandler(start, "CheckLicense"))
                If c.Item4 = "" Then Assert.Empty(replies.Messages) Else Assert.StartsWith(c.Item4, Assert.Single(replies.Messages))
                ' Only an accepted check records this use.
                Dim recorded As Date = CDate(place.Query("SELECT yobi5 FROM M90_Config WHERE configname = 'DepartInfo'")(0))
                If c.Item3 = -1 Then Assert.True(recorded > Now.AddMinutes(-1)) Else Assert.Equal(lastUse, recorded.ToString("yyyy/MM/dd HH:mm:ss"))
            Next
            start.Dispose()
        End Using
    End Sub

    ' Rule (BackupMDB): asked only after admin mode, No writes nothing, Yes copies and drops its own old copies.
    <Fact>
    Public Sub BackupIsOfferedOnlyAfterAdminModeAndDropsItsOwnCopiesOlderThan180Days()
        Using place As New TestPlace, replies As New Replies
            Dim folder As String = Path.Combine(place.DataDir, "Backup")
            Directory.CreateDirectory(folder)
            Dim old As String = AgedFile(folder, "PersonWork202505010000.mdb", 181)
            Dim recent As String = AgedFile(folder, "PersonWork202508010000.mdb", 179)
            Dim other As String = AgedFile(folder, "Phone202505010000.mdb", 400)
            Dim start As New PersonWorkStart

            ' Admin mode never used in this run: nothing asked, nothing written.
            Assert.Equal(2, CallHandler(start, "BackupMDB"))
            Assert.Empty(replies.Messages)
            start.GetType().GetField("Flg_UseAdminMode", AnyMember).SetValue(start, True)
            replies.ButtonFor = Function(text) 1             ' No
            Assert.Equal(2, CallHandler(start, "BackupMDB"))
            Assert.Equal(3, Directory.GetFiles(folder).Length)

            replies.ButtonFor = Function(text) 0             ' Yes
            Dim before As Date = Now
            Assert.Equal(0, CallHandler(start, "BackupMDB"))
            Assert.StartsWith("データベース(MDBファイル)をバックアップしますか？" & vbCrLf & "バックアップ先：" & folder, replies.Messages.Last())
            Dim copy As String = Directory.GetFiles(folder, "PersonWork*.mdb").Single(Function(f) f <> recent)
            Dim stamp As String = Regex.Match(Path.GetFileName(copy), "^PersonWork(\d{12})\.mdb$").Groups(1).Value
            Assert.InRange(Date.ParseExact(stamp, "yyyyMMddHHmm", Nothing), before.AddMinutes(-1), Now)
            Assert.False(File.Exists(old))
            Assert.True(File.Exists(recent) AndAlso File.Exists(other))
            start.Dispose()
        End Using
    End Sub

    Private Shared Function AgedFile(folder As String, name As String, days As Integer) As String
        Dim file As String = Path.Combine(folder, name)
        IO.File.WriteAllText(file, name)
        IO.File.SetLastWriteTime(file, Now.AddDays(-days))
        Return file
    End Function

End Class
