Imports PersonWorkExec

''' <summary>
''' Three-day roster view (PersonWorkDisp3D) and the way it opens the 3-day input (PersonWorkInput3D).
''' The seeded database is the trial one, so the view's Load ends with the trial message about the
''' Excel button; Replies answers it.
''' </summary>
Public Class ThreeDayViewTests

    ' Job: three days of duties, then the 3-day input opened from a shift.
    <Fact>
    Public Sub ThreeDayViewShowsSeededDutyAndOpensThreeDayInput()
        Using place As New TestPlace, replies As New Replies
            Dim view As New PersonWorkDisp3D
            Try
                ' Started as user 1001: the sign-in takes that user without a dialog.
                MainProc.HxUserCode = "1001"
                view.Start_NewDay = #12/14/2026#
                view.Show()
                Assert.Same(view, MainProc.cPersonWorkDisp3D)

                ' 内科当直 (6030) on 15 December: 日直 on line 1, the two 当直 doctors on line 2.
                Dim grid As DataGridView = Nothing
                Dim col As Integer = ShiftColumn(view, "6030", grid)
                Assert.Equal("15", grid.Rows(1).Cells(1).Value)
                Assert.Equal("秋野　三郎" & vbCrLf & "春山　一郎・夏川　二郎", grid.Rows(1).Cells(col).Value)
                Assert.Equal("7103" & vbCrLf & "7101・7102", grid.Rows(1).Cells(col + 1).Value)

                ' Click on the shift, then the menu item: the 3-day input opens for that shift and period.
                CallHandler(view, "Grid_CellMouseClick", grid, New DataGridViewCellMouseEventArgs(col, 1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
                Dim item As ToolStripItem = view.ContextMenuStrip1.Items(0)
                Assert.Equal("日当直者設定 (3日)", item.Text)
                view.ContextMenuStrip1.Close()
                CallHandler(view, "ContextMenuStrip1_ItemClicked", view.ContextMenuStrip1, New ToolStripItemClickedEventArgs(item))

                Dim input As PersonWorkInput3D = MainProc.cPersonWorkInput3D
                Assert.NotNull(input)
                Assert.True(input.Visible)
                Assert.Equal("内科当直", input.LblName.Text)
                Assert.Equal("14日", input.LblDay1.Text)
                input.Close()
            Finally
                view.Close()
                MainProc.HxUserCode = ""
                MainProc.cPersonWorkInput3D = Nothing
            End Try
            Assert.Null(MainProc.cPersonWorkDisp3D)
        End Using
    End Sub

    ' Rule: days across the month end read both months; next moves three days.
    <Fact>
    Public Sub ThreeDaysCrossingTheMonthEndReadBothMonthsAndNextMovesThreeDays()
        Using place As New TestPlace, replies As New Replies
            ' A January 2027 row for 外科当直 (6040); the seed has duties for December 2026 only.
            place.Execute("INSERT INTO M01_PersonWork (delflg, shiftcode, startdate, linkdivision, workday1) VALUES ('0', '6040', '2027/01', '1', '20009|試験　九郎|7209|||')")
            Dim view As New PersonWorkDisp3D
            Try
                view.Start_NewDay = #12/30/2026#
                view.Show()

                Dim grid As DataGridView = Nothing
                Dim col As Integer = ShiftColumn(view, "6040", grid)
                Assert.Equal("30 31 1", String.Join(" ", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value))))
                Assert.Equal("冬木　四郎" & vbCrLf & "朝日　五郎", grid.Rows(1).Cells(col).Value)    ' 2026/12 workday31
                Assert.Equal("試験　九郎", grid.Rows(2).Cells(col).Value)                           ' 2027/01 workday1

                view.BtnNext.PerformClick()
                Assert.Equal(#1/2/2027#, view.Start_NewDay)
                Assert.Equal("2", grid.Rows(0).Cells(1).Value)
            Finally
                view.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The name column of a shift (its Tag is the shift code) and the grid that holds it.
    ''' </summary>
    Private Shared Function ShiftColumn(view As PersonWorkDisp3D, shiftCode As String, ByRef grid As DataGridView) As Integer
        For Each g As DataGridView In {view.Grid1, view.Grid2, view.Grid3}
            For Each c As DataGridViewColumn In g.Columns
                If CStr(c.Tag) = shiftCode Then
                    grid = g
                    Return c.Index
                End If
            Next
        Next
        Throw New Xunit.Sdk.XunitException("no column for shift " & shiftCode)
    End Function
End Class
