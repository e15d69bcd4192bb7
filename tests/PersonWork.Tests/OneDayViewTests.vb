Imports PersonWorkExec

''' <summary>
''' The 1-day roster view (PersonWorkDisp1D): the duties of every shift for one day, previous/next
''' day, a date picked in the calendar (PwCalendar, also the journal's), and the view following the clock (day-shift start brings it
''' back to today; the evening switch swaps the band colours). The shifts' cells are labels whose Tag
''' names the shift code and band; the seeded K06 rows retarget those the designer left incomplete.
''' </summary>
Public Class OneDayViewTests

    ' Job: every shift of the day, next/previous day, 二次救 and 休診日.
    <Fact>
    Public Sub ShowsEveryShiftOfTheDayAndMovesDayByDay()
        Using place As New TestPlace, replies As New Replies
            ' (内科's header colours hold a back colour alone.)
            place.Execute("UPDATE M09_Name SET shortname3 = 'LightBlue' WHERE namedivision = 'K06' AND namecode = '6030'")
            Dim view As New PersonWorkDisp1D
            Try
                ' Opened on 14 December 2026 as the 1-day input reopens it (offset in days from today).
                view.r_addNissu = CInt(DateDiff(DateInterval.Day, Now.Date, #12/14/2026#))
                view.Show()
                Assert.Same(view, MainProc.cPersonWorkDisp1D)
                Assert.Equal("12月14日(月)", view.LblDate.Text)
                Assert.Equal("内科", TaggedLabel(view, "拡大|6030|Hd|1|").Text)
                Dim night As String = TaggedLabel(view, "拡大|6030|Bd|2|1|").Text
                Assert.True(night.Contains("秋野　三郎") AndAlso night.Contains("7103") AndAlso night.Contains("春山　一郎"), night)
                Assert.Contains("朝日　五郎", TaggedLabel(view, "拡大|6040|Bd|1|1|").Text)
                Assert.Contains("林　桜子", TaggedLabel(view, "拡大|6010|Bd|1|1|").Text)
                Assert.Contains("月岡　静香", TaggedLabel(view, "拡大|6060|Bd|1|1|").Text)
                ' Every header that names a shift shows it: each code of the designer has its K06 row.
                Assert.All(view.Controls.OfType(Of Label).Where(Function(l) CStr(l.Tag) Like "*|?*|Hd|*"), Sub(l) Assert.True(l.Text <> "", l.Name))
                Assert.False(view.Lbl_Rescue.Visible)

                ' 15 December: other doctors, and this hospital takes 二次救 (K07).
                view.BtnNext.PerformClick()
                Assert.Equal("12月15日(火)", view.LblDate.Text)
                Assert.Contains("秋野　三郎", TaggedLabel(view, "拡大|6030|Bd|1|1|").Text)
                Assert.True(view.Lbl_Rescue.Visible)
                Assert.Equal("二次救", view.Lbl_Rescue.Text)

                ' Two days back: 13 December is a K07 休診日, the date shown in red.
                view.BtnPrev.PerformClick()
                view.BtnPrev.PerformClick()
                Assert.Equal("12月13日(日)", view.LblDate.Text)
                Assert.True(view.Lbl_Holiday.Visible)
                Assert.Equal(Color.Red, view.LblDate.BackColor)

                ' 2027/01 has no roster rows: its days show empty slots, and 2026/12 its staff again.
                view.r_addNissu = CInt(DateDiff(DateInterval.Day, Now.Date, #12/31/2026#))
                view.BtnNext.PerformClick()
                Assert.Equal("1月1日(金)", view.LblDate.Text)
                Assert.All(view.Controls.OfType(Of Label).Where(Function(l) CStr(l.Tag) Like "拡大|60?0|Bd|*"), Sub(l) Assert.Equal("", l.Text))
                view.BtnPrev.PerformClick()
                Assert.Contains("春山　一郎", TaggedLabel(view, "拡大|6030|Bd|1|1|").Text)
            Finally
                view.Close()
            End Try
            Assert.Null(MainProc.cPersonWorkDisp1D)
        End Using
    End Sub

    ' Rules: before the day-shift start the day before; a date picked in the calendar; the clock's switches.
    <Fact>
    Public Sub CalendarPicksTheDayAndTheClockBringsBackToday()
        Using place As New TestPlace, replies As New Replies
            ' Before the day-shift start (here 23:59) the view opens on the day before.
            place.Execute("UPDATE M90_Config SET yobi11 = '23:59', yobi12 = '00:00' WHERE configname = 'PersonWorkDisp1day'")
            Dim view As New PersonWorkDisp1D
            Try
                view.Show()
                Dim yesterday As Date = Now.Date.AddDays(-1)
                Assert.Equal(yesterday.ToString("M月d日(ddd)"), view.LblDate.Text)

                ' The date label opens the calendar (PwCalendar) on the shown month; in the next month the 3rd is clicked.
                Dim shownMonth As String = ""
                replies.Handlers("PwCalendar") = Sub(f)
                                                     Dim cl As PwCalendar = DirectCast(f, PwCalendar)
                                                     shownMonth = cl.LblMonth.Text
                                                     cl.BtnNext.PerformClick()
                                                     Dim cell As DataGridViewCell = cl.GridCal.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)).First(Function(c) CStr(c.Value) = "3")
                                                     CallHandler(cl, "GridCal_CellClick", cl.GridCal, New DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex))
                                                 End Sub
                CallHandler(view, "LblDate_Click", view.LblDate, EventArgs.Empty)
                Assert.Equal(yesterday.ToString("yyyy年 M月"), shownMonth)
                Dim picked As Date = New Date(yesterday.Year, yesterday.Month, 3).AddMonths(1)
                Assert.Equal(picked.ToString("M月d日(ddd)"), view.LblDate.Text)
                Assert.Equal(CInt(DateDiff(DateInterval.Day, Now.Date, picked)), view.r_addNissu)

                ' At the day-shift start the view returns to today with the day band lit (the evening
                ' switch moved to a time no clock reaches)...
                view.rPersonWork1day(0).M90_yobi21 = "24:00"
                view.rPersonWork1day(0).M90_yobi11 = Now.ToString("HH:mm")
                Dim dayName As Label = TaggedLabel(view, "拡大|6030|Bd|1|1|"), nightName As Label = TaggedLabel(view, "拡大|6030|Bd|2|1|"), nightHead As Label = TaggedLabel(view, "拡大|6030|Hd|2|")
                Assert.Equal(Color.Gray, dayName.ForeColor)
                CallHandler(view, "Timer1_Tick", view.Timer1, EventArgs.Empty)
                Assert.Equal(Now.ToString("M月d日(ddd)"), view.LblDate.Text)
                Assert.Equal(Color.LightYellow, view.Lbl_Nikkin.BackColor)
                ' (the band now active shows its names, and the other band is grey, as at a fresh start)
                Assert.Equal({Color.Black, Color.Black, Color.Gray}, {dayName.ForeColor, view.Lbl_Nikkin.ForeColor, nightName.ForeColor})
                ' ...and at the evening switch the night band takes the active colour.
                view.rPersonWork1day(0).M90_yobi21 = Now.ToString("HH:mm")
                CallHandler(view, "Timer1_Tick", view.Timer1, EventArgs.Empty)
                Assert.Equal(Color.LightYellow, view.Lbl_Totyoku.BackColor)
                Assert.Equal(Color.LightSteelBlue, view.Lbl_Nikkin.BackColor)
                Assert.Equal({Color.Black, Color.Black, Color.Black, Color.Gray}, {nightName.ForeColor, nightHead.ForeColor, view.Lbl_Totyoku.ForeColor, dayName.ForeColor})
            Finally
                view.Close()
            End Try
        End Using
    End Sub

    ' Branch: with no shift rows (K06) yet, the view opens with its designer headers and empty slots.
    <Fact>
    Public Sub WithoutShiftRowsTheViewOpensEmpty()
        Using place As New TestPlace, replies As New Replies
            place.Execute("DELETE FROM M09_Name WHERE namedivision = 'K06'")
            Dim view As New PersonWorkDisp1D
            Try
                view.Show()
                Assert.Same(view, MainProc.cPersonWorkDisp1D)
                Assert.Equal(Now.Date.AddDays(If(Now.ToString("HH:mm") < "08:30", -1, 0)).ToString("M月d日(ddd)"), view.LblDate.Text)
            Finally
                view.Close()
            End Try
        End Using
    End Sub

    ' Rule (PwCalendar): a click on a blank box picks nothing; closed without a pick it is not OK.
    <Fact>
    Public Sub CalendarBlankBoxOrClosePicksNothing()
        Dim cl As New PwCalendar("", #12/14/2026#, 120, 300)
        Dim stillOpen As Boolean = False
        AddHandler cl.Shown, Sub()
                                 ' The box before 1 December (a Tuesday) is blank.
                                 CallHandler(cl, "GridCal_CellClick", cl.GridCal, New DataGridViewCellEventArgs(0, 0))
                                 stillOpen = cl.Visible
                                 cl.Close()
                             End Sub
        cl.ShowDialog()
        Assert.True(stillOpen)
        Assert.NotEqual("OK", cl.ResultMode)
        cl.Dispose()
    End Sub
End Class
