Imports System.IO
Imports DevClassLib
Imports PersonWorkExec

''' <summary>
''' The forms reopen where they were closed (ClassCommon.All_UNload on close, All_load on the next
''' Load, one file per form under 資料先Path + ConfigPath).
''' </summary>
Public Class WindowRestoreTests

    ' Job: each form, moved (and resized), is saved on close and restored by its next Load.
    <Fact>
    Public Sub FormsReopenWhereTheyWereClosed()
        Using place As New TestPlace, replies As New Replies
            Dim makers As New List(Of Func(Of Form)) From {
                Function() New PersonWorkDisp1D,
                Function() New PersonWorkDispM1 With {.R_StartDate = #12/14/2026#},
                Function() New PersonWorkDisp3D With {.Start_NewDay = #12/14/2026#},
                Function() New PersonWorkInput1D("", #12/14/2026#, "6030", "1001"),
                Function() New InputPhoneDialog("担当者選択1D", "1001"),
                Function() New PersonWorkPersonEdit("担当者入力1D", "1001", "", ""),
                Function() New DevHelp("K08")}
            ' These keep the size of their design; the others take the saved size too.
            Dim designSize() As String = {"PersonWorkDisp1D", "PersonWorkInput1D", "PersonWorkPersonEdit"}
            Dim spot As New Rectangle(140, 110, 900, 600)
            For Each make In makers
                Dim first As Form = make()
                first.Show()
                first.Bounds = spot
                first.Close()
                Assert.True(File.Exists(Path.Combine(place.DataDir, "Config", first.Name & ".ini")), first.Name)

                Dim again As Form = make()
                again.Show()
                Assert.Equal(spot.Location, again.Location)
                If Not designSize.Contains(again.Name) Then Assert.Equal(spot.Size, again.Size)
                again.Close()
                spot.Offset(40, 30)
            Next
            MainProc.cPersonWorkStart = Nothing          ' the 1-day view's first opening measures a new toolbar
        End Using
    End Sub

    ' Rule (ClassCommon): nothing saved gives Top = Left = -1; the extra values come back as saved.
    <Fact>
    Public Sub NothingSavedGivesMinusOneAndTheSavedValuesComeBack()
        Using place As New TestPlace
            Dim cc As New ClassCommon
            Using f As New Form With {.Name = "CommonTestForm"}
                cc.All_load(f, Nothing, "")
                Assert.Equal({-1, -1}, {f.Top, f.Left})
                f.SetBounds(30, 40, 500, 300)
                cc.All_UNload(f, "100|表示", "", "", 7, 0, 0, 0, 0, 0, "tag")
            End Using
            Using g As New Form With {.Name = "CommonTestForm"}
                Dim s4 As String = "", s13 As String = "", i7 As Integer = 0
                cc.All_load(g, Nothing, "", s4, "", "", i7, 0, 0, 0, 0, 0, s13)
                Assert.Equal(New Rectangle(30, 40, 500, 300), g.Bounds)
                Assert.Equal({"100|表示", "tag"}, {s4, s13})
                Assert.Equal(7, i7)
            End Using
        End Using
    End Sub
End Class
