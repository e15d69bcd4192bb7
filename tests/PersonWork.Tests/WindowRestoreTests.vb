Imports System.IO
Imports PersonWorkExec

''' <summary>
''' J20 the roster forms reopen where they were closed (ClassCommon.All_UNload on close, All_load on
''' the next Load, one file per form under 資料先Path + ConfigPath): the 1-day view, the 1-day input,
''' the phone-book dialog and the person edit.
''' </summary>
Public Class WindowRestoreTests

    <Fact>
    Public Sub RosterFormsReopenWhereTheyWereClosed()
        Using place As New TestPlace, replies As New Replies
            Dim makers As New List(Of Func(Of Form)) From {
                Function() New PersonWorkDisp1D,
                Function() New PersonWorkInput1D("", #12/14/2026#, "6030", "1001"),
                Function() New InputPhoneDialog("担当者選択1D", "1001"),
                Function() New PersonWorkPersonEdit("担当者入力1D", "1001", "", "")}
            Dim spot As New Point(140, 110)
            For Each make In makers
                Dim first As Form = make()
                first.Show()
                first.Location = spot
                first.Close()
                Assert.True(File.Exists(Path.Combine(place.DataDir, "Config", first.Name & ".ini")), first.Name)

                Dim again As Form = make()
                again.Show()
                Assert.Equal(spot, again.Location)
                again.Close()
                spot.Offset(40, 30)
            Next
            MainProc.cPersonWorkStart = Nothing          ' the 1-day view's first opening measures a new toolbar
        End Using
    End Sub
End Class
