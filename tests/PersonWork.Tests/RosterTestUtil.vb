Imports System.Reflection
Imports PersonWorkExec

''' <summary>
''' Shared by the roster job tests (J1-J3, J8, J20): calls a form's private handler as the form itself
''' would, and answers the modal dialogs the forms raise so that no test blocks.
''' </summary>
Friend Module RosterTestUtil
    Friend Const AnyMember As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Friend Function CallHandler(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, AnyMember).Invoke(target, args)
    End Function

    ''' <summary>The label of a form whose Tag is exactly the given text.</summary>
    Friend Function TaggedLabel(form As Form, tag As String) As Label
        Return form.Controls.OfType(Of Label).Single(Function(l) CStr(l.Tag) = tag)
    End Function

    ''' <summary>The texts of all cells of a grid, row by row.</summary>
    Friend Function CellTexts(grid As DataGridView) As List(Of String)
        Return grid.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value))).ToList()
    End Function

    ''' <summary>
    ''' A drop of the staff-list drag ("#UpDown|from|name") on the screen point of a grid row, as
    ''' DoDragDrop delivers it; dropping on the row it started from is the plain click.
    ''' </summary>
    Friend Function DropOn(grid As DataGridView, fromRow As Integer, toRow As Integer) As DragEventArgs
        Dim cell As Rectangle = grid.GetCellDisplayRectangle(1, toRow, False)
        Dim pt As Point = grid.PointToScreen(New Point(cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2))
        Return New DragEventArgs(New DataObject("#UpDown|" & fromRow & "|x"), 0, pt.X, pt.Y, DragDropEffects.Move, DragDropEffects.Move)
    End Function

    ''' <summary>
    ''' Answers modal dialogs from a timer: a message box is recorded in Messages and answered with the
    ''' button ButtonFor(text) gives (0 = OK / はい, 1 = Cancel / いいえ); an InputDialog (sign-in) takes the
    ''' next {user, password} of SignIns, or is cancelled when none is left; any other modal form is
    ''' handed to OtherDialog.
    ''' </summary>
    Friend Class Replies
        Implements IDisposable

        Public ReadOnly Messages As New List(Of String)
        Public ButtonFor As Func(Of String, Integer) = Function(text) 0
        Public ReadOnly SignIns As New Queue(Of String())
        Public OtherDialog As Action(Of Form)
        Private ReadOnly _timer As New Timer With {.Interval = 100}
        Private ReadOnly _done As New HashSet(Of Form)

        Public Sub New()
            AddHandler _timer.Tick, AddressOf Answer
            _timer.Start()
        End Sub

        Private Sub Answer(sender As Object, e As EventArgs)
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If Not f.Visible OrElse _done.Contains(f) Then Continue For
                If f.GetType().Name = "MessageBoxForm" Then
                    _done.Add(f)
                    Dim text As String = CStr(f.GetType().GetField("msgbox_text", AnyMember).GetValue(f))
                    Messages.Add(text)
                    DirectCast(f.GetType().GetField("buttons", AnyMember).GetValue(f), Button()).Where(Function(b) b IsNot Nothing).ElementAt(ButtonFor(text)).PerformClick()
                ElseIf TypeOf f Is InputDialog Then
                    _done.Add(f)
                    Dim dlg As InputDialog = DirectCast(f, InputDialog)
                    If SignIns.Count = 0 Then
                        dlg.BtnCancel.PerformClick()
                    Else
                        Dim answer() As String = SignIns.Dequeue()
                        dlg.TxtUser.Text = answer(0)
                        dlg.TxtInput.Text = answer(1)
                        dlg.BtnOK.PerformClick()
                    End If
                ElseIf f.Modal AndAlso OtherDialog IsNot Nothing Then
                    _done.Add(f)
                    OtherDialog(f)
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _timer.Stop()
            _timer.Dispose()
        End Sub
    End Class
End Module
