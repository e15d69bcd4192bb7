Imports PersonWorkExec

''' <summary>
''' The staff list of a shift (K03 rows of M09_Name) as the input forms keep it: people added from
''' the phone book (InputPhoneDialog over M01_Phone, with search and the department filter), rows
''' reordered by dragging, one row or all rows deleted, the display order (line) new staff get, and
''' new person / staff edit / common phone edit through PersonWorkPersonEdit, which answers through the
''' parent's NotifyProcess. The 1-day input and the month input each keep their own list code.
''' </summary>
Public Class StaffListTests

    Private Const StaffOf6030 As String = "SELECT namecode FROM M09_Name WHERE namedivision = 'K03' AND linkdivision1 = '6030' ORDER BY line"

    ' Job, from the 1-day input: the phone book's search and filter, then adding a doctor.
    <Fact>
    Public Sub PhoneBookSearchAndFilterAddADoctorAndRefuseOneAlreadyListed()
        Using place As New TestPlace, replies As New Replies
            Dim lastLine As Double = CDbl(place.Query("SELECT MAX(line) FROM M09_Name WHERE namedivision = 'K03'")(0))
            Dim input As PersonWorkInput1D = OpenInput()
            Try
                RunMenu(input, "MenuSub", "担当者追加")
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
                SelectBookRows(dlg, "10003", "10004")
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

    ' Rule (1-day input): a drag reorders the rows keeping their lines; delete one, delete all (after Cancel, OK).
    <Fact>
    Public Sub StaffRowsAreReorderedByDragAndDeletedOneOrAll()
        Using place As New TestPlace, replies As New Replies
            Dim input As PersonWorkInput1D = OpenInput()
            Try
                ' 秋野 (row 3) dragged onto row 1: the rows keep their lines, in the new order.
                Drop(input, 2, 0)
                Assert.Equal({"10003", "10001", "10002"}, place.Query(StaffOf6030))
                Assert.Equal("秋野　三郎", input.GridSub.Item(1, 0).Value)

                ' Delete the selected row (OK).
                input.GridSub.Rows(1).Selected = True
                RunMenu(input, "MenuSub", "削除")
                Assert.Contains("「春山　一郎」を担当者一覧から削除します。", replies.Messages)
                Assert.Equal({"10003", "10002"}, place.Query(StaffOf6030))

                ' Dropped on an empty row below the list: 秋野 moves to the end.
                Drop(input, 0, 5)
                Assert.Equal({"10002", "10003"}, place.Query(StaffOf6030))

                ' Delete all: cancelled first, then confirmed; other shifts keep their staff.
                replies.ButtonFor = Function(text) 1
                RunMenu(input, "MenuSub", "一括削除")
                Assert.Equal(2, place.Query(StaffOf6030).Count)
                replies.ButtonFor = Function(text) 0
                RunMenu(input, "MenuSub", "一括削除")
                Assert.Empty(place.Query(StaffOf6030))
                Assert.Equal(19, place.Query("SELECT namecode FROM M09_Name WHERE namedivision = 'K03'").Count)
                Assert.Equal("右ｸﾘｯｸ「追加」で担当者を登録", input.GridSub.Item(1, 0).Value)
            Finally
                input.Close()
                MainProc.cPersonWorkInput1D = Nothing
            End Try
        End Using
    End Sub

    ' Rule (1-day input): a new staff line starts at 30010 and stops at 39990.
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

    ' From the month input (its own list code, PersonWorkInput.4/.5): add (one refused, line kept
    ' under 39990), delete one, reorder by drag, delete all.
    <Fact>
    Public Sub MonthInputStaffListAddsFromThePhoneBookDeletesReordersAndDeletesAll()
        Using place As New TestPlace, replies As New Replies
            Dim input As PersonWorkInput = OpenMonthInput()
            Try
                ' 担当者追加: the phone book; 雪村 (10004) is new, 秋野 (10003) is already on the list.
                RunMenu(input, "MenuSub", "担当者追加")
                Dim book As InputPhoneDialog = MainProc.cInputPhoneDialog
                SelectBookRows(book, "10004", "10003")
                book.BtnOk.PerformClick()
                Assert.Equal({"「10003：秋野　三郎」は既に追加されています。", "担当者一覧に追加しました。(1件)"}, replies.Messages.ToArray())
                ' A new staff row takes the next line after all staff rows, kept within 30010-39990.
                Assert.Equal("雪村　七郎|雪村|7104|30221", Assert.Single(place.Query("SELECT namename || '|' || shortname2 || '|' || yobi3 || '|' || line FROM M09_Name " &
                                                                                    "WHERE namedivision = 'K03' AND linkdivision1 = '6030' AND namecode = '10004'")))
                place.Execute("UPDATE M09_Name SET line = 39995 WHERE namedivision = 'K03' AND namecode = '10004'")
                SelectBookRows(book, "50001")
                book.BtnOk.PerformClick()
                Assert.Equal(39990.0, CDbl(place.Query("SELECT line FROM M09_Name WHERE namedivision = 'K03' AND namecode = '50001'")(0)))
                book.Close()

                ' 削除 of the selected row (岬, the last one).
                input.GridSub.CurrentCell = input.GridSub(1, StaffRow(input.GridSub, "岬　九美"))
                RunMenu(input, "MenuSub", "削除")
                Assert.Equal("「岬　九美」を担当者一覧から削除します。", replies.Messages.Last())
                Assert.Equal(0L, place.Query("SELECT COUNT(*) FROM M09_Name WHERE namedivision = 'K03' AND namecode = '50001'")(0))

                ' Reorder: the third row dragged onto the first; the rows keep their line numbers in the new order.
                Assert.Equal({"10001", "10002", "10003", "10004"}, place.Query(StaffOf6030))
                Drop(input, 2, 0)
                Assert.Equal({"10003", "10001", "10002", "10004"}, place.Query(StaffOf6030))
                Assert.Equal("秋野　三郎", input.GridSub(1, 0).Value)

                ' 一括削除: every staff row of the shift.
                RunMenu(input, "MenuSub", "一括削除")
                Assert.Empty(place.Query(StaffOf6030))
            Finally
                input.Close()
                MainProc.cPersonWorkInput = Nothing
                MainProc.cInputPhoneDialog = Nothing
            End Try
        End Using
    End Sub

    ' 新規入力 (PersonWorkPersonEdit, mode 担当者入力1D): the new person joins the shift's list.
    <Fact>
    Public Sub NewPersonIsAddedToTheOneDayInputStaffList()
        Using place As New TestPlace, replies As New Replies
            Dim lastLine As Double = CDbl(place.Query("SELECT MAX(line) FROM M09_Name WHERE namedivision = 'K03'")(0))
            Dim input As PersonWorkInput1D = OpenInput()
            Try
                RunMenu(input, "MenuSub", "新規入力")
                Dim edit As PersonWorkPersonEdit = MainProc.cPersonWorkPersonEdit
                Assert.Equal("担当者入力", edit.Text)

                edit.TxtCode.Text = "10009"
                edit.TxtName.Text = "山田　花子"
                edit.TxtKana.Text = "ヤマダ　ハナコ"
                edit.TxtPhsIn.Text = "7109"
                edit.BtnOK.PerformClick()

                ' Added for the shift with the next line after all staff rows; the form has closed.
                Assert.Null(MainProc.cPersonWorkPersonEdit)
                Dim row As String = Assert.Single(place.Query("SELECT namename || '|' || shortname2 || '|' || yobi3 || '|' || yobi5 || '|' || line FROM M09_Name " &
                                                              "WHERE namedivision = 'K03' AND linkdivision1 = '6030' AND namecode = '10009'"))
                Assert.Equal("山田　花子|山田|7109|ヤマダ　ハナコ|" & (lastLine + 1), row)
                Assert.Contains("山田　花子", CellTexts(input.GridSub))
            Finally
                input.Close()
                MainProc.cPersonWorkInput1D = Nothing
            End Try
        End Using
    End Sub

    ' 担当者修正 (mode 担当者編集1D): the staff row is renamed and the list shows it.
    <Fact>
    Public Sub StaffEditRenamesTheStaffRowAndTheListShowsIt()
        Using place As New TestPlace, replies As New Replies
            Dim input As PersonWorkInput1D = OpenInput()
            Try
                Dim target As DataGridViewRow = input.GridSub.Rows(StaffRow(input.GridSub, "夏川　二郎"))
                input.GridSub.CurrentCell = target.Cells(0)
                target.Selected = True
                RunMenu(input, "MenuSub", "担当者修正")
                Dim edit As PersonWorkPersonEdit = MainProc.cPersonWorkPersonEditU
                Assert.Equal("10002", edit.TxtEditCode.Text)
                Assert.Equal("夏川　二郎", edit.TxtEditName.Text)

                edit.TxtEditName.Text = "夏川　次郎"
                edit.TxtShort1.Text = "夏川次郎"
                edit.BtnOK.PerformClick()

                Assert.Null(MainProc.cPersonWorkPersonEditU)
                Assert.Equal("夏川　次郎|夏川次郎|夏川|1001", Assert.Single(place.Query("SELECT namename || '|' || shortname1 || '|' || shortname2 || '|' || updateid FROM M09_Name " &
                                                                                       "WHERE namedivision = 'K03' AND namecode = '10002'")))
                Assert.Contains("夏川　次郎", CellTexts(input.GridSub))
            Finally
                input.Close()
                MainProc.cPersonWorkInput1D = Nothing
            End Try
        End Using
    End Sub

    ' 番号変更 (mode 共通電話番号編集) from the month input: blank boxes are left out, the input takes the numbers.
    <Fact>
    Public Sub CommonPhoneEditSavesTheShiftNumbersAndTheMonthInputTakesThem()
        Using place As New TestPlace, replies As New Replies
            Dim input As PersonWorkInput = OpenMonthInput()
            Try
                RunMenu(input, "MenuMain", "番号変更")
                Dim edit As PersonWorkPersonEdit = MainProc.cPersonWorkCommonTelEdit
                Assert.Equal("内科当直", edit.LblShiftName.Text)
                Assert.Equal("8101 8102 ", edit.TxtTel1.Text & " " & edit.TxtTel2.Text & " " & edit.TxtTel3.Text)

                edit.TxtTel1.Text = ""
                edit.TxtTel3.Text = "8103"
                edit.BtnOK.PerformClick()

                Assert.Null(MainProc.cPersonWorkCommonTelEdit)
                Assert.Equal("8102|8103", Assert.Single(place.Query("SELECT linkdivision1 FROM M09_Name WHERE namedivision = 'K06' AND namecode = '6030'")))
                Assert.True(input.RBtnTel2.Visible)
                Assert.Equal("8103", input.RBtnTel2.Text)
                Assert.False(input.RBtnTel3.Visible)
            Finally
                input.Close()
                MainProc.cPersonWorkInput = Nothing
            End Try
        End Using
    End Sub

    ''' <summary>The 1-day input of 内科当直 (6030) for 14 December 2026, signed in as user 1001.</summary>
    Private Shared Function OpenInput() As PersonWorkInput1D
        MainProc.cPersonWorkInput1D = New PersonWorkInput1D("", #12/14/2026#, "6030", "1001")
        MainProc.cPersonWorkInput1D.Show()
        Return MainProc.cPersonWorkInput1D
    End Function

    ''' <summary>The month input of 内科当直 for December 2026, signed in as user 1001.</summary>
    Private Shared Function OpenMonthInput() As PersonWorkInput
        MainProc.cPersonWorkInput = New PersonWorkInput("", #12/14/2026#, "6030", "1001", "", "")
        MainProc.cPersonWorkInput.Show()
        Application.DoEvents()
        Return MainProc.cPersonWorkInput
    End Function

    Private Shared Sub SelectBookRows(book As InputPhoneDialog, ParamArray codes() As String)
        book.GridMain.ClearSelection()
        For Each r As DataGridViewRow In book.GridMain.Rows
            If r.Cells.Cast(Of DataGridViewCell).Any(Function(c) codes.Contains(CStr(c.Value))) Then r.Selected = True
        Next
    End Sub
End Class
