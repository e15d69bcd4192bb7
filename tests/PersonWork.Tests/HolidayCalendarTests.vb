Imports PersonWorkExec

''' <summary>
''' 二次救 休日設定 (PersonWorkHolidayEdit), opened as the admin button Btn_2Emergency does: one
''' K07 row of M09_Name per month (namecode yyyyMM, yobiN = "休診日|二次救|二次救|小児救" of day N).
''' </summary>
Public Class HolidayCalendarTests

    ' Job: 休診日, hospitals, copy/paste (the Mono copy mend), delete, the month's delete-all.
    <Fact>
    Public Sub ClosedDaysHospitalsCopyPasteAndDeletesAreSavedAsK07Rows()
        Using place As New TestPlace, replies As New Replies
            MainProc.cPersonWorkHolidayEdit = New PersonWorkHolidayEdit("", #12/15/2026#, "1001", "", "")
            Dim edit As PersonWorkHolidayEdit = MainProc.cPersonWorkHolidayEdit
            Try
                edit.Show()
                Dim grid As DataGridView = edit.GridMain
                Click(edit, "GridMain_CellMouseClick", grid, 2, 1)             ' 2日: 休診日 on
                Click(edit, "GridSub_CellMouseClick", edit.GridSub, 0, 3)     ' pick 南病院
                Click(edit, "GridMain_CellMouseClick", grid, 3, 1)             ' 2日 二次救 ← 南病院
                Select_(grid, 3, 1) : RunMenu(edit, "MenuMain", "コピー")
                Select_(grid, 3, 3) : RunMenu(edit, "MenuMain", "貼り付け")                  ' 4日 二次救 ← 南病院
                Select_(grid, 5, 4)
                CallHandler(edit, "GridMain_KeyDown", grid, New KeyEventArgs(Keys.Delete))   ' 5日 小児救 cleared
                Assert.Equal({"休診日|南病院|南病院|東病院", "|南病院|当院|西病院", "|南病院|東病院|東病院", "|東病院|西病院|"}, Days(place, "202612", 2, 5))
                Assert.Equal("南病院", grid(3, 3).Value)

                edit.BtnDateNext.PerformClick()                                ' 2027年1月
                Assert.Equal("2027年 1月", edit.LblDate.Text)
                Assert.Equal("休診日", grid(2, 0).Value)
                Select_(grid, 3, 0) : RunMenu(edit, "MenuMain", "二次救全削除（当月）")        ' confirmed with OK
                Assert.Equal({"休診日|||", "休診日|||", "休診日|||", "|||"}, Days(place, "202701", 1, 4))
                Assert.StartsWith("当月の二次救・小児救データをすべて削除します。", replies.Messages.Last())
            Finally
                edit.Close()
            End Try
            Assert.Null(MainProc.cPersonWorkHolidayEdit)
        End Using
    End Sub

    ' Rule: a month without a row gets one on its first change, line 70010 + 10 per month since
    ' 2024/01; months past 74990 share 74995 and months before 2024/01 share 70005 (one case a branch).
    <Theory>
    <InlineData("2027/02/01", 70380)>
    <InlineData("2065/08/01", 74995)>
    <InlineData("2023/12/31", 70005)>
    Public Sub NewMonthRowTakesItsLineNumberFromTheMonth(day As String, line As Integer)
        Using place As New TestPlace
            Dim month As Date = CDate(day)
            Dim edit As New PersonWorkHolidayEdit("", month, "1001")
            Try
                edit.Show()
                Click(edit, "GridMain_CellMouseClick", edit.GridMain, 2, 0)   ' 1日: 休診日 on
                Click(edit, "GridMain_CellMouseClick", edit.GridMain, 2, 1)   ' 2日: 休診日 on (now an update)
            Finally
                edit.Close()
            End Try
            Assert.Equal(month.ToString("yyyy年M月") & "|" & line & "|休診日|||,休診日|||",
                         place.Query("SELECT namename || '|' || line || '|' || yobi1 || ',' || yobi2 FROM M09_Name WHERE namedivision = 'K07' AND namecode = '" & month.ToString("yyyyMM") & "'").Single())
        End Using
    End Sub

    Private Shared Sub Click(edit As Form, handler As String, grid As DataGridView, col As Integer, row As Integer)
        CallHandler(edit, handler, grid, New DataGridViewCellMouseEventArgs(col, row, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
    End Sub

    Private Shared Sub Select_(grid As DataGridView, col As Integer, row As Integer)
        grid.CurrentCell = grid(col, row)
        grid.ClearSelection()
        grid(col, row).Selected = True
    End Sub

    Private Shared Function Days(place As TestPlace, month As String, first As Integer, last As Integer) As IEnumerable(Of String)
        Return Enumerable.Range(first, last - first + 1).Select(Function(d) CStr(place.Query("SELECT yobi" & d & " FROM M09_Name WHERE namedivision = 'K07' AND namecode = '" & month & "'")(0)))
    End Function
End Class
