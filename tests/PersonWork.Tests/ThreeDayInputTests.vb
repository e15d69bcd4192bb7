Imports PersonWorkExec

''' <summary>
''' Three-day input (PersonWorkInput3D) for 内科当直 (6030), opened as the 3-day view opens it. Each day
''' has four labels: 日直 slots 1/2, 当直 slots 1/2 (labels 0-3 the first day, 4-7 the second, 8-11 the
''' third). A user clicks a label, then drops a staff row on itself; message boxes are answered by
''' Replies (OK / はい unless a test says otherwise).
''' </summary>
Public Class ThreeDayInputTests

    ' Job: across the month end (the missing month made), assign with phone choice, saved and journalled.
    <Fact>
    Public Sub AssignAcrossTheMonthEndWithPhoneChoiceSavesAndJournals()
        Using place As New TestPlace, replies As New Replies
            Assert.Equal(0L, place.Query("SELECT COUNT(*) FROM M01_PersonWork WHERE shiftcode = '6030' AND startdate = '2027/01'")(0))
            Dim input As PersonWorkInput3D = OpenInput(#12/30/2026#)
            Try
                ' 30, 31 December and 1 January: the January rows are made when missing.
                Assert.Equal("30日 31日 1日", input.LblDay1.Text & " " & input.LblDay2.Text & " " & input.LblDay3.Text)
                Assert.Equal(2L, place.Query("SELECT COUNT(*) FROM M01_PersonWork WHERE shiftcode = '6030' AND startdate = '2027/01'")(0))

                ' 1 January 日直 slot 1, 秋野; the phone list of 内科当直: ② 7150.
                Click(input, input.LblWork5_1)
                Assign(input, "秋野　三郎")
                CallHandler(input, "GridTel_CellMouseClick", input.GridTel, New DataGridViewCellMouseEventArgs(1, 1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
                Assert.Equal("10003|秋野　三郎|7150|||", DayDuty(place, "1", 1, "2027/01"))
                Assert.Equal("秋野　三郎" & vbCrLf & "7150", input.LblWork5_1.Text)
                Assert.Equal({"U|Plot||2027/01|2027/01/01|1|7103", "U|Plot|電話選択|2027/01|2027/01/01|1|7150"},
                             place.Query("SELECT JnlDiv || '|' || InputType || '|' || InputTypeSub || '|' || RecordKey2 || '|' || TargetDate || '|' || DataNo || '|' || Value3 " &
                                         "FROM M20_PwJournal WHERE InputForm = 'PersonWorkInput3D' ORDER BY JnlRecordKey").ToArray())

                ' The selection has moved on to slot 2 of the same day: the next drop lands there (×: own number).
                Assign(input, "春山　一郎")
                ClickLabel(input.LblTelClose)
                Assert.Equal("10003|秋野　三郎|7150|10001|春山　一郎|7101", DayDuty(place, "1", 1, "2027/01"))
                Assert.Empty(replies.Messages)
            Finally
                input.Close()
            End Try
        End Using
    End Sub

    ' Rules: replacing and doubling are asked first; delete from the slot menu.
    <Fact>
    Public Sub ReplacingOrDoublingAskFirstAndDeleteClearsASlot()
        Using place As New TestPlace, replies As New Replies
            Dim input As PersonWorkInput3D = OpenInput(#12/14/2026#)
            Try
                ' 14 December 日直 slot 1 is 夏川: dropping 秋野 asks; Cancel keeps 夏川.
                replies.ButtonFor = Function(text) 1
                Click(input, input.LblWork1_1)
                Assign(input, "秋野　三郎")
                Assert.Equal("「夏川　二郎」から「秋野　三郎」に変更します。", replies.Messages.Last())

                ' 14 December 当直: 秋野, 春山. 春山 on slot 1: replace (OK), then double him? いいえ stops.
                replies.ButtonFor = Function(text) If(text.Contains("既に登録済み"), 1, 0)
                Click(input, input.LblWork2_1)
                Assign(input, "春山　一郎")
                Assert.Equal("「春山　一郎」は既に登録済みです。このまま登録しますか？", replies.Messages.Last())
                Assert.Equal("10002|夏川　二郎|7102|||", DayDuty(place, "1", 14))
                Assert.Equal("10003|秋野　三郎|7103|10001|春山　一郎|7101", DayDuty(place, "2", 14))

                ' 削除 from the right-click menu of 当直 slot 2: saved and journalled.
                CallHandler(input, "LblWork_MouseClick", input.LblWork2_2, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                input.MenuMain.Close()
                RunMenu(input, "MenuMain", "削除")
                Assert.Equal("10003|秋野　三郎|7103|||", DayDuty(place, "2", 14))
                Assert.Equal("C|Delete|2026/12/14|2|10001|春山　一郎", Assert.Single(place.Query("SELECT JnlDiv || '|' || InputType || '|' || TargetDate || '|' || DataNo || '|' || Before1 || '|' || Before2 " &
                                                                                                 "FROM M20_PwJournal WHERE InputForm = 'PersonWorkInput3D'")))
            Finally
                input.Close()
            End Try
        End Using
    End Sub

    ' The reference cleared on every close (mend); after a change the view reopens on the input's day.
    <Fact>
    Public Sub ClosingReopensTheViewAfterAChangeAndTheInputWhereItWas()
        Using place As New TestPlace, replies As New Replies
            Dim view As New PersonWorkDisp3D With {.Start_NewDay = #12/13/2026#}
            Dim input As PersonWorkInput3D = Nothing
            Try
                view.Show()
                ' Closed without a change: the view stays as it is, and the input is no longer the open one.
                input = OpenInput(#12/14/2026#)
                input.SetBounds(60, 50, input.Width, input.Height)
                input.Close()
                Assert.Same(view, MainProc.cPersonWorkDisp3D)
                Assert.Null(MainProc.cPersonWorkInput3D)

                ' Reopened where it was closed; after a change (a slot deleted) its close reopens the view
                ' from the input's first day.
                input = OpenInput(#12/14/2026#)
                Assert.Equal("60,50", input.Left & "," & input.Top)
                Click(input, input.LblWork1_1)
                RunMenu(input, "MenuMain", "削除")
                input.Close()
                Assert.NotSame(view, MainProc.cPersonWorkDisp3D)
                Assert.Equal(#12/14/2026#, MainProc.cPersonWorkDisp3D.Start_NewDay)
                Assert.Null(MainProc.cPersonWorkInput3D)
            Finally
                input?.Close()
                view.Close()
                MainProc.cPersonWorkDisp3D?.Close()
                MainProc.cPersonWorkInput3D = Nothing
            End Try
        End Using
    End Sub

    ''' <summary>The 3-day input of 内科当直 from the given day, as the 3-day view opens it after sign-in (user 1001).</summary>
    Private Shared Function OpenInput(day As Date) As PersonWorkInput3D
        MainProc.cPersonWorkInput3D = New PersonWorkInput3D("", day, "6030", "1001")
        MainProc.cPersonWorkInput3D.Show()
        Return MainProc.cPersonWorkInput3D
    End Function

    ''' <summary>A left click on a slot label, as the mouse gives it.</summary>
    Private Shared Sub Click(input As PersonWorkInput3D, label As Label)
        CallHandler(input, "LblWork_Click", label, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub
End Class
