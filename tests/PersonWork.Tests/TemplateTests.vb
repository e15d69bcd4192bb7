Imports DevClassLib

''' <summary>
''' Journal templates (M91_Template) through ClassTemplate: read, insert, update, delete.
''' </summary>
Public Class TemplateTests

    <Fact>
    Public Sub TemplateSelect_ReadsATabAndItsManagementRow()
        Using place As New TestPlace
            Dim tp As New ClassTemplate
            tp.KeyD_Template.M91_configname = "ReportForm1"
            Assert.NotEqual("NG", tp.TemplateSelect(Item_ID.M91_CONFIGNAME, tp.KeyD_Template, ""))
            Assert.Equal(11, tp.GetRecordCount())
            Dim ctl = tp.Get_Back_Template(2)
            Assert.Equal({"2", "1|2", "TEXTBOX", "TxtPatients", "11030"},
                         {CStr(ctl.M91_number), ctl.M91_value, ctl.M91_Yobi(2), ctl.M91_Yobi(3), CStr(ctl.M91_line)})
            tp.KeyD_Template.M91_configname = "ReportForm"
            Assert.Equal("日誌テンプレート", tp.TemplateSelect(Item_ID.M91_CONFIG, tp.KeyD_Template, "0"))
            Assert.Equal("11010", tp.Get_Back_Template(0).M91_Yobi(3))
        End Using
    End Sub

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

    <Fact>
    Public Sub TemplateUpdateOpen_NoRow_GivesNG()
        Using place As New TestPlace
            Assert.Equal("NG", New ClassTemplate().TemplateUpdate_Open(99999D, New ADODB.Recordset))
        End Using
    End Sub
End Class
