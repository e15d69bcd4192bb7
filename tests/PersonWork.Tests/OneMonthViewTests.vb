Imports PersonWorkExec

''' <summary>
''' One-month roster view (PersonWorkDispM1) and the way it opens the month input (PersonWorkInput).
''' The seeded database is the trial one, so the view's Load ends with the trial message about the
''' Excel button; Replies answers it.
''' </summary>
Public Class OneMonthViewTests

    ' Job: the month's duties and holidays, then the month input opened from a duty.
    <Fact>
    Public Sub OneMonthViewShowsSeededDutiesAndOpensMonthInput()
        Using place As New TestPlace, replies As New Replies
            ' Created as PersonWorkStart does; the month is the seeded one, as PersonWorkInput reopens it.
            Dim view As New PersonWorkDispM1
            Try
                MainProc.HxUserCode = "1001"       ' started as user 1001: the sign-in takes that user
                view.R_StartDate = #12/1/2026#
                view.Show()
                Assert.Same(view, MainProc.cPersonWorkDispM1)
                Assert.Equal("2026年 12月", view.LblDate.Text)

                ' 内科当直 (6030) 当直 on 15 December: two doctors; 6 December is a K07 休診日 (red).
                Dim grid As DataGridView = view.GridMain
                Dim col As Integer = ShiftColumn(grid, "6030|2")
                Assert.Equal(31, grid.Rows.Count)
                Assert.Equal("春山　一郎・夏川　二郎", grid.Rows(14).Cells(col).Value)
                Assert.Equal("休診日", grid.Rows(5).Cells(2).Value)
                Assert.Equal(Color.Red, grid.Rows(5).Cells(1).Style.ForeColor)

                ' Click on the duty, then the menu item: the month input opens for that shift and month.
                CallHandler(view, "GridMain_CellMouseClick", grid, New DataGridViewCellMouseEventArgs(col, 14, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
                Dim item As ToolStripItem = view.ContextMenuStrip1.Items(0)
                Assert.Equal("日当直者設定 (1か月)", item.Text)
                view.ContextMenuStrip1.Close()
                CallHandler(view, "ContextMenuStrip1_ItemClicked", view.ContextMenuStrip1, New ToolStripItemClickedEventArgs(item))

                Dim input As PersonWorkInput = MainProc.cPersonWorkInput
                Assert.NotNull(input)
                Assert.Equal("内科当直", input.LblName.Text)
                Assert.Equal("2026年 12月", input.LblDate.Text)
                input.Close()
            Finally
                view.Close()
                MainProc.HxUserCode = ""
                MainProc.cPersonWorkInput = Nothing
            End Try
            Assert.Null(MainProc.cPersonWorkDispM1)
        End Using
    End Sub

    ' Rule: the next month shows its own days and holidays.
    <Fact>
    Public Sub NextMonthShowsThatMonthWithItsHolidays()
        Using place As New TestPlace, replies As New Replies
            Dim view As New PersonWorkDispM1
            Try
                view.R_StartDate = #12/14/2026#
                view.Show()
                view.BtnNext.PerformClick()

                ' January 2027: 31 days, no seeded duties, 1 January a 休診日 of the K07 row 202701.
                Dim grid As DataGridView = view.GridMain
                Assert.Equal("2027年 1月", view.LblDate.Text)
                Assert.Equal(31, grid.Rows.Count)
                Assert.Equal(#1/1/2027#, grid.Rows(0).Tag)
                Assert.Equal("休診日", grid.Rows(0).Cells(2).Value)
                Assert.Null(grid.Rows(14).Cells(ShiftColumn(grid, "6030|2")).Value)
            Finally
                view.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The grid column of a shift's band (its Tag is "code|band|title").
    ''' </summary>
    Private Shared Function ShiftColumn(grid As DataGridView, codeAndBand As String) As Integer
        For Each c As DataGridViewColumn In grid.Columns
            If CStr(c.Tag).StartsWith(codeAndBand & "|") Then Return c.Index
        Next
        Throw New Xunit.Sdk.XunitException("no column for " & codeAndBand)
    End Function
End Class
