Imports PersonWorkExec

''' <summary>
''' The journal search (PwReportSearch), opened by the entry's 検索: the person, shift or all
''' scope over a date range, a question before reading more rows than the limit, column filters, the
''' search term (count, cursor and red text), and transfer or copy of an entry into the entry.
''' </summary>
Public Class JournalSearchTests

    ' Job: scope, dates, header filter, the term in red, transfer and copy.
    <Fact>
    Public Sub SearchNarrowsByScopeDateAndColumnFindsATermAndTransfersOrCopiesIt()
        Using place As New TestPlace, replies As New Replies
            Dim entry As PersonWorkReportEdit = OpenEntry()
            Try
                CallHandler(entry, "BtnSearch_Click", entry.BtnSearch, EventArgs.Empty)
                Dim search As PwReportSearch = MainProc.cPwReportSearch
                ' 夏川's entries of the past week, then the shift's, then all departments', then all dates.
                Assert.Equal("1件", search.StatusMessage.Text)
                search.RBtnShift.Checked = True
                Assert.Equal("3件", search.StatusMessage.Text)
                search.RBtnAll.Checked = True
                Assert.Equal("5件", search.StatusMessage.Text)
                search.CmbDateRange.SelectedItem = "全て"
                Assert.Equal("6件", search.StatusMessage.Text)

                ' A right click on the 直名 header lists the column's values; dropping 当直 leaves three rows.
                CallHandler(search.GridMain, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(2, -1, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)))
                Dim nodes = search.FilterTreeView.Nodes.Cast(Of TreeNode)
                Assert.Equal({"当直", "日直", "院長日誌", "（すべて選択）", "（空白）"}, nodes.Select(Function(n) n.Text).OrderBy(Function(t) t, StringComparer.Ordinal))
                nodes.Single(Function(n) n.Text = "当直").Checked = False
                CallHandler(search, "BtnFilterDisp_Click", search.BtnFilterDisp, EventArgs.Empty)
                Assert.Equal(3, search.GridMain.Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Visible))
                Assert.Equal(Color.ForestGreen, search.GridMain.Columns(2).HeaderCell.Style.BackColor)

                search.TxtSearch.Text = "外来処置"
                CallHandler(search, "GridMain_Search", "外来処置")
                Assert.Equal("1 件", search.LblSearchMsg.Text)
                Assert.Equal("外来処置 2件。特記事項なし。", search.GridMain.CurrentCell.Value)
                ' The term is painted red in the grid.
                Using shot As New Bitmap(search.GridMain.Width, search.GridMain.Height)
                    search.GridMain.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
                    Assert.Contains(Enumerable.Range(0, shot.Width * shot.Height).Select(Function(i) shot.GetPixel(i Mod shot.Width, i \ shot.Width)),
                                    Function(c) c.R > 200 AndAlso c.G < 80 AndAlso c.B < 80)
                End Using

                ' A term in every date: only the rows the filter shows count, and the cursor starts at the first of them.
                Dim firstShown As Integer = search.GridMain.Rows.GetFirstRow(DataGridViewElementStates.Visible)
                search.TxtSearch.Text = Left(CStr(search.GridMain(0, firstShown).Value), 4)
                CallHandler(search, "GridMain_Search", search.TxtSearch.Text)
                Assert.Equal("3 件", search.LblSearchMsg.Text)
                Assert.Equal(New Point(0, firstShown), search.GridMain.CurrentCellAddress)
                search.TxtSearch.Text = "外来処置"
                CallHandler(search, "GridMain_Search", "外来処置")

                CallHandler(search, "GridMain_Transfer")
                Assert.Equal("外来処置 2件。特記事項なし。", entry.TxtBody.Text)
                CallHandler(search, "GridMain_Copy")
                Assert.Equal("外来処置 2件。特記事項なし。", Clipboard.GetText().TrimEnd())
            Finally
                CloseJournalForms()
            End Try
        End Using
    End Sub

    ' Rule: more rows than the limit are read only after はい; いいえ keeps the last scope.
    <Fact>
    Public Sub MoreRowsThanTheLimitAreReadOnlyAfterYes()
        Using place As New TestPlace, replies As New Replies
            place.Execute("INSERT INTO M90_Config (devicechange, configname, number, value, yobi11) VALUES ('', 'PwReportSearch', 0, '日誌検索', '3')")
            Dim entry As PersonWorkReportEdit = OpenEntry()
            Try
                CallHandler(entry, "BtnSearch_Click", entry.BtnSearch, EventArgs.Empty)
                Dim search As PwReportSearch = MainProc.cPwReportSearch
                search.RBtnShift.Checked = True                  ' 3 rows: within the limit, no question
                Assert.Equal("3件", search.StatusMessage.Text)
                Assert.Empty(replies.Messages)

                replies.ButtonFor = Function(text) 1            ' いいえ: the last scope comes back
                search.RBtnAll.Checked = True
                Assert.Equal({"対象レコード数が 5 件あります。" & vbCrLf & "処理に時間がかかる場合がありますが、続行しますか？"}, replies.Messages)
                Assert.True(search.RBtnShift.Checked)
                Assert.Equal("3件", search.StatusMessage.Text)

                replies.ButtonFor = Function(text) 0            ' はい
                search.RBtnAll.Checked = True
                Assert.Equal(2, replies.Messages.Count)
                Assert.Equal("5件", search.StatusMessage.Text)
            Finally
                CloseJournalForms()
            End Try
        End Using
    End Sub

End Class
