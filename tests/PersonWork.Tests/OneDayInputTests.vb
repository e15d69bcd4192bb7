Imports PersonWorkExec

''' <summary>
''' The 1-day input (PersonWorkInput1D), opened from a shift's cell of the 1-day view after the
''' sign-in (a K01 user and password, or the admin password): a staff member dropped on his own row of
''' the staff list fills the selected slot (the program's plain click), 電話番号付 shifts then offer
''' their phone list, a phoneless doctor takes the chosen common PHS, and a slot is deleted from its
''' menu. Each change is saved in M01_PersonWork, journalled in M20_PwJournal, and shown by the view
''' that reopens when the input closes.
''' </summary>
Public Class OneDayInputTests

    Private Const NightRow As String = "SELECT workday14 FROM M01_PersonWork WHERE shiftcode = '6030' AND startdate = '2026/12' AND linkdivision = '2'"

    ' Job: sign-in, replace after the question, phone choice, doubling refused, the view reopens showing it.
    <Fact>
    Public Sub SignedInUserSetsADoctorAndPhoneAndTheViewShowsIt()
        Using place As New TestPlace, replies As New Replies
            ' An empty password is refused, even with no admin password set; the second try signs in user 1002.
            place.Execute("UPDATE M90_Config SET yobi11 = '' WHERE configname = 'PersonWorkDisp'")
            replies.SignIns.Enqueue({"1002", ""})
            replies.SignIns.Enqueue({"1002", "pw1002"})
            replies.ButtonFor = Function(text) If(text.Contains("既に登録済み"), 1, 0)
            Dim view As PersonWorkDisp1D = OpenView()
            Try
                Dim input As PersonWorkInput1D = OpenInput(view, "拡大|6030|Bd|2|1|")
                Assert.Contains("IDまたはパスワードが違います", replies.Messages)
                Assert.StartsWith("白雲　花子", input.ToolStripStatusLabel1.Text)
                Assert.Equal("内科当直", input.LblName.Text)

                ' 当直 slot 1 (秋野) is selected by the clicked cell; 夏川 replaces him after the question.
                Assign(input, "夏川　二郎")
                Assert.Contains("「秋野　三郎」から「夏川　二郎」に変更します。", replies.Messages)
                ' 電話番号付: the shift's phone list opens and its second number is taken.
                Assert.True(input.PnlTel.Visible)
                CallHandler(input, "GridTel_CellMouseClick", input.GridTel, New DataGridViewCellMouseEventArgs(1, 1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
                Assert.Equal("10002|夏川　二郎|7150|10001|春山　一郎|7101", place.Query(NightRow)(0))
                Assert.Equal({"1002|Plot||workday14|1|10002|7102|10003", "1002|Plot|電話選択|workday14|1|10002|7150|10002"},
                             place.Query("SELECT InputUser || '|' || InputType || '|' || InputTypeSub || '|' || TargetField || '|' || DataNo || '|' || Value1 || '|' || Value3 || '|' || Before1 " &
                                         "FROM M20_PwJournal WHERE RecordKey1 = '6030' AND TargetDate = '2026/12/14' ORDER BY JnlRecordKey"))

                ' Slot 2 now: the same doctor twice in one band is asked about and refused (いいえ).
                Assign(input, "夏川　二郎")
                Assert.Contains("「夏川　二郎」は既に登録済みです。このまま登録しますか？", replies.Messages)
                Assert.Equal("10002|夏川　二郎|7150|10001|春山　一郎|7101", place.Query(NightRow)(0))

                ' Closing the input reopens the view on that day, showing the new doctor.
                input.Close()
                Assert.NotSame(view, MainProc.cPersonWorkDisp1D)
                Assert.Contains("夏川　二郎", TaggedLabel(MainProc.cPersonWorkDisp1D, "拡大|6030|Bd|2|1|").Text)
            Finally
                CloseAll(view)
            End Try
        End Using
    End Sub

    ' Branches: admin sign-in, a 休診日 marked as a holiday, the common PHS for a phoneless doctor, delete from the slot menu.
    <Fact>
    Public Sub AdminSetsAPhonelessDoctorWithTheCommonPhsAndDeletesASlot()
        Using place As New TestPlace, replies As New Replies
            place.Execute("INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, linkdivision1, linkdivision2, line, yobi3, yobi4) " &
                          "VALUES ('K03', '10077', '電話　無子', '電話無子', '6030', '内科当直', 30200, '', '')")
            ' 14 December made a 休診日, the name the holiday editor writes.
            place.Execute("UPDATE M09_Name SET yobi14 = '休診日' || yobi14 WHERE namedivision = 'K07' AND namecode = '202612'")
            replies.SignIns.Enqueue({"", "admin"})
            Dim view As PersonWorkDisp1D = OpenView()
            Try
                Dim input As PersonWorkInput1D = OpenInput(view, "拡大|6030|Bd|1|1|")
                Assert.StartsWith("管理者", input.ToolStripStatusLabel1.Text)
                Assert.True(input.LblHolidayFlg.Visible)   ' 休診日 counts as a holiday (the 休診日 mend)

                ' 日直 slot 2 (empty) clicked, the second common PHS chosen, then the phoneless doctor.
                CallHandler(input, "LblWork_Click", input.LblWork1_2, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                input.RBtnTel2.PerformClick()
                Assign(input, "電話　無子")
                CallHandler(input, "LblTelClose_Click", input.LblTelClose, EventArgs.Empty)   ' phone list closed: 8102 stays
                Assert.Equal("電話　無子" & vbCrLf & "8102", input.LblWork1_2.Text)

                ' 日直 slot 1 deleted through its right-click menu.
                CallHandler(input, "LblWork_MouseClick", input.LblWork1_1, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                Dim delete As ToolStripItem = input.MenuMain.Items(0)
                Assert.Equal("削除", delete.Text)
                input.MenuMain.Close()
                CallHandler(input, "MenuMain_ItemClicked", input.MenuMain, New ToolStripItemClickedEventArgs(delete))
                Assert.Equal("", input.LblWork1_1.Text)
                Assert.Equal("|||10077|電話　無子|8102", place.Query(NightRow.Replace("'2'", "'1'"))(0))
                Assert.Equal({"#Admin|U|Plot|2|10077||", "#Admin|C|Delete|1||10002|夏川　二郎"},
                             place.Query("SELECT InputUser || '|' || JnlDiv || '|' || InputType || '|' || DataNo || '|' || Value1 || '|' || Before1 || '|' || Before2 " &
                                         "FROM M20_PwJournal WHERE RecordKey1 = '6030' AND TargetDate = '2026/12/14' ORDER BY JnlRecordKey"))
            Finally
                CloseAll(view)
            End Try
        End Using
    End Sub

    ''' <summary>The 1-day view on 14 December 2026, with no user code given at the start.</summary>
    Private Shared Function OpenView() As PersonWorkDisp1D
        MainProc.HxUserCode = ""
        Dim view As New PersonWorkDisp1D
        view.r_addNissu = CInt(DateDiff(DateInterval.Day, Now.Date, #12/14/2026#))
        view.Show()
        Return view
    End Function

    ''' <summary>A click on the shift's cell, then its menu item 日当直者設定 (1日) (sign-in first).</summary>
    Private Shared Function OpenInput(view As PersonWorkDisp1D, cellTag As String) As PersonWorkInput1D
        CallHandler(view, "Label_Click", TaggedLabel(view, cellTag), EventArgs.Empty)
        Dim item As ToolStripItem = view.ContextMenuStrip1.Items(0)
        Assert.Equal("日当直者設定 (1日)", item.Text)
        view.ContextMenuStrip1.Close()
        CallHandler(view, "ContextMenuStrip1_ItemClicked", view.ContextMenuStrip1, New ToolStripItemClickedEventArgs(item))
        Assert.True(MainProc.cPersonWorkInput1D.Visible)
        Return MainProc.cPersonWorkInput1D
    End Function

    Private Shared Sub CloseAll(view As PersonWorkDisp1D)
        MainProc.cPersonWorkInput1D?.Close()
        If Not view.IsDisposed Then view.Close()
        MainProc.cPersonWorkDisp1D?.Close()
        MainProc.cPersonWorkStart = Nothing      ' the view's first opening measures a new toolbar
    End Sub
End Class
