Imports PersonWorkExec

''' <summary>
''' The duty journal (PersonWorkReport): for a date it shows the director grid (K61) and the
''' shifts' grids (K06, by the grid number in startdate/enddate), each entry under its staff line;
''' 日直/当直 switch, previous/next day, the zoom choice, and the director's comment, saved for the
''' day and shown on every later day until a newer one.
''' </summary>
Public Class DutyJournalTests

    ' Job: grids per shift, 日直/当直, zoom, previous/next, the director's comment saved and carried forward.
    <Fact>
    Public Sub JournalShowsTheShiftsEntriesAcrossBandsDaysAndZoomAndKeepsTheDirectorsComment()
        Using place As New TestPlace, replies As New Replies
            Dim journal As PersonWorkReport = OpenJournal(#2026/12/15#, "90001")
            Try
                ' 当直 (nothing saved yet): director, 内科 (grid 2), 外科/小児科 (grid 3).
                Assert.StartsWith("各部署の当直体制を確認した。", Body(journal.DataGridView1, 0))
                Assert.StartsWith("救急外来患者数：5名", Body(journal.DataGridView2, 0))
                Assert.StartsWith("申し送り：病棟の点滴確認済み。", Body(journal.DataGridView2, 1))
                Assert.Contains("冬木　四郎", Head(journal.DataGridView3, 0))
                ' 120%: the rows grow with the larger font.
                Dim height As Integer = journal.DataGridView2.Rows(1).Height
                journal.Cmb_DispScaling.SelectedItem = "120%"
                Assert.True(journal.DataGridView2.Rows(1).Height > height)

                journal.Radio_Niityoku.Checked = True
                CallHandler(journal, "Radio_Niityoku_Click", journal.Radio_Niityoku, EventArgs.Empty)
                Assert.Contains("森田　花子", Head(journal.DataGridView2, 0))
                Assert.StartsWith("外来処置 2件。", Body(journal.DataGridView3, 0))

                ' The comment box opens with the latest comment; saving it unchanged writes nothing.
                Assert.StartsWith("年末年始の当直表を早めに確定してください。", journal.LblComment.Text)
                CallHandler(journal, "LblComment_Click", journal.LblComment, EventArgs.Empty)
                Assert.Equal("年末年始の当直表を早めに確定してください。", journal.TxtComment.Text)
                CallHandler(journal, "BtnOK_Click", journal.BtnCommentOK, EventArgs.Empty)
                Assert.Equal(1, place.Query("SELECT COUNT(*) FROM M02_PersonWorkReport WHERE linkdivision = '9'")(0))
                CallHandler(journal, "LblComment_Click", journal.LblComment, EventArgs.Empty)
                journal.TxtComment.Text = "年始の体制を確認。"
                CallHandler(journal, "BtnOK_Click", journal.BtnCommentOK, EventArgs.Empty)
                Assert.Equal({"2026/12/15|大森　一郎|年始の体制を確認。"},
                             place.Query("SELECT startdate || '|' || username || '|' || dayreport FROM M02_PersonWorkReport WHERE linkdivision = '9' AND startdate = '2026/12/15'"))

                ' Each day shows the latest comment on or before it.
                CallHandler(journal, "BtnNext_Click", journal.BtnNext, EventArgs.Empty)
                Assert.Equal("12月16日(水)", journal.Label_Hizuke.Text)
                Assert.StartsWith("年始の体制を確認。", journal.LblComment.Text)
                CallHandler(journal, "BtnPrev_Click", journal.BtnPrev, EventArgs.Empty)
                CallHandler(journal, "BtnPrev_Click", journal.BtnPrev, EventArgs.Empty)
                Assert.Equal("12月14日(月)", journal.Label_Hizuke.Text)
                Assert.StartsWith("年末年始の当直表を早めに確定してください。", journal.LblComment.Text)
            Finally
                CloseJournalForms()
            End Try
        End Using
    End Sub

    ' Rule: the director grid has a slot for every K61 row, the last one too.
    <Fact>
    Public Sub DirectorGridShowsTheEntriesOfEveryK61Row()
        Using place As New TestPlace, replies As New Replies
            ' An entry of the last K61 row (副院長) besides the 病院長's.
            place.Execute("INSERT INTO M02_PersonWorkReport (delflg, shiftcode, shiftname, startdate, linkdivision, usercode, username, number, dayreport, yobi1, yobi2) " &
                          "VALUES ('0', '9002', '副院長', '2026/12/15', '1', '90002', '小川　二郎', 1, '副院長巡回済み。', '小川　二郎', '09:00|09:05|2026/12/15')")
            Dim journal As PersonWorkReport = OpenJournal(#2026/12/15#, "")
            Try
                Assert.Contains("大森　一郎", Head(journal.DataGridView1, 0))
                Assert.StartsWith("各部署の当直体制を確認した。", Body(journal.DataGridView1, 0))
                Assert.Contains("小川　二郎", Head(journal.DataGridView1, 1))
                Assert.StartsWith("副院長巡回済み。", Body(journal.DataGridView1, 1))
            Finally
                CloseJournalForms()
            End Try
        End Using
    End Sub

    ' Rule: short fields still show their slots: a director without a phone, a back colour alone, a day's roster with one doctor.
    <Fact>
    Public Sub ShortNameAndRosterFieldsStillShowTheirSlots()
        Using place As New TestPlace, replies As New Replies
            place.Execute("UPDATE M09_Name SET linkdivision2 = '90002|小川　二郎', shortname3 = 'Khaki' WHERE namedivision = 'K61' AND namecode = '9002'")
            place.Execute("UPDATE M09_Name SET shortname3 = 'LightBlue' WHERE namedivision = 'K06' AND namecode = '6030'")
            place.Execute("UPDATE M01_PersonWork SET workday15 = '10001|春山　一郎|7101' WHERE shiftcode = '6030' AND startdate = '2026/12' AND linkdivision = '2'")
            Dim journal As PersonWorkReport = OpenJournal(#2026/12/15#, "")
            Try
                Assert.Contains("小川　二郎", Head(journal.DataGridView1, 1))
                Assert.Contains("春山　一郎", Head(journal.DataGridView2, 0))
                Assert.StartsWith("救急外来患者数：5名", Body(journal.DataGridView2, 0))
                Assert.DoesNotContain("6030", Head(journal.DataGridView2, 1))
            Finally
                CloseJournalForms()
            End Try
        End Using
    End Sub
End Class
