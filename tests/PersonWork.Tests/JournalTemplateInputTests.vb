Imports PersonWorkExec

''' <summary>
''' The template input (PwReportTemplate), opened by the entry's テンプレート入力: one tab per
''' M91_Template ReportForm1..5 with the controls of its rows, and 転送 turns the open tab into report
''' lines (row|item tags, labels and values joined) and hands them to the entry.
''' </summary>
Public Class JournalTemplateInputTests

    ' Job: tabs from ReportForm1..5, the open tab transferred into the entry and saved.
    <Fact>
    Public Sub TemplateTabsAreFilledAndTheOpenTabIsTransferredIntoTheEntry()
        Using place As New TestPlace, replies As New Replies
            Dim entry As PersonWorkReportEdit = OpenEntry()
            Try
                Dim template As PwReportTemplate = OpenTemplate(entry)
                Assert.Equal({"当直報告", "申し送り", "設備", "連絡", "その他"}, template.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
                Dim page As TabPage = template.TabControl1.TabPages(0)
                page.Controls("TxtPatients").Text = "4"
                page.Controls("TxtAdmit").Text = "1"
                DirectCast(page.Controls("CmbState"), ComboBox).SelectedItem = "平穏"
                page.Controls("TxtNote").Text = "特記事項なし"

                CallHandler(template, "BtnOk_Click", template.BtnOk, EventArgs.Empty)
                Assert.Null(MainProc.cPwReportTemplate)
                Assert.Equal("救急外来患者数：4名" & vbCrLf & "うち入院：1名" & vbCrLf & "状況：平穏" & vbCrLf & "特記事項なし", entry.TxtBody.Text)
                CallHandler(entry, "BtnOK_Click", entry.BtnOK, EventArgs.Empty)
                Assert.Equal({"救急外来患者数：4名" & vbCrLf & "うち入院：1名" & vbCrLf & "状況：平穏" & vbCrLf & "特記事項なし"},
                             place.Query("SELECT dayreport FROM M02_PersonWorkReport WHERE delflg = '0' AND startdate = '2026/12/15' AND shiftcode = '6030' AND [number] = 2"))
            Finally
                CloseJournalForms()
            End Try
        End Using
    End Sub

    ' Rule: list items from the row or its spare fields; an empty tab sends nothing.
    <Fact>
    Public Sub ListsComeFromTheRowOrItsSpareFieldsAndAnEmptyTabSendsNothing()
        Using place As New TestPlace, replies As New Replies
            Dim entry As PersonWorkReportEdit = OpenEntry()
            Try
                Dim template As PwReportTemplate = OpenTemplate(entry)
                Dim items = Function(page As Integer, name As String) DirectCast(template.TabControl1.TabPages(page).Controls(name), ComboBox).Items.Cast(Of String)
                Assert.Equal({"特記事項なし", "平穏", "多忙"}, items(0, "CmbState"))
                Assert.Equal({"異常なし", "要点検", "故障あり"}, items(2, "CmbEquip"))     ' #YOBI24,3

                ' その他 left empty: nothing is sent and the template stays open.
                template.TabControl1.SelectedIndex = 4
                CallHandler(template, "BtnOk_Click", template.BtnOk, EventArgs.Empty)
                Assert.Same(template, MainProc.cPwReportTemplate)
                Assert.Equal("申し送り：病棟の点滴確認済み。", entry.TxtBody.Text)
                Assert.Empty(replies.Messages)
            Finally
                CloseJournalForms()
            End Try
        End Using
    End Sub

    Private Shared Function OpenTemplate(entry As PersonWorkReportEdit) As PwReportTemplate
        CallHandler(entry, "BtnTemplate_Click", entry.BtnTemplate, EventArgs.Empty)
        Return MainProc.cPwReportTemplate
    End Function
End Class
