' Produces the person-work search output through the shared objExcel, objWorkBook and objSheet,
' which must be set up beforehand. Sheet number 1 pastes the clipboard at A1, scales the pasted
' shape, renames that sheet and deletes the "日誌検索" sheet; sheet number 2 hands everything to the
' vertical layout routine.
Option Explicit On

Partial Public Class ClassExcel
    '//Excel関連用

    Public Sub Excel_PersonWorkSR(TargetDate As String, DataGridView As DataGridView, JustDispCnt As Integer,
                                  FontName As String, FontSize As Integer, ToNityoku As String, SheetsNo As Integer,
                                  TxtSearch As String, SleepTime As Integer)
        ' Any other sheet number does nothing.
        Select Case SheetsNo
            Case 1
                Excel_PersonWorkSRHCOPY(TargetDate, ToNityoku, SheetsNo)
            Case 2
                Excel_PersonWorkSRVERTICAL(TargetDate, DataGridView, JustDispCnt, FontName, FontSize, ToNityoku, SheetsNo, TxtSearch, SleepTime)
        End Select
    End Sub

    Public Sub Excel_PersonWorkSRHCOPY(TargetDate As String, ToNityoku As String, SheetsNo As Integer)
        objSheet.Activate()
        objSheet.Range("A1").Select()
        objSheet.Paste()
        objExcel.Selection.ShapeRange.ScaleWidth(0.57, True)
        objExcel.Selection.ShapeRange.ScaleHeight(0.57, True)
        Dim tmp = ""
        tmp = TargetDate + "　日誌検索 (" + ToNityoku + "）"
        tmp = tmp & "ﾊｰﾄﾞｺﾋﾟｰ"
        objWorkBook.Sheets(SheetsNo).Name = ClassCommon.MakeValidFileName(tmp, "_")
        ' Turning alerts off keeps Excel's delete confirmation from stopping the next line.
        objExcel.DisplayAlerts = False
        objWorkBook.Sheets("日誌検索").Delete()
    End Sub
End Class
