Imports DevClassLib

''' <summary>
''' Library: the duty journal entries (M02_PersonWorkReport) through ClassPwReport. The journal
''' reads them through the same calls; these cases are the ones its tests do not meet.
''' </summary>
Public Class PwReportTests

    ' Rule: ReportInsert writes a text holding a quote and the tenth spare field as they are, and the journal's
    ' read (mode 11) gives them back.
    <Fact>
    Public Sub ReportInsert_TextWithAQuote_IsReadBackByTheJournalView()
        Using place As New TestPlace
            Dim rep As New ClassPwReport
            Dim rec As New ClassPwReport.Type_PwReport
            rep.ReportClear(rec)
            rec.M02_DelFlg = "0"
            rec.M02_ShiftCode = "6030"
            rec.M02_StartDate = "2026/12/15"
            rec.M02_LinkDivision = "2"
            rec.M02_UserCode = "10003"
            rec.M02_UserName = "秋野　三郎"
            rec.M02_Number = 3
            rec.M02_DayReport = "急患 1名（it's ok）"
            rec.M02_Yobi(1) = "秋野　三郎"
            rec.M02_Yobi(2) = "01:00|02:00|2026/12/16"
            rec.M02_Yobi(10) = "予備10"
            rec.M02_AddDate = "2026/12/16 02:10:00"
            rep.ReportInsert(rec)

            rep.KeyD_Report.M02_StartDate = "2026/12/15"
            rep.KeyD_Report.M02_LinkDivision = "2"
            Assert.Equal("OK", rep.ReportGetRows(11))
            Assert.Equal(3, rep.GetRecordCount())
            Dim got = rep.Get_Back_Report(2)
            Assert.Equal(3, got.M02_Number)
            Assert.Equal({"6030", "急患 1名（it's ok）", "秋野　三郎", "01:00|02:00|2026/12/16", "予備10", "2026/12/16 02:10:00"},
                         {got.M02_ShiftCode, got.M02_DayReport, got.M02_Yobi(1), got.M02_Yobi(2), got.M02_Yobi(10), got.M02_AddDate})
        End Using
    End Sub

    ' Error path: a day without entries is NG with no rows.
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
