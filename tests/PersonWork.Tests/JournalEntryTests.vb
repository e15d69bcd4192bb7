Imports PersonWorkExec

''' <summary>
''' The journal entry (PersonWorkReportEdit), opened from a journal slot's menu 日誌入力 after the
''' sign-in: saving marks the slot's live row deleted (delflg '9'), inserts the new text with the
''' writer's name and times, and the journal shows it at once.
''' </summary>
Public Class JournalEntryTests

    Private Const Slot1 As String = "SELECT delflg || '|' || username || '|' || yobi1 || '|' || dayreport FROM M02_PersonWorkReport " &
                                    "WHERE startdate = '2026/12/15' AND shiftcode = '6030' AND linkdivision = '2' AND [number] = 1 ORDER BY delflg, dayreport"

    ' Job: sign-in from the journal menu, the entry rewritten, the journal shows it at once.
    <Fact>
    Public Sub SignedInUserRewritesAnEntryFromTheJournalMenuAndTheJournalShowsIt()
        Using place As New TestPlace, replies As New Replies
            ' An empty password is refused, even with no admin password set; 白雲 then signs in and confirms writing for 春山.
            place.Execute("UPDATE M90_Config SET yobi11 = '' WHERE configname = 'PersonWorkDisp'")
            replies.SignIns.Enqueue({"1002", ""})
            replies.SignIns.Enqueue({"1002", "pw1002"})
            Dim journal As PersonWorkReport = OpenJournal(#2026/12/15#, "")
            Try
                Dim entry As PersonWorkReportEdit = OpenFromMenu(journal, journal.DataGridView2, 0)
                Assert.Contains("IDまたはパスワードが違います", replies.Messages)
                Assert.Contains("利用者：白雲　花子　殿が日誌入力を行います。" & vbCrLf & "このまま続行しますか？", replies.Messages)
                Assert.Equal("救急外来患者数：5名" & vbCrLf & "うち入院：2名" & vbCrLf & "状況：多忙", entry.TxtBody.Text)

                Dim height As Integer = journal.DataGridView2.Rows(1).Height
                entry.TxtBody.Text &= vbCrLf & "追記：ICU 満床"
                CallHandler(entry, "BtnOK_Click", entry.BtnOK, EventArgs.Empty)
                Assert.Null(MainProc.cPersonWorkReportEdit)
                Assert.Equal({"0|春山　一郎|白雲　花子|救急外来患者数：5名" & vbCrLf & "うち入院：2名" & vbCrLf & "状況：多忙" & vbCrLf & "追記：ICU 満床",
                              "9|春山　一郎|春山　一郎|救急外来患者数：5名" & vbCrLf & "うち入院：2名" & vbCrLf & "状況：多忙"}, place.Query(Slot1))
                Assert.StartsWith("救急外来患者数：5名" & vbCrLf & "うち入院：2名" & vbCrLf & "状況：多忙" & vbCrLf & "追記：ICU 満床" & vbCrLf, Body(journal.DataGridView2, 0))
                Assert.Contains("白雲　花子", Body(journal.DataGridView2, 0))
                Assert.True(journal.DataGridView2.Rows(1).Height > height)
            Finally
                CloseJournalForms()
            End Try
        End Using
    End Sub

    ' Rule: each save leaves one live row a slot; an unchanged text is refused.
    <Fact>
    Public Sub EachSaveLeavesOneLiveRowPerSlotAndAnUnchangedTextIsNotSaved()
        Using place As New TestPlace, replies As New Replies
            Dim journal As PersonWorkReport = OpenJournal(#2026/12/15#, "10001")   ' 春山 himself: no question
            Try
                For Each report As String In {"一回目", "二回目"}
                    Dim entry As PersonWorkReportEdit = OpenFromMenu(journal, journal.DataGridView2, 0)
                    entry.TxtBody.Text = report
                    CallHandler(entry, "BtnOK_Click", entry.BtnOK, EventArgs.Empty)
                Next
                ' The reopened entry shows the last text; saving it unchanged is refused and writes nothing.
                Dim again As PersonWorkReportEdit = OpenFromMenu(journal, journal.DataGridView2, 0)
                Assert.Equal("二回目", again.TxtBody.Text)
                CallHandler(again, "BtnOK_Click", again.BtnOK, EventArgs.Empty)
                Assert.Equal({"試用版は【Excel出力】ボタンは使用できません。", "変更されていません。"}, replies.Messages)
                Assert.Same(again, MainProc.cPersonWorkReportEdit)

                Assert.Equal({"0|二回目", "9|一回目", "9|救急外来患者数：5名"},
                             place.Query(Slot1).Select(Function(r) CStr(r).Split("|"c)(0) & "|" & CStr(r).Split("|"c)(3).Split(ChrW(13))(0)))
                ' Slot 2 of the same shift and day keeps its own live row.
                Assert.Equal({"0|申し送り：病棟の点滴確認済み。"},
                             place.Query("SELECT delflg || '|' || dayreport FROM M02_PersonWorkReport WHERE startdate = '2026/12/15' AND shiftcode = '6030' AND [number] = 2"))

                ' The shift's name row gone before slot 2's entry opens: the save fails and its entry stays live.
                place.Execute("DELETE FROM M09_Name WHERE namedivision = 'K06' AND namecode = '6030'")
                Dim failed As PersonWorkReportEdit = OpenFromMenu(journal, journal.DataGridView2, 1)
                failed.TxtBody.Text = "三回目"
                CallHandler(failed, "BtnOK_Click", failed.BtnOK, EventArgs.Empty)
                Assert.StartsWith("日誌を保存できませんでした。", replies.Messages.Last())
                Assert.Equal({"0|申し送り：病棟の点滴確認済み。"},
                             place.Query("SELECT delflg || '|' || dayreport FROM M02_PersonWorkReport WHERE startdate = '2026/12/15' AND shiftcode = '6030' AND [number] = 2"))
            Finally
                CloseJournalForms()
            End Try
        End Using
    End Sub

    ''' <summary>A right click on a slot's entry row, then the menu's 日誌入力.</summary>
    Private Shared Function OpenFromMenu(journal As PersonWorkReport, grid As DataGridView, slot As Integer) As PersonWorkReportEdit
        CallHandler(journal, "GridView_CellMouseClick", grid, New DataGridViewCellMouseEventArgs(0, slot * 2 + 1, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)))
        CallHandler(journal, "ContextMenuStrip1_ItemClicked", journal.ContextMenuStrip1, New ToolStripItemClickedEventArgs(journal.日誌入力ToolStripMenuItem))
        Return MainProc.cPersonWorkReportEdit
    End Function
End Class
