Imports PersonWorkExec

''' <summary>
''' J8 the staff list of a shift (K03 rows of M09_Name) as the 1-day input keeps it: people added
''' from the phone book (InputPhoneDialog over M01_Phone, with search and the department filter),
''' rows reordered by dragging, one row or all rows deleted, and the display order (line) new staff
''' get. New person / person edit through PersonWorkPersonEdit are in PersonEditTests.
''' </summary>
Public Class StaffListTests

    Private Const StaffOf6030 As String = "SELECT namecode FROM M09_Name WHERE namedivision = 'K03' AND linkdivision1 = '6030' ORDER BY line"

    <Fact>
    Public Sub PhoneBookSearchAndFilterAddADoctorAndRefuseOneAlreadyListed()
        Using place As New TestPlace, replies As New Replies
            Dim lastLine As Double = CDbl(place.Query("SELECT MAX(line) FROM M09_Name WHERE namedivision = 'K03'")(0))
            Dim input As PersonWorkInput1D = OpenInput()
            Try
                CallHandler(input, "MenuSub_ItemClicked", input.MenuSub, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("担当者追加")))
                Dim dlg As InputPhoneDialog = MainProc.cInputPhoneDialog
                Dim grid As DataGridView = dlg.GridMain
                Assert.Equal("14件", dlg.StatusMessage.Text)

                ' Search: the matching row is selected and counted.
                dlg.TxtSearch.Text = "雪村"
                dlg.BtnSearch.PerformClick()
                Assert.Equal("1 件", dlg.LblSearchMsg.Text)
                Assert.Equal("10004", Assert.Single(grid.SelectedRows.Cast(Of DataGridViewRow)).Cells(0).Value)

                ' Right click on the 部門 header opens the filter; only 内科 is kept. The choice is saved for the user.
                CallHandler(dlg, "GridMain_ColumnHeaderMouseClick", grid, New DataGridViewCellMouseEventArgs(1, -1, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)))
                Assert.True(dlg.PnlFilter.Visible)
                For Each node As TreeNode In dlg.FilterTreeView.Nodes
                    node.Checked = (node.Text = "内科")
                Next
                dlg.BtnFilterDisp.PerformClick()
                Dim shown = grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible).ToList()
                Assert.Equal({"10003", "10002", "10001", "10004"}.OrderBy(Function(c) c), shown.Select(Function(r) CStr(r.Cells(0).Value)).OrderBy(Function(c) c))
                Assert.Equal("内科", place.Query("SELECT yobi1 FROM M09_Name WHERE namedivision = 'K01' AND namecode = '1001'")(0))

                ' 秋野 (already listed) and 雪村 are added: 秋野 is refused, 雪村 joins the shift.
                grid.ClearSelection()
                For Each r In shown.Where(Function(x) {"10003", "10004"}.Contains(CStr(x.Cells(0).Value)))
                    r.Selected = True
                Next
                dlg.BtnOk.PerformClick()
                Assert.Contains("「10003：秋野　三郎」は既に追加されています。", replies.Messages)
                Assert.Contains("担当者一覧に追加しました。(1件)", replies.Messages)
                Assert.Equal("雪村　七郎|雪村|内科当直|内科|7104|" & (lastLine + 1),
                             place.Query("SELECT namename || '|' || shortname2 || '|' || linkdivision2 || '|' || yobi1 || '|' || yobi3 || '|' || line FROM M09_Name " &
                                         "WHERE namedivision = 'K03' AND linkdivision1 = '6030' AND namecode = '10004'")(0))
                Assert.Contains("雪村　七郎", CellTexts(input.GridSub))
                dlg.Close()
            Finally
                input.Close()
                MainProc.cPersonWorkInput1D = Nothing
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub StaffRowsAreReorderedByDragAndDeletedOneOrAll()
        Using place As New TestPlace, replies As New Replies
            Dim input As PersonWorkInput1D = OpenInput()
            Try
                ' 秋野 (row 3) dragged onto row 1: the rows keep their lines, in the new order.
                CallHandler(input, "GridSub_DragDrop", input.GridSub, DropOn(input.GridSub, 2, 0))
                Assert.Equal({"10003", "10001", "10002"}, place.Query(StaffOf6030))
                Assert.Equal("秋野　三郎", input.GridSub.Item(1, 0).Value)

                ' Delete the selected row (OK).
                input.GridSub.Rows(1).Selected = True
                CallHandler(input, "MenuSub_ItemClicked", input.MenuSub, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("削除")))
                Assert.Contains("「春山　一郎」を担当者一覧から削除します。", replies.Messages)
                Assert.Equal({"10003", "10002"}, place.Query(StaffOf6030))

                ' Delete all: cancelled first, then confirmed; other shifts keep their staff.
                replies.ButtonFor = Function(text) 1
                CallHandler(input, "MenuSub_ItemClicked", input.MenuSub, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("一括削除")))
                Assert.Equal(2, place.Query(StaffOf6030).Count)
                replies.ButtonFor = Function(text) 0
                CallHandler(input, "MenuSub_ItemClicked", input.MenuSub, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("一括削除")))
                Assert.Empty(place.Query(StaffOf6030))
                Assert.Equal(19, place.Query("SELECT namecode FROM M09_Name WHERE namedivision = 'K03'").Count)
                Assert.Equal("右ｸﾘｯｸ「追加」で担当者を登録", input.GridSub.Item(1, 0).Value)
            Finally
                input.Close()
                MainProc.cPersonWorkInput1D = Nothing
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub NewStaffLinesStayBetween30010And39990()
        Using place As New TestPlace, replies As New Replies
            Dim input As PersonWorkInput1D = OpenInput()
            Try
                place.Execute("DELETE FROM M09_Name WHERE namedivision = 'K03'")
                Assert.Equal(30010L, CallHandler(input, "TantouList_GetLine"))
                place.Execute("INSERT INTO M09_Name (namedivision, namecode, namename, linkdivision1, line) VALUES ('K03', '20009', '末尾　太郎', '6040', 39995)")
                Assert.Equal(39990L, CallHandler(input, "TantouList_GetLine"))
            Finally
                input.Close()
                MainProc.cPersonWorkInput1D = Nothing
            End Try
        End Using
    End Sub

    ''' <summary>The 1-day input of 内科当直 (6030) for 14 December 2026, signed in as user 1001.</summary>
    Private Shared Function OpenInput() As PersonWorkInput1D
        Dim input As New PersonWorkInput1D("", #12/14/2026#, "6030", "1001")
        MainProc.cPersonWorkInput1D = input
        input.Show()
        Return input
    End Function
End Class
