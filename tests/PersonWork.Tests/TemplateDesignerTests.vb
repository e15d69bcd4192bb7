Imports DevClassLib
Imports PersonWorkExec

''' <summary>
''' テンプレート変更 (TemplateBuilder over the M91_Template rows ReportForm, ReportForm1..5), opened
''' as the admin button BtnTemplateEdit does; the journal template input (PwReportTemplate)
''' builds its tabs from the rows it saves.
''' </summary>
Public Class TemplateDesignerTests

    ' Job: add, move, resize, undo, copy, delete, list, colours, font, size, saved and shown in the template input.
    <Fact>
    Public Sub DesignedControlsListColoursFontAndSizeAreSavedAndShownInTheTemplateInput()
        Using place As New TestPlace, replies As New Replies
            MainProc.cTemplateBuilder = New TemplateBuilder("ReportForm", "", "")
            Dim tb As TemplateBuilder = MainProc.cTemplateBuilder
            ' Declared before Try so the font name and the button's first location outlive the
            ' designer and can be compared with what the template input shows after it is closed.
            Dim font As String = ""
            Dim origin As Point
            Try
                tb.Show()
                ' Seven add buttons, one click each; the later checks expect Btn101, Lbl101,
                ' Txt101, Chk101, Cmb101, Pic101 and Web101 on the first tab of the template
                ' input.
                For Each add In {tb.BtnAdd1, tb.BtnAdd2, tb.BtnAdd3, tb.BtnAdd4, tb.BtnAdd5, tb.BtnAdd6, tb.BtnAdd7}
                    add.PerformClick()
                Next
                Dim page As TabPage = tb.TabControl1.TabPages(0)
                Dim btn As Control = page.Controls("Btn101")
                origin = btn.Location
                ' Mouse presses at (2,2) and moves and releases at (22,32), so the button should
                ' end 20 to the right of and 30 below origin.
                Mouse(tb, "Ctrl_Mouse", btn, 20, 30)                  ' drag the button
                ' Pulling the handle 40 to the right widens the button: with the width of 50 seen
                ' after undo, 50 + 40 gives the 90 asserted next.
                Mouse(tb, "ShapeHandleR_Mouse", tb.ShapeHandleR, 40, 0) ' pull its right handle
                Assert.Equal((origin.X + 20, origin.Y + 30, 90), (btn.Left, btn.Top, btn.Width))
                ' One undo reverts only the last step, the resize: the width goes back to 50 while
                ' the moved location stays, which the template input confirms at the end.
                tb.BtnUndo.PerformClick()                              ' the resize is undone
                Assert.Equal(50, btn.Width)
                tb.BtnCopy.PerformClick()                              ' 複製: Btn102, 20 lower right
                Assert.Equal(btn.Location + New Size(20, 20), page.Controls("Btn102").Location)
                ' The copy is selected after 複製, so it is the one deleted; it stays in the page,
                ' only hidden, and the saved template leaves it out (no Btn102 in the input).
                tb.BtnDelete.PerformClick()                            ' 削除 of the copy
                Assert.False(page.Controls("Btn102").Visible)

                Mouse(tb, "Ctrl_Mouse", page.Controls("CmbState"), 0, 0)   ' select, then 一覧編集
                ' Registered before the click because BtnItemEdit opens TemplateSubEdit modally;
                ' the Replies timer finds the dialog by type name and runs this handler, whose
                ' three lines become CmbState's items.
                replies.Handlers("TemplateSubEdit") = Sub(f)
                                                          DirectCast(f, TemplateSubEdit).TxtItemList.Text = "平穏" & vbCrLf & "多忙" & vbCrLf & "要注意" & vbCrLf
                                                          DirectCast(f, TemplateSubEdit).BtnOk.PerformClick()
                                                      End Sub
                tb.BtnItemEdit.PerformClick()

                Mouse(tb, "Ctrl_Mouse", page.Controls("LblNote"), 0, 0)    ' colours and font of the label
                replies.Handlers("ColorDialog2") = Sub(f) PickColors(f, "Khaki", "Maroon")
                ' Set before Control_ColorSelect runs, because that handler is called here by
                ' reflection rather than through the menu.
                tb.MenuProperty.Tag = "1|16"
                ' Opens ColorDialog2, answered by PickColors with Khaki as the back colour and
                ' Maroon as the fore colour of the selected LblNote.
                CallHandler(tb, "Control_ColorSelect")
                replies.Handlers("FontSelector") = Sub(f)
                                                       Dim fs As FontSelector = DirectCast(f, FontSelector)
                                                       ' The first font in the list is chosen and its name
                                                       ' kept, so the check does not depend on which fonts
                                                       ' the machine has.
                                                       fs.LstFont.SelectedIndex = 0
                                                       font = fs.LstFont.Text
                                                       fs.BtnOK.PerformClick()
                                                   End Sub
                CallHandler(tb, "Control_FontSelect")

                ' BtnFormSize enters the size mode, LblFormSizeD's Top is shifted by -40, and
                ' BtnFormSizeOK keeps that size before BtnSave writes everything to M91_Template.
                tb.BtnFormSize.PerformClick()                          ' 画面サイズ: 40 lower, サイズを保存
                tb.LblFormSizeD.Top -= 40
                tb.BtnFormSizeOK.PerformClick()
                tb.BtnSave.PerformClick()
            Finally
                tb.Close()
                MainProc.cTemplateBuilder = Nothing
            End Try
            ' Read after Close and from the database itself, so it checks what BtnSave wrote into
            ' the ReportForm row's yobi1 and yobi2, not what the form holds.
            Assert.Equal("624|1170", place.Query("SELECT yobi1 || '|' || yobi2 FROM M91_Template WHERE configname = 'ReportForm'")(0))

            ' A fresh PwReportTemplate builds its tabs from the saved rows, so each designer
            ' change checked here must have reached the database.
            Dim input As New PwReportTemplate("Add", "", "UserInfo|青空　太郎")
            Try
                input.Show()
                Dim shown As Control.ControlCollection = input.TabControl1.TabPages(0).Controls
                Assert.Equal({"平穏", "多忙", "要注意"}, DirectCast(shown("CmbState"), ComboBox).Items.Cast(Of String))
                Assert.Equal((Color.Khaki, Color.Maroon, font), (shown("LblNote").BackColor, shown("LblNote").ForeColor, shown("LblNote").Font.Name))
                Assert.Equal(New Point(origin.X + 20, origin.Y + 30), shown("Btn101").Location)
                Assert.True({"Lbl101", "Txt101", "Chk101", "Cmb101", "Pic101", "Web101"}.All(Function(n) shown.ContainsKey(n)))
                Assert.False(shown.ContainsKey("Btn102"))
            Finally
                input.Close()
            End Try
        End Using
    End Sub

    ' Rule: save writes every control back in its own columns; deleting with only the tab selected is refused.
    <Fact>
    Public Sub SaveWritesEveryControlBackInItsOwnColumnsAndKeepsTheTabs()
        Using place As New TestPlace, replies As New Replies
            ' One string per row; COALESCE turns NULL into '' because in SQLite a NULL inside ||
            ' makes the whole string NULL. LIKE 'ReportForm_' matches ReportForm plus exactly one
            ' character, so ReportForm1..5 but not ReportForm, and number > 0 leaves out the
            ' number = 0 rows compared separately.
            Dim rows As String = "SELECT configname || '|' || number || '|' || line" & String.Concat(
                {2, 3, 4, 5, 6, 7, 8, 9, 10, 13, 14, 23, 24, 25, 26}.Select(Function(n) " || '|' || COALESCE(yobi" & n & ", '')")) &
                " FROM M91_Template WHERE configname LIKE 'ReportForm_' AND number > 0 ORDER BY line"
            Dim before As List(Of Object) = place.Query(rows)
            Dim tabs As List(Of Object) = place.Query("SELECT configname || '|' || line || '|' || COALESCE(yobi12, '') FROM M91_Template WHERE number = 0 ORDER BY line")
            Dim tb As New TemplateBuilder("ReportForm")
            Try
                tb.Show()
                ' Right after Show nothing but the tab is selected, so delete is refused with
                ' exactly one message box, recorded by Replies.
                tb.BtnDelete.PerformClick()                            ' the tab itself is selected: refused
                Assert.Equal("削除するコントロールを選択してください。", replies.Messages.Single())
                ' TxtAdmit is selected by a press and release in place (dx = dy = 0), then deleted
                ' and saved.
                Mouse(tb, "Ctrl_Mouse", tb.TabControl1.TabPages(0).Controls("TxtAdmit"), 0, 0)
                tb.BtnDelete.PerformClick()
                tb.BtnSave.PerformClick()
            Finally
                tb.Close()
            End Try
            ' Save must rewrite every other control with identical columns: the rows after it
            ' equal the earlier rows minus any containing |TxtAdmit|.
            Assert.Equal(before.Where(Function(r) Not CStr(r).Contains("|TxtAdmit|")), place.Query(rows))
            Assert.Equal(tabs, place.Query("SELECT configname || '|' || line || '|' || COALESCE(yobi12, '') FROM M91_Template WHERE number = 0 ORDER BY line"))
            Assert.Equal(18, before.Count)
        End Using
    End Sub

    ' 削除, from the button or the control's menu, is undone by 元に戻す; the property grid leaves the deleted control.
    <Fact>
    Public Sub DeleteFromTheButtonOrTheMenuCanBeUndone()
        Using place As New TestPlace, replies As New Replies
            Dim tb As New TemplateBuilder("ReportForm")
            Try
                tb.Show()
                Dim admit As Control = tb.TabControl1.TabPages(0).Controls("TxtAdmit")
                ' Both ways act on the same TxtAdmit; each pass ends with undo, so the second pass
                ' starts from a visible control again.
                For Each delete As Action In {Sub() tb.BtnDelete.PerformClick(), Sub() RunMenu(tb, "MenuCtrl", "削除")}
                    Mouse(tb, "Ctrl_Mouse", admit, 0, 0)
                    delete()
                    Assert.False(admit.Visible)
                    ' After the delete, the property grid cell at column 1, row 7 shows (Tab1)
                    ' instead of the control's name; undo brings TxtAdmit back there.
                    Assert.Equal("(Tab1)", tb.GridProperty(1, 7).Value)
                    tb.BtnUndo.PerformClick()
                    Assert.True(admit.Visible)
                    Assert.Equal("TxtAdmit", tb.GridProperty(1, 7).Value)
                Next
            Finally
                tb.Close()
            End Try
        End Using
    End Sub

    ''' <summary>A left-button press, move by (dx, dy) and release on target, through the form's handlers.</summary>
    Private Shared Sub Mouse(tb As TemplateBuilder, handler As String, target As Control, dx As Integer, dy As Integer)
        ' Each stage is relative to the point (2,2) inside the target: Down there, Move and Up at
        ' (2+dx, 2+dy); the handler name gets Down, Move or Up appended, e.g. Ctrl_MouseDown.
        For Each stage In {("Down", 2, 2), ("Move", 2 + dx, 2 + dy), ("Up", 2 + dx, 2 + dy)}
            CallHandler(tb, handler & stage.Item1, target, New MouseEventArgs(MouseButtons.Left, 1, stage.Item2, stage.Item3, 0))
        Next
    End Sub
End Class
