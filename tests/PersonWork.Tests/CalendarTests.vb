Imports System.Reflection
Imports PersonWorkExec

''' <summary>
''' PwCalendar, the date picker of the 1-day view (J2) and the duty journal (J9): shown with
''' ShowDialog at the given top/left, it hands back ResultMode "OK" and ResultDate when a day is clicked.
''' </summary>
Public Class CalendarTests

    <Fact>
    Public Sub ClickedDayOfTheNextMonthIsReturned()
        Dim cl As New PwCalendar("", #12/14/2026#, 120, 300)
        AddHandler cl.Shown, Sub()
                                 Assert.Equal(New Point(300, 120), cl.Location)
                                 Assert.Equal("2026年 12月", cl.LblMonth.Text)
                                 cl.BtnNext.PerformClick()
                                 ' January 2027 starts on a Friday (column 5): Monday the 18th is in row 3, column 1.
                                 Assert.Equal("18", cl.GridCal.Item(1, 3).Value)
                                 Invoke(cl, "GridCal_CellClick", cl.GridCal, New DataGridViewCellEventArgs(1, 3))
                             End Sub
        cl.ShowDialog()
        Assert.Equal("OK", cl.ResultMode)
        Assert.Equal(#1/18/2027#, cl.ResultDate)
        cl.Dispose()
    End Sub

    <Fact>
    Public Sub ClosingWithoutAPickOrOnABlankBoxIsNotOK()
        Dim cl As New PwCalendar("", #12/14/2026#, 120, 300)
        AddHandler cl.Shown, Sub()
                                 ' The box before 1 December (a Tuesday) is blank: nothing is picked.
                                 Invoke(cl, "GridCal_CellClick", cl.GridCal, New DataGridViewCellEventArgs(0, 0))
                                 Assert.True(cl.Visible)
                                 cl.Close()
                             End Sub
        cl.ShowDialog()
        Assert.NotEqual("OK", cl.ResultMode)
        cl.Dispose()
    End Sub

    Private Shared Sub Invoke(target As Object, name As String, ParamArray args() As Object)
        target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Sub
End Class
