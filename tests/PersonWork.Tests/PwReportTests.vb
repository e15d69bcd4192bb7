Imports DevClassLib

''' <summary>
''' The duty journal entries (M02_PersonWorkReport) through ClassPwReport: insert and the reads of
''' the journal view, the director's comment and the search.
''' </summary>
Public Class PwReportTests

    Private Shared Function NewEntry(rep As ClassPwReport, day As String, linkDiv As String, number As Integer, text As String) As ClassPwReport.Type_PwReport
        Dim rec As New ClassPwReport.Type_PwReport
        rep.ReportClear(rec)
        rec.M02_DelFlg = "0"
        rec.M02_ShiftCode = If(linkDiv = "9", "", "6030")
        rec.M02_StartDate = day
        rec.M02_LinkDivision = linkDiv
        rec.M02_UserCode = "10003"
        rec.M02_UserName = "秋野　三郎"
        rec.M02_Number = number
        rec.M02_DayReport = text
        rec.M02_Yobi(1) = "秋野　三郎"
        rec.M02_Yobi(2) = "01:00|02:00|2026/12/16"
        rec.M02_AddDate = "2026/12/16 02:10:00"
        Return rec
    End Function

    <Fact>
    Public Sub ReportInsert_IsReadBackByTheJournalView()
        Using place As New TestPlace
            Dim rep As New ClassPwReport
            rep.ReportInsert(NewEntry(rep, "2026/12/15", "2", 3, "急患 1名（it's ok）"))

            rep.KeyD_Report.M02_StartDate = "2026/12/15"
            rep.KeyD_Report.M02_LinkDivision = "2"
            Assert.Equal("OK", rep.ReportGetRows(11))
            Assert.Equal(3, rep.GetRecordCount())
            Dim got = rep.Get_Back_Report(2)
            Assert.Equal(3, got.M02_Number)
            Assert.Equal({"6030", "急患 1名（it's ok）", "秋野　三郎", "01:00|02:00|2026/12/16", "2026/12/16 02:10:00"},
                         {got.M02_ShiftCode, got.M02_DayReport, got.M02_Yobi(1), got.M02_Yobi(2), got.M02_AddDate})
        End Using
    End Sub

    <Fact>
    Public Sub ReportGetRows12_GivesTheLatestCommentUpToTheDate()
        Using place As New TestPlace
            Dim rep As New ClassPwReport
            rep.ReportInsert(NewEntry(rep, "2026/12/10", "9", 0, "新しいコメント"))

            rep.KeyD_Report.M02_StartDate = "2026/12/20"
            Assert.Equal("OK", rep.ReportGetRows(12))
            Assert.Equal(1, rep.GetRecordCount())
            Assert.Equal("新しいコメント", rep.Get_Back_Report(0).M02_DayReport)
            rep.KeyD_Report.M02_StartDate = "2026/12/05"
            rep.ReportGetRows(12)
            Assert.Equal("2026/12/01", rep.Get_Back_Report(0).M02_StartDate)
        End Using
    End Sub

    <Fact>
    Public Sub ReportGetRowsCount20_MatchesTheSearchRead()
        Using place As New TestPlace
            Dim rep As New ClassPwReport
            rep.KeyD_Report.M02_StartDate = "2026/12/14"
            Assert.Equal(5L, rep.ReportGetRowsCount(20))
            Assert.Equal("OK", rep.ReportGetRows(20))
            Assert.Equal(5, rep.GetRecordCount())
            Assert.Equal("2026/12/14", rep.Get_Back_Report(4).M02_StartDate)
        End Using
    End Sub

    <Fact>
    Public Sub ReportGetRows_NoRow_GivesNGAndNoRows()
        Using place As New TestPlace
            Dim rep As New ClassPwReport
            rep.KeyD_Report.M02_StartDate = "2026/11/30"
            Assert.Equal("NG", rep.ReportGetRows(10))
            Assert.Equal(0, rep.GetRecordCount())
        End Using
    End Sub
End Class
