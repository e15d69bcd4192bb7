Imports PersonWorkExec

''' <summary>
''' Help (DevHelp), opened as PersonWorkStart.Btn_Help_Click opens it: New DevHelp("K08") kept in
''' MainProc.cDevHelp. It lists the M09_Name rows of that division (its window: WindowRestoreTests).
''' </summary>
Public Class HelpTests

    ' Job: the K08 rows in line order, counted.
    <Fact>
    Public Sub HelpListsTheSeededHelpRowsInLineOrder()
        Using place As New TestPlace
            Dim expected As List(Of Object) = place.Query("SELECT shortname1 || '|' || namename || '|' || comment FROM M09_Name WHERE namedivision = 'K08' ORDER BY line, namecode")
            Assert.NotEmpty(expected)
            MainProc.cDevHelp = New DevHelp("K08")
            Dim help As DevHelp = MainProc.cDevHelp
            help.Show()

            Dim shown = help.GridMain.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value & "|" & r.Cells(2).Value & "|" & r.Cells(3).Value).ToList()
            Assert.Equal(expected.Cast(Of String), shown)
            Assert.Equal(expected.Count & "件", help.StatusMessage.Text)

            help.Close()
            Assert.Null(MainProc.cDevHelp)              ' closing clears the global
        End Using
    End Sub

    ' Branch: no rows, an empty list and the message.
    <Fact>
    Public Sub DivisionWithoutRowsShowsAnEmptyListAndSaysSo()
        Using place As New TestPlace
            place.Execute("DELETE FROM M09_Name WHERE namedivision = 'K08'")
            Dim help As New DevHelp("K08")
            help.Show()
            Assert.Equal(0, help.GridMain.Rows.Count)
            Assert.Equal("ヘルプが登録されていません。（K08）", help.StatusMessage.Text)
            help.Close()
        End Using
    End Sub
End Class
