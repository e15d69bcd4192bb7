Imports System.Reflection
Imports PersonWorkExec

''' <summary>
''' J8 person entry, staff edit and common phone edit (PersonWorkPersonEdit), opened from the input
''' forms' menus as the program opens them; the form answers through the parent's NotifyProcess.
''' </summary>
Public Class PersonEditTests

    <Fact>
    Public Sub NewPersonIsAddedToTheOneDayInputStaffList()
        Using place As New TestPlace
            Dim lastLine As Double = CDbl(place.Query("SELECT MAX(line) FROM M09_Name WHERE namedivision = 'K03'")(0))
            Dim input As New PersonWorkInput1D("", #12/14/2026#, "6030", "1001")
            MainProc.cPersonWorkInput1D = input
            Try
                input.Show()
                Invoke(input, "MenuSub_ItemClicked", input.MenuSub, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("新規入力")))
                Dim edit As PersonWorkPersonEdit = MainProc.cPersonWorkPersonEdit
                Assert.Equal("担当者入力", edit.Text)

                edit.TxtCode.Text = "10009"
                edit.TxtName.Text = "山田　花子"
                edit.TxtKana.Text = "ヤマダ　ハナコ"
                edit.TxtPhsIn.Text = "7109"
                edit.BtnOK.PerformClick()

                ' Added for the shift with the next line after all staff rows; the form has closed.
                Assert.Null(MainProc.cPersonWorkPersonEdit)
                Dim row As String = Assert.Single(place.Query("SELECT namename || '|' || shortname2 || '|' || yobi3 || '|' || yobi5 || '|' || line FROM M09_Name " &
                                                              "WHERE namedivision = 'K03' AND linkdivision1 = '6030' AND namecode = '10009'"))
                Assert.Equal("山田　花子|山田|7109|ヤマダ　ハナコ|" & (lastLine + 1), row)
                Assert.InRange(lastLine + 1, 30010, 39990)
                Assert.Contains("山田　花子", GridTexts(input.GridSub))
            Finally
                input.Close()
                MainProc.cPersonWorkInput1D = Nothing
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub StaffEditRenamesTheStaffRowAndTheListShowsIt()
        Using place As New TestPlace
            Dim input As New PersonWorkInput1D("", #12/14/2026#, "6030", "1001")
            MainProc.cPersonWorkInput1D = input
            Try
                input.Show()
                Dim target As DataGridViewRow = input.GridSub.Rows.Cast(Of DataGridViewRow).First(Function(r) GridTexts(r).Contains("夏川　二郎"))
                input.GridSub.CurrentCell = target.Cells(0)
                target.Selected = True
                Invoke(input, "MenuSub_ItemClicked", input.MenuSub, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("担当者修正")))
                Dim edit As PersonWorkPersonEdit = MainProc.cPersonWorkPersonEditU
                Assert.Equal("10002", edit.TxtEditCode.Text)
                Assert.Equal("夏川　二郎", edit.TxtEditName.Text)

                edit.TxtEditName.Text = "夏川　次郎"
                edit.TxtShort1.Text = "夏川次郎"
                edit.BtnOK.PerformClick()

                Assert.Null(MainProc.cPersonWorkPersonEditU)
                Assert.Equal("夏川　次郎|夏川次郎|夏川|1001", Assert.Single(place.Query("SELECT namename || '|' || shortname1 || '|' || shortname2 || '|' || updateid FROM M09_Name " &
                                                                                       "WHERE namedivision = 'K03' AND namecode = '10002'")))
                Assert.Contains("夏川　次郎", GridTexts(input.GridSub))
            Finally
                input.Close()
                MainProc.cPersonWorkInput1D = Nothing
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CommonPhoneEditSavesTheShiftNumbersAndTheMonthInputTakesThem()
        Using place As New TestPlace
            Dim input As New PersonWorkInput("", #12/14/2026#, "6030", "1001", "", "")
            MainProc.cPersonWorkInput = input
            Try
                input.Show()
                Invoke(input, "MenuMain_ItemClicked", input.MenuMain, New ToolStripItemClickedEventArgs(New ToolStripMenuItem("番号変更")))
                Dim edit As PersonWorkPersonEdit = MainProc.cPersonWorkCommonTelEdit
                Assert.Equal("内科当直", edit.LblShiftName.Text)
                Assert.Equal("8101 8102 ", edit.TxtTel1.Text & " " & edit.TxtTel2.Text & " " & edit.TxtTel3.Text)

                edit.TxtTel1.Text = ""
                edit.TxtTel3.Text = "8103"
                edit.BtnOK.PerformClick()

                ' Blank boxes are left out; the month input shows the new numbers at once.
                Assert.Null(MainProc.cPersonWorkCommonTelEdit)
                Assert.Equal("8102|8103", Assert.Single(place.Query("SELECT linkdivision1 FROM M09_Name WHERE namedivision = 'K06' AND namecode = '6030'")))
                Assert.True(input.RBtnTel2.Visible)
                Assert.Equal("8103", input.RBtnTel2.Text)
                Assert.False(input.RBtnTel3.Visible)
            Finally
                input.Close()
                MainProc.cPersonWorkInput = Nothing
            End Try
        End Using
    End Sub

    Private Shared Function GridTexts(grid As DataGridView) As List(Of String)
        Return grid.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) GridTexts(r)).ToList()
    End Function

    Private Shared Function GridTexts(row As DataGridViewRow) As List(Of String)
        Return row.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToList()
    End Function

    Private Shared Sub Invoke(target As Object, name As String, ParamArray args() As Object)
        target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Sub
End Class
