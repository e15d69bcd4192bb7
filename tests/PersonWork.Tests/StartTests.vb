Imports System.IO
Imports PersonWorkExec

''' <summary>
''' The start: PersonWorkStart loads with the shipped settings and database, greets the user whose
''' code is the first command-line argument, lays out the toolbar and opens the default view; closed
''' with its × button it keeps the view shown, which the next start opens instead.
''' </summary>
Public Class StartTests

    ' Job: greeting, toolbar at the top (Mono mend), the settings' default view; the shown view saved on close.
    <Fact>
    Public Sub StartGreetsTheUserLaysOutTheToolbarAndOpensTheDefaultView()
        Using place As New TestPlace, replies As New Replies
            ' The program takes its first argument as the user code: here it is the test runner's.
            Dim code As String = Environment.GetCommandLineArgs()(1)
            place.Execute("INSERT INTO M09_Name (namedivision, namecode, namename, linkdivision1) VALUES ('K01', '" & code.Replace("'", "''") & "', '試験　利用者', 'pw')")
            Dim start As New PersonWorkStart
            Try
                start.Show()
                Assert.Equal("利用者【" & code & "：試験　利用者】" & vbCrLf & "が起動しました。", Assert.Single(replies.Messages.Where(Function(m) m.StartsWith("利用者"))))
                Assert.Equal("【試験　利用者】", start.Lbl_User.Text)
                Assert.Equal("当直・日直表管理", start.Lbl_Title.Text)
                Assert.Equal("admin", start.R_ManagerPassword)
                ' A strip along the top of the screen, also on the first start (designer: centre screen).
                Assert.Equal(1, start.Top)
                Assert.True(start.Btn_1Month.Left < start.Btn_3Day.Left AndAlso start.Btn_3Day.Left < start.Btn_1Day.Left)
                ' Settings PersonWorkDisp yobi38 = 1Day: the 1-day view is open.
                Assert.Equal("1Day", MainProc.Radio_CheckedFlg)
                Assert.True(MainProc.cPersonWorkDisp1D.Visible)

                start.Btn_Close.PerformClick()
                Assert.Contains("Str11=|１日表示|", File.ReadAllLines(Path.Combine(place.DataDir, "Config", "PersonWorkStart.ini")))
            Finally
                If Not start.IsDisposed Then start.Close()
                MainProc.cPersonWorkDisp1D?.Close()
                MainProc.cPersonWorkStart = Nothing
                MainProc.HxUserCode = ""
            End Try
        End Using
    End Sub

    ' Rule: the saved view wins over the settings' default view.
    <Fact>
    Public Sub NextStartReopensTheViewShownWhenTheToolbarWasClosed()
        Using place As New TestPlace, replies As New Replies
            Dim first As New PersonWorkStart
            Try
                first.Show()
                first.Btn_3Day.PerformClick()
                Assert.Null(MainProc.cPersonWorkDisp1D)
                first.Btn_Close.PerformClick()
                MainProc.cPersonWorkDisp3D.Close()

                ' The saved view wins over the settings' default view (1Day).
                Dim second As New PersonWorkStart
                second.Show()
                Assert.Equal("3Day", MainProc.Radio_CheckedFlg)
                Assert.True(MainProc.cPersonWorkDisp3D.Visible)
                Assert.Null(MainProc.cPersonWorkDisp1D)
                second.Close()
            Finally
                If Not first.IsDisposed Then first.Close()
                MainProc.cPersonWorkDisp3D?.Close()
                MainProc.cPersonWorkStart = Nothing
                MainProc.HxUserCode = ""
            End Try
        End Using
    End Sub
End Class
