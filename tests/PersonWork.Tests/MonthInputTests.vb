Imports System.Reflection
Imports PersonWorkExec

''' <summary>
''' J5 month input (PersonWorkInput) for 内科当直 (6030), December 2026, opened as the 1-month view opens
''' it, and the staff list (J8) as reached from it. The list layout is the first one (nothing saved yet):
''' days 1-15 in rows 0-14 on the left, 16-31 on the right; columns 4/5 日直 slots 1/2, 6/7 当直 slots 1/2
''' (13-16 on the right). A user assigns by choosing a cell, then dropping a staff row on itself.
''' Message boxes are answered as a user would (AnswerBoxes).
''' </summary>
Public Class MonthInputTests

    <Fact>
    Public Sub AssignWithPhoneChoiceSavesJournalsCountsAndMovesToTheNextDay()
        Using place As New TestPlace
            Dim seen As New List(Of String)
            Dim answers As Timer = AnswerBoxes(seen)
            Dim input As PersonWorkInput = OpenInput()
            Try
                Dim akino As Integer = StaffRow(input.GridSub, "秋野　三郎")
                Dim countBefore As Integer = CInt(Val(input.GridSub(3, akino).Value))

                ' 1 December, 日直 slot 2 (empty), 秋野; 内科当直 has 電話番号付, so the phone list opens: ② 7150.
                input.GridMain.CurrentCell = input.GridMain(5, 0)
                Drop(input, input.GridSub, akino, akino)
                Assert.True(input.PnlTel.Visible)
                Assert.Equal("②|7150", input.GridTel(0, 1).Value & "|" & input.GridTel(1, 1).Value)
                Invoke(input, "GridTel_CellMouseClick", input.GridTel, New DataGridViewCellMouseEventArgs(1, 1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))

                Assert.Equal("10001|春山　一郎|7101|10003|秋野　三郎|7150", DayDuty(place, "1", 1))
                Assert.Equal({"U|Plot||10003|7103|", "U|Plot|電話選択|10003|7150|7103"},
                             place.Query("SELECT JnlDiv || '|' || InputType || '|' || InputTypeSub || '|' || Value1 || '|' || Value3 || '|' || Before3 FROM M20_PwJournal " &
                                         "WHERE InputForm = 'PersonWorkInput' AND TargetDate = '2026/12/01' ORDER BY JnlRecordKey").ToArray())
                Assert.Equal(countBefore + 1, CInt(input.GridSub(3, akino).Value))

                ' The cursor stands on the next day alone, so the next drop fills 2 December (×: own number).
                Assert.Equal("5,1", String.Join(";", input.GridMain.SelectedCells.Cast(Of DataGridViewCell).Select(Function(c) c.ColumnIndex & "," & c.RowIndex)))
                Drop(input, input.GridSub, StaffRow(input.GridSub, "春山　一郎"), StaffRow(input.GridSub, "春山　一郎"))
                ClickLabel(input.LblTelClose)
                Assert.Equal("10002|夏川　二郎|7102|10001|春山　一郎|7101", DayDuty(place, "1", 2))
                Assert.Empty(seen)
            Finally
                input.Close()
                answers.Stop()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ReplacingAndDoublingAPersonAskFirstAndEnterDeclines()
        Using place As New TestPlace
            Dim seen As New List(Of String)
            Dim answers As Timer = AnswerBoxes(seen)
            Dim input As PersonWorkInput = OpenInput()
            Try
                ' 3 December 日直 slot 1 is 秋野: dropping 夏川 asks to replace; Enter (Cancel) keeps 秋野.
                input.GridMain.CurrentCell = input.GridMain(4, 2)
                Dim natsukawa As Integer = StaffRow(input.GridSub, "夏川　二郎")
                Drop(input, input.GridSub, natsukawa, natsukawa)
                Assert.Equal("「秋野　三郎」から「夏川　二郎」に変更します。", seen.Last())

                ' 1 December 当直: slot 1 夏川, slot 2 秋野. Putting 秋野 in slot 1 too asks (after the replace
                ' question, answered OK) whether to double him; Enter (No) keeps the day as it was.
                answers.Stop()
                answers = AnswerBoxes(seen, "OK")
                input.GridMain.CurrentCell = input.GridMain(6, 0)
                Dim akino As Integer = StaffRow(input.GridSub, "秋野　三郎")
                Drop(input, input.GridSub, akino, akino)
                Assert.Equal("「秋野　三郎」は既に登録済みです。このまま登録しますか？", seen.Last())

                Assert.Equal("10003|秋野　三郎|7103|||", DayDuty(place, "1", 3))
                Assert.Equal("10002|夏川　二郎|7102|10003|秋野　三郎|7103", DayDuty(place, "2", 1))
                Assert.Equal(0L, place.Query("SELECT COUNT(*) FROM M20_PwJournal WHERE InputForm = 'PersonWorkInput'")(0))
            Finally
                input.Close()
                answers.Stop()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PastePlainVerticalHorizontalAndWithPhoneFillTheBands()
        Using place As New TestPlace
            Dim seen As New List(Of String)
            Dim answers As Timer = AnswerBoxes(seen)
            Dim input As PersonWorkInput = OpenInput()
            Try
                ' Plain: the block lands cell by cell from 5 December 日直 slot 1 (short names are found too).
                Paste(input, 4, 4, "貼り付け", "夏川" & vbTab & "春山" & vbCrLf & "秋野" & vbTab & "夏川" & vbCrLf)
                ' 縦: one line a day from 10 December; an unknown name is marked in its cell and reported.
                Paste(input, 4, 9, "貼り付け (縦データ)", "夏川　二郎" & vbTab & "秋野" & vbCrLf & "春山" & vbTab & vbCrLf & "未登録者" & vbTab & "夏川" & vbCrLf)
                Assert.Equal("#未登録:未登録者", input.GridMain(4, 11).Value)
                ' 横: one column a day, from 20 December 当直.
                Paste(input, 15, 4, "貼り付け (横データ)", "春山" & vbTab & "夏川" & vbCrLf & "秋野" & vbTab & vbCrLf)
                ' 電話番号付: a name line, then a line of phone marks (① 7100, ② 7150), from 25 December 当直.
                Paste(input, 15, 9, "貼り付け (電話番号付)", "春山" & vbTab & "夏川" & vbCrLf & "②" & vbTab & "①" & vbCrLf)

                Assert.Equal("10002|夏川　二郎|7102|10001|春山　一郎|7101 10003|秋野　三郎|7103|10002|夏川　二郎|7102", DayDuty(place, "1", 5) & " " & DayDuty(place, "1", 6))
                Assert.Equal("10002|夏川　二郎|7102|10003|秋野　三郎|7103 10001|春山　一郎|7101|||", DayDuty(place, "1", 10) & " " & DayDuty(place, "1", 11))
                Assert.Contains("対象データ：未登録者", seen.First(Function(s) s.StartsWith("貼り付けできなかった")))
                ' A blank cell leaves the slot as it was (21 December keeps 夏川 in slot 2 as well).
                Assert.Equal("10001|春山　一郎|7101|10003|秋野　三郎|7103 10002|夏川　二郎|7102|10002|夏川　二郎|7102", DayDuty(place, "2", 20) & " " & DayDuty(place, "2", 21))
                Assert.Equal("10001|春山　一郎|7150|10003|秋野　三郎|7103 10002|夏川　二郎|7100|10001|春山　一郎|7101", DayDuty(place, "2", 25) & " " & DayDuty(place, "2", 26))
                Assert.Equal("Paste:2 Paste|縦:4 Paste|横:3 Paste|WithTel:2",
                             String.Join(" ", place.Query("SELECT InputType || CASE InputTypeSub WHEN '' THEN '' ELSE '|' || InputTypeSub END || ':' || COUNT(*) FROM M20_PwJournal " &
                                                          "WHERE InputForm = 'PersonWorkInput' GROUP BY InputType, InputTypeSub ORDER BY MIN(JnlRecordKey)")))
            Finally
                input.Close()
                answers.Stop()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CalendarLayoutTakesACalendarPasteAndANewMonthGetsItsRows()
        Using place As New TestPlace
            Dim seen As New List(Of String)
            Dim answers As Timer = AnswerBoxes(seen)
            Dim input As PersonWorkInput = OpenInput()
            Try
                ' Calendar layout: a week is 4 rows (day, titles, slot 1, slot 2), a day 2 columns (日直, 当直).
                ' December 2026 starts on a Tuesday (columns 4/5). The calendar shows days of November and
                ' January too: their missing month rows are made (empty).
                Dim newRows As String = "SELECT startdate || ':' || linkdivision || ':' || workday1 FROM M01_PersonWork WHERE shiftcode = '6030' AND startdate <> '2026/12' ORDER BY 1"
                Assert.Empty(place.Query(newRows))
                input.BtnChangeMode.PerformClick()
                Assert.Equal("2026/11:1: 2026/11:2: 2027/01:1: 2027/01:2:", String.Join(" ", place.Query(newRows)))
                Assert.Equal("日当直表　入力・変更（カレンダー方式）", input.Text)
                Assert.Equal("1 日直 春山　一郎 夏川　二郎", input.GridMain(4, 0).Value & " " & input.GridMain(4, 1).Value & " " & input.GridMain(4, 2).Value & " " & input.GridMain(5, 2).Value)

                ' 日直・当直分割: 3 rows a week, 日直 in columns 0-6, 当直 in 7-13. A calendar block (a name line,
                ' then two other lines, per week) pasted on Sunday 6 December slot 1; a blank cell clears its day.
                input.ChkCalendarSeparate.Checked = True
                Paste(input, 0, 4, "貼り付け (定型カレンダー)", "夏川" & vbTab & "秋野" & vbTab & vbTab & "春山" & vbCrLf & "6" & vbTab & "7" & vbTab & "8" & vbTab & "9" & vbCrLf & vbCrLf & "秋野" & vbCrLf)
                Assert.Contains("貼付範囲(黄色のセル)：当月 6 ～ 13 日", seen(0))
                Assert.Equal("夏川 秋野  春山 秋野", String.Join(" ", {6, 7, 8, 9, 13}.Select(Function(d) DayDuty(place, "1", d).Split("|"c)(1).Split("　"c)(0))))
                Assert.Equal("夏川　二郎", input.GridMain(0, 4).Value)

                ' The next month: its calendar reaches into February, whose rows are made in turn.
                input.BtnDateNext.PerformClick()
                Assert.Equal("2027年 1月", input.LblDate.Text)
                Assert.Equal(6, place.Query(newRows).Count)
            Finally
                input.Close()
                answers.Stop()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AutoSetThenDeleteACellAndTheWholeNightBand()
        Using place As New TestPlace
            Dim seen As New List(Of String)
            Dim answers As Timer = AnswerBoxes(seen)
            Dim input As PersonWorkInput = OpenInput()
            Try
                ' Auto-set puts the first staff member with the first common phone in 日直 slot 1 on the
                ' 休診日 (6, 13, 20, 27, 29-31 December) and in 当直 slot 1 on every day.
                input.BtnAutoSet.PerformClick()
                Assert.StartsWith("「春山　一郎 (8101)」を自動でセットします。", seen(0))
                Dim haruyama As String = "10001|春山　一郎|8101"
                Assert.Equal({5, 12, 19, 26, 28, 29, 30}, Enumerable.Range(0, 31).Where(Function(d) DayDuty(place, "1", d + 1).StartsWith(haruyama)).ToArray())
                Assert.True(Enumerable.Range(1, 31).All(Function(d) DayDuty(place, "2", d).StartsWith(haruyama)))
                Assert.Equal(38L, place.Query("SELECT COUNT(*) FROM M20_PwJournal WHERE InputType = 'AutoSet'")(0))

                ' Delete one cell (1 December 日直 slot 1), then the whole 当直 band of the month.
                input.GridMain.CurrentCell = input.GridMain(4, 0)
                Invoke(input, "MenuMain_ItemClicked", input.MenuMain, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("削除")))
                Assert.Equal("|||||", DayDuty(place, "1", 1))
                input.GridMain.CurrentCell = input.GridMain(6, 0)
                Invoke(input, "MenuMain_ItemClicked", input.MenuMain, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("一括削除")))
                Assert.Equal("当月の担当者設定データのうち、【 当直 】部分を全て削除します。", seen.Last())
                Assert.True(Enumerable.Range(1, 31).All(Function(d) DayDuty(place, "2", d) = ""))
                Assert.Equal("C|Delete|1 C|Delete|All|62", String.Join(" ", place.Query("SELECT JnlDiv || '|' || InputType || CASE InputTypeSub WHEN '' THEN '' ELSE '|' || InputTypeSub END || '|' || COUNT(*) " &
                                                                                        "FROM M20_PwJournal WHERE InputType = 'Delete' GROUP BY InputTypeSub ORDER BY InputTypeSub")))
                Assert.Equal("", input.GridMain(6, 0).Value)
            Finally
                input.Close()
                answers.Stop()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub StaffListAddsFromThePhoneBookReordersAndDeletesOneOrAll()
        Using place As New TestPlace
            Dim seen As New List(Of String)
            Dim answers As Timer = AnswerBoxes(seen)
            Dim input As PersonWorkInput = OpenInput()
            MainProc.cPersonWorkInput = input
            Try
                ' 担当者追加: the phone book; 雪村 (10004) is new, 秋野 (10003) is already on the list.
                Invoke(input, "MenuSub_ItemClicked", input.MenuSub, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("担当者追加")))
                Dim book As InputPhoneDialog = MainProc.cInputPhoneDialog
                SelectBookRows(book, "10004", "10003")
                book.BtnOk.PerformClick()
                Assert.Equal({"「10003：秋野　三郎」は既に追加されています。", "担当者一覧に追加しました。(1件)"}, seen.ToArray())
                ' A new staff row takes the next line after all staff rows, kept within 30010-39990.
                Assert.Equal("雪村　七郎|雪村|7104|30221", Assert.Single(place.Query("SELECT namename || '|' || shortname2 || '|' || yobi3 || '|' || line FROM M09_Name " &
                                                                                    "WHERE namedivision = 'K03' AND linkdivision1 = '6030' AND namecode = '10004'")))
                place.Execute("UPDATE M09_Name SET line = 39995 WHERE namedivision = 'K03' AND namecode = '10004'")
                SelectBookRows(book, "50001")
                book.BtnOk.PerformClick()
                Assert.Equal(39990.0, CDbl(place.Query("SELECT line FROM M09_Name WHERE namedivision = 'K03' AND namecode = '50001'")(0)))
                book.Close()

                ' 削除 of the selected row (岬, the last one).
                Dim misaki As Integer = StaffRow(input.GridSub, "岬　九美")
                input.GridSub.CurrentCell = input.GridSub(1, misaki)
                Invoke(input, "MenuSub_ItemClicked", input.MenuSub, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("削除")))
                Assert.Equal("「岬　九美」を担当者一覧から削除します。", seen.Last())
                Assert.Equal(0L, place.Query("SELECT COUNT(*) FROM M09_Name WHERE namedivision = 'K03' AND namecode = '50001'")(0))

                ' Reorder: the third row dragged onto the first; the rows keep their line numbers in the new order.
                Assert.Equal("春山　一郎 夏川　二郎 秋野　三郎 雪村　七郎", StaffOrder(place))
                Drop(input, input.GridSub, 2, 0)
                Assert.Equal("秋野　三郎 春山　一郎 夏川　二郎 雪村　七郎", StaffOrder(place))
                Assert.Equal("秋野　三郎", input.GridSub(1, 0).Value)

                ' 一括削除: every staff row of the shift.
                Invoke(input, "MenuSub_ItemClicked", input.MenuSub, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("一括削除")))
                Assert.Equal("", StaffOrder(place))
            Finally
                input.Close()
                answers.Stop()
                MainProc.cPersonWorkInput = Nothing
                MainProc.cInputPhoneDialog = Nothing
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ClosingReopensTheThreeDayViewOnTheDayAndTheInputWhereItWas()
        Using place As New TestPlace
            Dim seen As New List(Of String)
            Dim answers As Timer = AnswerBoxes(seen)
            Dim view As New PersonWorkDisp3D With {.Start_NewDay = #12/20/2026#}
            Dim input As PersonWorkInput = Nothing
            Try
                view.Show()
                ' Opened from the view's 21 December row; a duty is set, the layout switched, the window moved.
                input = New PersonWorkInput("", #12/21/2026#, "6030", "1001", "", "")
                input.Show()
                Application.DoEvents()
                input.GridMain.CurrentCell = input.GridMain(5, 6)    ' 7 December, 日直 slot 2 (empty)
                Dim natsukawa As Integer = StaffRow(input.GridSub, "夏川　二郎")
                Drop(input, input.GridSub, natsukawa, natsukawa)
                ClickLabel(input.LblTelClose)
                input.BtnChangeMode.PerformClick()
                input.ChkCalendarSeparate.Checked = True
                input.SetBounds(40, 30, input.Width, input.Height)
                input.Close()

                ' The changed month input reopens the 3-day view on the day it was opened for.
                Assert.NotSame(view, MainProc.cPersonWorkDisp3D)
                Assert.Equal(#12/21/2026#, MainProc.cPersonWorkDisp3D.Start_NewDay)
                Assert.Equal("10001|春山　一郎|7101|10002|夏川　二郎|7102", DayDuty(place, "1", 7))

                input = New PersonWorkInput("", #12/21/2026#, "6030", "1001", "", "")
                input.Show()
                Assert.Equal("40,30", input.Left & "," & input.Top)
                Assert.Equal("日当直表　入力・変更（カレンダー方式）", input.Text)
                Assert.True(input.ChkCalendarSeparate.Checked)
            Finally
                input?.Close()
                view.Close()
                MainProc.cPersonWorkDisp3D?.Close()
                answers.Stop()
                MainProc.cPersonWorkInput = Nothing
            End Try
        End Using
    End Sub

    ' ---- helpers ----

    Private Shared Function OpenInput() As PersonWorkInput
        ' As the 1-month view opens it after sign-in (user 1001), for the clicked day.
        Dim input As New PersonWorkInput("", #12/14/2026#, "6030", "1001", "", "")
        input.Show()
        Application.DoEvents()
        Return input
    End Function

    ''' <summary>
    ''' The workday text of one day of a band (1 日直, 2 当直) of 内科当直, December 2026.
    ''' </summary>
    Friend Shared Function DayDuty(place As TestPlace, band As String, day As Integer, Optional month As String = "2026/12") As String
        Return CStr(place.Query("SELECT workday" & day & " FROM M01_PersonWork WHERE shiftcode = '6030' AND startdate = '" & month & "' AND linkdivision = '" & band & "'")(0))
    End Function

    Private Shared Function StaffOrder(place As TestPlace) As String
        Return String.Join(" ", place.Query("SELECT namename FROM M09_Name WHERE namedivision = 'K03' AND linkdivision1 = '6030' ORDER BY line"))
    End Function

    Friend Shared Function StaffRow(grid As DataGridView, name As String) As Integer
        Return grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = name).Index
    End Function

    Private Shared Sub SelectBookRows(book As InputPhoneDialog, ParamArray codes() As String)
        book.GridMain.ClearSelection()
        For Each r As DataGridViewRow In book.GridMain.Rows
            If r.Cells.Cast(Of DataGridViewCell).Any(Function(c) codes.Contains(CStr(c.Value))) Then r.Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Puts text on the clipboard, then the cell's menu item (as the right-click menu runs it).
    ''' </summary>
    Private Shared Sub Paste(input As PersonWorkInput, col As Integer, row As Integer, item As String, text As String)
        Clipboard.SetText(text)
        input.GridMain.CurrentCell = input.GridMain(col, row)
        Invoke(input, "MenuMain_ItemClicked", input.MenuMain, New ToolStripItemClickedEventArgs(New ToolStripMenuItem(item)))
    End Sub

    ''' <summary>
    ''' A staff row dragged from row <paramref name="fromRow"/> and dropped on row <paramref name="toRow"/>
    ''' (the same row is the assignment), as the form's DragDrop handler receives it.
    ''' </summary>
    Friend Shared Sub Drop(form As Form, grid As DataGridView, fromRow As Integer, toRow As Integer)
        Dim cell As Rectangle = grid.GetCellDisplayRectangle(1, toRow, False)
        Dim p As Point = grid.PointToScreen(New Point(cell.X + 4, cell.Y + 4))
        Dim data As New DataObject(GetType(String).FullName, "#UpDown|" & fromRow & "|x")
        Invoke(form, "GridSub_DragDrop", grid, New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move))
    End Sub

    ''' <summary>
    ''' A left click on a label as the mouse gives it (a Label has no PerformClick).
    ''' </summary>
    Friend Shared Sub ClickLabel(label As Label)
        Invoke(label, "OnClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    Friend Shared Sub Invoke(target As Object, name As String, ParamArray args() As Object)
        target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Sub

    ''' <summary>
    ''' Answers each message box that opens as a user would: with the next button text of
    ''' <paramref name="buttons"/>, or Enter (the default button) when none is left. The message texts
    ''' are collected in <paramref name="seen"/>.
    ''' </summary>
    Friend Shared Function AnswerBoxes(seen As List(Of String), ParamArray buttons() As String) As Timer
        Dim queue As New Queue(Of String)(buttons)
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType().Name <> "MessageBoxForm" OrElse Not f.Visible OrElse f.Tag IsNot Nothing Then Continue For
                                   f.Tag = "answered"
                                   seen.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                                   Dim b As Control = f.ActiveControl
                                   If queue.Count > 0 Then
                                       Dim answer As String = queue.Dequeue()
                                       b = f.Controls.Cast(Of Control).First(Function(c) c.Text = answer)
                                   End If
                                   DirectCast(b, IButtonControl).PerformClick()
                               Next
                           End Sub
        t.Start()
        Return t
    End Function
End Class
