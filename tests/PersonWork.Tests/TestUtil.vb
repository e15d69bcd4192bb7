Imports System.Reflection
Imports PersonWorkExec

''' <summary>
''' Shared by the job tests: calls a form's private handler as the form itself would, reaches the staff
''' list and the journal as the program does, and answers the modal dialogs the forms raise (Replies).
''' </summary>
Friend Module TestUtil
    Friend Const AnyMember As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Friend Function CallHandler(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, AnyMember).Invoke(target, args)
    End Function

    ''' <summary>A right-click menu item (of the form's MenuMain or MenuSub) as the menu runs it.</summary>
    Friend Sub RunMenu(form As Form, menu As String, item As String)
        CallHandler(form, menu & "_ItemClicked", form.GetType().GetProperty(menu, AnyMember).GetValue(form), New ToolStripItemClickedEventArgs(New ToolStripMenuItem(item)))
    End Sub

    ''' <summary>A left click on a label as the mouse gives it (a Label has no PerformClick).</summary>
    Friend Sub ClickLabel(label As Label)
        CallHandler(label, "OnClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    ''' <summary>The label of a form whose Tag is exactly the given text.</summary>
    Friend Function TaggedLabel(form As Form, tag As String) As Label
        Return form.Controls.OfType(Of Label).Single(Function(l) CStr(l.Tag) = tag)
    End Function

    ''' <summary>The texts of all cells of a grid, row by row.</summary>
    Friend Function CellTexts(grid As DataGridView) As List(Of String)
        Return grid.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value))).ToList()
    End Function

    ''' <summary>The row of a staff list (GridSub) that holds the name.</summary>
    Friend Function StaffRow(grid As DataGridView, name As String) As Integer
        Return grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = name).Index
    End Function

    ''' <summary>
    ''' The staff-list drag ("#UpDown|from|name") dropped on the screen point of a row, as the input form's
    ''' GridSub_DragDrop receives it (a drop on another row reorders the list).
    ''' </summary>
    Friend Sub Drop(form As Form, fromRow As Integer, toRow As Integer)
        Dim grid As DataGridView = DirectCast(form.Controls.Find("GridSub", True).Single(), DataGridView)
        Dim cell As Rectangle = grid.GetCellDisplayRectangle(1, toRow, False)
        Dim pt As Point = grid.PointToScreen(New Point(cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2))
        CallHandler(form, "GridSub_DragDrop", grid, New DragEventArgs(New DataObject("#UpDown|" & fromRow & "|x"), 0, pt.X, pt.Y, DragDropEffects.Move, DragDropEffects.Move))
    End Sub

    ''' <summary>Puts the staff member in the selected slot as the user does: his row dropped on itself (the plain click).</summary>
    Friend Sub Assign(form As Form, name As String)
        Dim row As Integer = StaffRow(DirectCast(form.Controls.Find("GridSub", True).Single(), DataGridView), name)
        Drop(form, row, row)
    End Sub

    ''' <summary>The workday text of one day of a band (1 日直, 2 当直) of 内科当直 (6030), December 2026 by default.</summary>
    Friend Function DayDuty(place As TestPlace, band As String, day As Integer, Optional month As String = "2026/12") As String
        Return CStr(place.Query("SELECT workday" & day & " FROM M01_PersonWork WHERE shiftcode = '6030' AND startdate = '" & month & "' AND linkdivision = '" & band & "'")(0))
    End Function

    ' ---- the duty journal ----

    ''' <summary>The journal of a day; a user code counts as the user the program was started with.</summary>
    Friend Function OpenJournal(day As Date, user As String) As PersonWorkReport
        MainProc.HxUserCode = user
        Dim journal As New PersonWorkReport("", day, user)
        journal.Show()
        Return journal
    End Function

    ''' <summary>The entry of 夏川 (内科当直 slot 2, 2026/12/15), as the journal's menu opens it.</summary>
    Friend Function OpenEntry() As PersonWorkReportEdit
        MainProc.cPersonWorkReportEdit = New PersonWorkReportEdit("", #2026/12/15#, "6030", "2", "10002", "夏川　二郎", "7102", 2, "10002", "Black||")
        MainProc.cPersonWorkReportEdit.Show()
        Return MainProc.cPersonWorkReportEdit
    End Function

    ''' <summary>A journal grid's staff line of a slot.</summary>
    Friend Function Head(grid As DataGridView, slot As Integer) As String
        Return CStr(grid(0, slot * 2).Value)
    End Function

    ''' <summary>A journal grid's entry of a slot.</summary>
    Friend Function Body(grid As DataGridView, slot As Integer) As String
        Return CStr(grid(0, slot * 2 + 1).Value)
    End Function

    Friend Sub CloseJournalForms()
        MainProc.cPwReportTemplate?.Close()
        MainProc.cPwReportSearch?.Close()
        MainProc.cPersonWorkReportEdit?.Close()
        MainProc.cPersonWorkReport?.Close()
        MainProc.cPersonWorkStart = Nothing
        MainProc.HxUserCode = ""
    End Sub

    ''' <summary>ColorDialog2 (a Replies handler): picks the back and fore colour chips by name, then 確定.</summary>
    Friend Sub PickColors(f As Form, back As String, fore As String)
        Dim dlg As ColorDialog2 = DirectCast(f, ColorDialog2)
        For Each pick In {(dlg.RBtnBack, back), (dlg.RBtnFore, fore)}
            pick.Item1.Checked = True
            CallHandler(dlg.flpColorCollection1.Controls.Cast(Of Control).First(Function(c) c.Text = pick.Item2), "OnClick", EventArgs.Empty)
        Next
        dlg.BtnOK.PerformClick()
    End Sub

    ''' <summary>
    ''' Answers the modal dialogs a test meets, from a timer that ticks inside their modal loops; each answer
    ''' is posted (BeginInvoke), so a dialog that an answer opens is answered in turn.
    ''' A message box is recorded in Messages and answered with button ButtonFor(text) (0 = OK / はい,
    ''' 1 = Cancel / いいえ). An InputDialog (sign-in, admin password) takes the next {user, password} of
    ''' SignIns, or is cancelled when none is left. The Excel output choice (MessageDialog) takes the next of
    ''' Choices (1 first button, 2 second, 0 closes it unanswered; 2 when none is left), its two button texts
    ''' recorded in Offered ("first|second"). Mono's save dialog
    ''' takes SaveAs, or is cancelled. Any other modal form goes to Handlers(its type name).
    ''' </summary>
    Friend Class Replies
        Implements IDisposable

        Public ReadOnly Messages As New List(Of String)
        Public ButtonFor As Func(Of String, Integer) = Function(text) 0
        Public ReadOnly SignIns As New Queue(Of String())
        Public ReadOnly Choices As Queue(Of Integer)
        Public ReadOnly Offered As New List(Of String)
        Public SaveAs As String = Nothing
        Public ReadOnly Handlers As New Dictionary(Of String, Action(Of Form))
        Private ReadOnly _timer As New Timer With {.Interval = 100}
        Private ReadOnly _done As New HashSet(Of Form)

        Public Sub New(ParamArray choices() As Integer)
            Me.Choices = New Queue(Of Integer)(choices)
            AddHandler _timer.Tick, AddressOf Answer
            _timer.Start()
        End Sub

        Private Sub Answer(sender As Object, e As EventArgs)
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If Not f.Visible OrElse _done.Contains(f) Then Continue For
                Dim name As String = f.GetType().Name
                Dim act As MethodInvoker = Nothing
                If name = "MessageBoxForm" Then
                    Dim text As String = CStr(f.GetType().GetField("msgbox_text", AnyMember).GetValue(f))
                    Messages.Add(text)
                    Dim btn As Button = DirectCast(f.GetType().GetField("buttons", AnyMember).GetValue(f), Button()).Where(Function(b) b IsNot Nothing).ElementAt(ButtonFor(text))
                    act = AddressOf btn.PerformClick
                ElseIf TypeOf f Is InputDialog Then
                    Dim dlg As InputDialog = DirectCast(f, InputDialog)
                    If SignIns.Count = 0 Then
                        act = AddressOf dlg.BtnCancel.PerformClick
                    Else
                        Dim answer() As String = SignIns.Dequeue()
                        act = Sub()
                                  dlg.TxtUser.Text = answer(0)
                                  dlg.TxtInput.Text = answer(1)
                                  dlg.BtnOK.PerformClick()
                              End Sub
                    End If
                ElseIf TypeOf f Is DevClassLib.MessageDialog Then
                    Dim d As DevClassLib.MessageDialog = DirectCast(f, DevClassLib.MessageDialog)
                    Dim choice As Integer = If(Choices.Count > 0, Choices.Dequeue(), 2)
                    Dim btn As Button = If(d.Panel2.Visible, If(choice = 1, d.BtnFunc3, d.BtnFunc4), If(choice = 1, d.BtnFunc1, d.BtnFunc2))
                    Offered.Add(If(d.Panel2.Visible, d.BtnFunc3.Text & "|" & d.BtnFunc4.Text, d.BtnFunc1.Text & "|" & d.BtnFunc2.Text))
                    If choice = 0 Then act = AddressOf d.Close Else act = AddressOf btn.PerformClick
                ElseIf name = "DialogForm" Then
                    Dim owner As Object = f.GetType().GetField("owner", AnyMember).GetValue(f)
                    If TypeOf owner Is FileDialog AndAlso SaveAs IsNot Nothing Then
                        DirectCast(GetType(FileDialog).GetField("fileNameComboBox", AnyMember).GetValue(owner), ComboBox).Text = SaveAs
                        Dim save As Button = DirectCast(GetType(FileDialog).GetField("openSaveButton", AnyMember).GetValue(owner), Button)
                        act = AddressOf save.PerformClick
                    Else
                        act = Sub() f.DialogResult = DialogResult.Cancel
                    End If
                ElseIf f.Modal AndAlso Handlers.ContainsKey(name) Then
                    Dim handler As Action(Of Form) = Handlers(name)
                    act = Sub() handler(f)
                End If
                If act IsNot Nothing Then
                    Application.DoEvents()      ' the dialog drawn first, as the user sees it
                    _done.Add(f)
                    f.BeginInvoke(act)
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _timer.Stop()
            _timer.Dispose()
        End Sub
    End Class
End Module
