Imports PersonWorkExec

''' <summary>
''' Month input (PersonWorkInput) for 内科当直 (6030), December 2026, opened as the 1-month view opens
''' it (its staff list: StaffListTests). The list layout is the first one (nothing saved yet):
''' days 1-15 in rows 0-14 on the left, 16-31 on the right; columns 4/5 日直 slots 1/2, 6/7 当直 slots 1/2
''' (13-16 on the right). A user assigns by choosing a cell, then dropping a staff row on itself.
''' Message boxes are answered by Replies (OK / はい unless a test says otherwise).
''' </summary>
Public Class MonthInputTests

    ' Job: assign with the phone choice, saved and journalled, counts, the cursor on the next day (Mono mend).
    <Fact>
    Public Sub AssignWithPhoneChoiceSavesJournalsCountsAndMovesToTheNextDay()
        Using place As New TestPlace, replies As New Replies
            Dim input As PersonWorkInput = OpenInput()
            Try
                Dim akino As Integer = StaffRow(input.GridSub, "秋野　三郎")
                Dim countBefore As Integer = CInt(Val(input.GridSub(3, akino).Value))

                ' 1 December, 日直 slot 2 (empty), 秋野; 内科当直 has 電話番号付, so the phone list opens: ② 7150.
                input.GridMain.CurrentCell = input.GridMain(5, 0)
                Assign(input, "秋野　三郎")
                Assert.True(input.PnlTel.Visible)
                Assert.Equal("②|7150", input.GridTel(0, 1).Value & "|" & input.GridTel(1, 1).Value)
                CallHandler(input, "GridTel_CellMouseClick", input.GridTel, New DataGridViewCellMouseEventArgs(1, 1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))

                Assert.Equal("10001|春山　一郎|7101|10003|秋野　三郎|7150", DayDuty(place, "1", 1))
                Assert.Equal({"U|Plot||10003|7103|", "U|Plot|電話選択|10003|7150|7103"},
                             place.Query("SELECT JnlDiv || '|' || InputType || '|' || InputTypeSub || '|' || Value1 || '|' || Value3 || '|' || Before3 FROM M20_PwJournal " &
                                         "WHERE InputForm = 'PersonWorkInput' AND TargetDate = '2026/12/01' ORDER BY JnlRecordKey").ToArray())
                ' Journalled with the time of the entry (AddDate), on the day (JnlDate).
                Assert.All(place.Query("SELECT AddDate FROM M20_PwJournal WHERE InputForm = 'PersonWorkInput'"), Sub(d) Assert.InRange(CDate(d), Now.AddMinutes(-1), Now))
                Assert.Equal({Today.ToString("yyyy/MM/dd")}, place.Query("SELECT DISTINCT JnlDate FROM M20_PwJournal WHERE InputForm = 'PersonWorkInput'"))
                Assert.Equal(countBefore + 1, CInt(input.GridSub(3, akino).Value))

                ' The cursor stands on the next day alone, so the next drop fills 2 December (×: own number).
                Assert.Equal("5,1", String.Join(";", input.GridMain.SelectedCells.Cast(Of DataGridViewCell).Select(Function(c) c.ColumnIndex & "," & c.RowIndex)))
                Assign(input, "春山　一郎")
                ClickLabel(input.LblTelClose)
                Assert.Equal("10002|夏川　二郎|7102|10001|春山　一郎|7101", DayDuty(place, "1", 2))
                Assert.Empty(replies.Messages)
            Finally
                input.Close()
            End Try
        End Using
    End Sub

    ' Rule: replacing and doubling a person are asked first; declined, nothing changes.
    <Fact>
    Public Sub ReplacingAndDoublingAPersonAskFirst()
        Using place As New TestPlace, replies As New Replies
            Dim input As PersonWorkInput = OpenInput()
            Try
                ' 3 December 日直 slot 1 is 秋野: dropping 夏川 asks to replace; Cancel keeps 秋野.
                replies.ButtonFor = Function(text) 1
                input.GridMain.CurrentCell = input.GridMain(4, 2)
                Assign(input, "夏川　二郎")
                Assert.Equal("「秋野　三郎」から「夏川　二郎」に変更します。", replies.Messages.Last())

                ' 1 December 当直: slot 1 夏川, slot 2 秋野. Putting 秋野 in slot 1 too asks (after the replace
                ' question, answered OK) whether to double him; いいえ keeps the day as it was.
                replies.ButtonFor = Function(text) If(text.Contains("既に登録済み"), 1, 0)
                input.GridMain.CurrentCell = input.GridMain(6, 0)
                Assign(input, "秋野　三郎")
                Assert.Equal("「秋野　三郎」は既に登録済みです。このまま登録しますか？", replies.Messages.Last())

                Assert.Equal("10003|秋野　三郎|7103|||", DayDuty(place, "1", 3))
                Assert.Equal("10002|夏川　二郎|7102|10003|秋野　三郎|7103", DayDuty(place, "2", 1))
                Assert.Equal(0L, place.Query("SELECT COUNT(*) FROM M20_PwJournal WHERE InputForm = 'PersonWorkInput'")(0))
            Finally
                input.Close()
            End Try
        End Using
    End Sub

    ' Paste: plain, 縦, 横 and with phone marks; unknown names reported; コピー copies the cell (Mono mend).
    <Fact>
    Public Sub PastePlainVerticalHorizontalAndWithPhoneFillTheBands()
        Using place As New TestPlace, replies As New Replies
            Dim input As PersonWorkInput = OpenInput()
            Try
                ' Plain: the block lands cell by cell from 5 December 日直 slot 1 (short names are found too);
                ' its lines end in LF alone, as Mono's own コピー gives them.
                Paste(input, 4, 4, "貼り付け", "夏川" & vbTab & "春山" & vbLf & "秋野" & vbTab & "夏川")
                ' コピー puts the chosen cell on the clipboard (Mono ignores the Ctrl+C it sent).
                input.GridMain.CurrentCell = input.GridMain(4, 4)
                RunMenu(input, "MenuMain", "コピー")
                Assert.Equal("夏川　二郎", Clipboard.GetText())
                ' 縦: one line a day from 10 December; an unknown name is marked in its cell and reported.
                Paste(input, 4, 9, "貼り付け (縦データ)", "夏川　二郎" & vbTab & "秋野" & vbCrLf & "春山" & vbTab & vbCrLf & "未登録者" & vbTab & "夏川" & vbCrLf)
                Assert.Equal("#未登録:未登録者", input.GridMain(4, 11).Value)
                ' 横: one column a day, from 20 December 当直.
                Paste(input, 15, 4, "貼り付け (横データ)", "春山" & vbTab & "夏川" & vbCrLf & "秋野" & vbTab & vbCrLf)
                ' 電話番号付: a name line, then a line of phone marks (① 7100, ② 7150), from 25 December 当直.
                Paste(input, 15, 9, "貼り付け (電話番号付)", "春山" & vbTab & "夏川" & vbCrLf & "②" & vbTab & "①" & vbCrLf)

                Assert.Equal("10002|夏川　二郎|7102|10001|春山　一郎|7101 10003|秋野　三郎|7103|10002|夏川　二郎|7102", DayDuty(place, "1", 5) & " " & DayDuty(place, "1", 6))
                Assert.Equal("10002|夏川　二郎|7102|10003|秋野　三郎|7103 10001|春山　一郎|7101|||", DayDuty(place, "1", 10) & " " & DayDuty(place, "1", 11))
                Assert.Contains("対象データ：未登録者", replies.Messages.First(Function(s) s.StartsWith("貼り付けできなかった")))
                ' A blank cell leaves the slot as it was (21 December keeps 夏川 in slot 2 as well).
                Assert.Equal("10001|春山　一郎|7101|10003|秋野　三郎|7103 10002|夏川　二郎|7102|10002|夏川　二郎|7102", DayDuty(place, "2", 20) & " " & DayDuty(place, "2", 21))
                Assert.Equal("10001|春山　一郎|7150|10003|秋野　三郎|7103 10002|夏川　二郎|7100|10001|春山　一郎|7101", DayDuty(place, "2", 25) & " " & DayDuty(place, "2", 26))
                Assert.Equal("Paste:2 Paste|縦:4 Paste|横:3 Paste|WithTel:2",
                             String.Join(" ", place.Query("SELECT InputType || CASE InputTypeSub WHEN '' THEN '' ELSE '|' || InputTypeSub END || ':' || COUNT(*) FROM M20_PwJournal " &
                                                          "WHERE InputForm = 'PersonWorkInput' GROUP BY InputType, InputTypeSub ORDER BY MIN(JnlRecordKey)")))
            Finally
                input.Close()
            End Try
        End Using
    End Sub

    ' Calendar layout: the calendar paste, and the rows of the months it shows are made.
    <Fact>
    Public Sub CalendarLayoutTakesACalendarPasteAndANewMonthGetsItsRows()
        Using place As New TestPlace, replies As New Replies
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
                Assert.Contains("貼付範囲(黄色のセル)：当月 6 ～ 13 日", replies.Messages(0))
                Assert.Equal("夏川 秋野  春山 秋野", String.Join(" ", {6, 7, 8, 9, 13}.Select(Function(d) DayDuty(place, "1", d).Split("|"c)(1).Split("　"c)(0))))
                Assert.Equal("夏川　二郎", input.GridMain(0, 4).Value)
                ' Pasted on slot 2 of Sunday 6 December, the journal names slot 2.
                Paste(input, 0, 5, "貼り付け (定型カレンダー)", "春山" & vbCrLf)
                Assert.Equal("2|春山　一郎", Assert.Single(place.Query("SELECT DataNo || '|' || Value2 FROM M20_PwJournal WHERE InputTypeSub = 'Cal' AND TargetDate LIKE '2026/12/06%' AND Value2 LIKE '春山%'")))

                ' The next month: its calendar reaches into February, whose rows are made in turn.
                input.BtnDateNext.PerformClick()
                Assert.Equal("2027年 1月", input.LblDate.Text)
                Assert.Equal(6, place.Query(newRows).Count)
            Finally
                input.Close()
            End Try
        End Using
    End Sub

    ' A right click on a column header of the calendar layout opens the header menu (Mono raises
    ' only ColumnHeaderMouseClick there); its 開始曜日切替 starts the weeks on Monday.
    <Fact>
    Public Sub HeaderRightClickOpensTheHeaderMenuWithTheFirstWeekdaySwitch()
        Using place As New TestPlace, replies As New Replies
            Dim input As PersonWorkInput = OpenInput()
            Try
                input.BtnChangeMode.PerformClick()
                Dim header As Rectangle = input.GridMain.GetCellDisplayRectangle(2, -1, False)
                Dim click As New MouseEventArgs(MouseButtons.Right, 1, header.X + 5, header.Y + 5, 0)
                For Each stage In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
                    CallHandler(input.GridMain, stage, click)
                Next
                Assert.True(input.MenuMain.Visible)
                Assert.Equal({"開始曜日切替", "標準サイズ", "再表示"}, input.MenuMain.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                RunMenu(input, "MenuMain", "開始曜日切替")
                Assert.Equal("月", input.GridMain.Columns(0).HeaderText)
            Finally
                input.Close()
            End Try
        End Using
    End Sub

    ' Auto-set, then delete one cell and a whole band.
    <Fact>
    Public Sub AutoSetThenDeleteACellAndTheWholeNightBand()
        Using place As New TestPlace, replies As New Replies
            Dim input As PersonWorkInput = OpenInput()
            Try
                ' Auto-set puts the first staff member with the first common phone in 日直 slot 1 on the
                ' 休診日 (6, 13, 20, 27, 29-31 December) and in 当直 slot 1 on every day.
                input.BtnAutoSet.PerformClick()
                Assert.StartsWith("「春山　一郎 (8101)」を自動でセットします。", replies.Messages(0))
                Dim haruyama As String = "10001|春山　一郎|8101"
                Assert.Equal({5, 12, 19, 26, 28, 29, 30}, Enumerable.Range(0, 31).Where(Function(d) DayDuty(place, "1", d + 1).StartsWith(haruyama)).ToArray())
                Assert.True(Enumerable.Range(1, 31).All(Function(d) DayDuty(place, "2", d).StartsWith(haruyama)))
                Assert.Equal(38L, place.Query("SELECT COUNT(*) FROM M20_PwJournal WHERE InputType = 'AutoSet'")(0))

                ' Delete one cell (1 December 日直 slot 1), then the whole 当直 band of the month.
                input.GridMain.CurrentCell = input.GridMain(4, 0)
                RunMenu(input, "MenuMain", "削除")
                Assert.Equal("|||||", DayDuty(place, "1", 1))
                input.GridMain.CurrentCell = input.GridMain(6, 0)
                RunMenu(input, "MenuMain", "一括削除")
                Assert.Equal("当月の担当者設定データのうち、【 当直 】部分を全て削除します。", replies.Messages.Last())
                Assert.True(Enumerable.Range(1, 31).All(Function(d) DayDuty(place, "2", d) = ""))
                Assert.Equal("C|Delete|1 C|Delete|All|62", String.Join(" ", place.Query("SELECT JnlDiv || '|' || InputType || CASE InputTypeSub WHEN '' THEN '' ELSE '|' || InputTypeSub END || '|' || COUNT(*) " &
                                                                                        "FROM M20_PwJournal WHERE InputType = 'Delete' GROUP BY InputTypeSub ORDER BY InputTypeSub")))
                Assert.Equal("", input.GridMain(6, 0).Value)
            Finally
                input.Close()
            End Try
        End Using
    End Sub

    ' A changed input reopens the 3-day view on its day (mend); the input reopens in its place and layout.
    <Fact>
    Public Sub ClosingReopensTheThreeDayViewOnTheDayAndTheInputWhereItWas()
        Using place As New TestPlace, replies As New Replies
            Dim view As New PersonWorkDisp3D With {.Start_NewDay = #12/20/2026#}
            Dim input As PersonWorkInput = Nothing
            Try
                view.Show()
                ' Opened from the view's 21 December row; a duty is set, the layout switched, the window moved.
                input = OpenInput(#12/21/2026#)
                input.GridMain.CurrentCell = input.GridMain(5, 6)    ' 7 December, 日直 slot 2 (empty)
                Assign(input, "夏川　二郎")
                ClickLabel(input.LblTelClose)
                input.BtnChangeMode.PerformClick()
                input.ChkCalendarSeparate.Checked = True
                input.SetBounds(40, 30, input.Width, input.Height)
                input.Close()

                ' The changed month input reopens the 3-day view on the day it was opened for.
                Assert.NotSame(view, MainProc.cPersonWorkDisp3D)
                Assert.Equal(#12/21/2026#, MainProc.cPersonWorkDisp3D.Start_NewDay)
                Assert.Equal("10001|春山　一郎|7101|10002|夏川　二郎|7102", DayDuty(place, "1", 7))

                input = OpenInput(#12/21/2026#)
                Assert.Equal("40,30", input.Left & "," & input.Top)
                Assert.Equal("日当直表　入力・変更（カレンダー方式）", input.Text)
                Assert.True(input.ChkCalendarSeparate.Checked)
            Finally
                input?.Close()
                view.Close()
                MainProc.cPersonWorkDisp3D?.Close()
                MainProc.cPersonWorkInput = Nothing
            End Try
        End Using
    End Sub

    ' ---- helpers ----

    ''' <summary>The month input as the 1-month or 3-day view opens it after sign-in (user 1001), for the clicked day.</summary>
    Private Shared Function OpenInput(Optional day As Date = #12/14/2026#) As PersonWorkInput
        Dim input As New PersonWorkInput("", day, "6030", "1001", "", "")
        input.Show()
        Application.DoEvents()
        Return input
    End Function

    ''' <summary>
    ''' Puts text on the clipboard, then the cell's menu item (as the right-click menu runs it).
    ''' </summary>
    Private Shared Sub Paste(input As PersonWorkInput, col As Integer, row As Integer, item As String, text As String)
        Clipboard.SetText(text)
        input.GridMain.CurrentCell = input.GridMain(col, row)
        RunMenu(input, "MenuMain", item)
    End Sub
End Class
