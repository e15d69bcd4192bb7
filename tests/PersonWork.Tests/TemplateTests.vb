Imports DevClassLib

''' <summary>
''' Library: journal templates (M91_Template) through ClassTemplate's insert, update and delete (no caller
''' in the program; its reads are covered by the template input and designer).
''' </summary>
Public Class TemplateTests

    ' TemplateInsert / TemplateUpdate / TemplateDelete (no caller in the program) by line.
    <Fact>
    Public Sub TemplateInsertUpdateDelete_ByLine()
        Using place As New TestPlace
            Dim tp As New ClassTemplate
            Dim rec As New ClassTemplate.TYPE_Template
            tp.TemplateClear(rec)
            rec.M91_configname = "ReportForm5"
            rec.M91_number = 2
            rec.M91_value = "2|1"
            rec.M91_line = 11930
            rec.M91_Yobi(2) = "LABEL"
            rec.M91_Yobi(50) = "最後"
            rec.M91_updateterminal = "PC01"
            tp.TemplateInsert(rec)

            tp.KeyD_Template.M91_line = 11930
            Assert.Equal("2|1", tp.TemplateSelect("22", tp.KeyD_Template))
            Dim got = tp.Get_Back_Template(0)
            Assert.Equal({"ReportForm5", "LABEL", "最後", "PC01"}, {got.M91_configname, got.M91_Yobi(2), got.M91_Yobi(50), got.M91_updateterminal})

            got.M91_value = "3|1"
            got.M91_Yobi(2) = "TEXTBOX"
            Dim rs As New ADODB.Recordset
            Assert.Equal("OK", tp.TemplateUpdate_Open(11930D, rs))
            tp.TemplateUpdate(got, rs)
            Assert.Equal("3|1", tp.TemplateSelect("22", tp.KeyD_Template))
            Assert.Equal({"TEXTBOX", "最後"}, {tp.Get_Back_Template(0).M91_Yobi(2), tp.Get_Back_Template(0).M91_Yobi(50)})

            Assert.Equal("OK", tp.TemplateDelete(11930D))
            Assert.Equal("NG", tp.TemplateSelect("22", tp.KeyD_Template))
            Assert.Equal(0, tp.GetRecordCount())
        End Using
    End Sub

    ' Error path: no row to open for update is NG.
    <Fact>
    Public Sub TemplateUpdateOpen_NoRow_GivesNG()
        Using place As New TestPlace
            Assert.Equal("NG", New ClassTemplate().TemplateUpdate_Open(99999D, New ADODB.Recordset))
        End Using
    End Sub
End Class
