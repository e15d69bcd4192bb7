' Builds the one-day duty log in the open Excel workbook, choosing by sheet number between pasting
' a clipboard image onto one sheet and handing off to the vertical-format routine. The horizontal
' path works through the shared objSheet, objExcel and objWorkBook, so these must already refer to
' the open workbook, and it expects an image on the clipboard.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports CSDevClassLib
Imports VB = Microsoft.VisualBasic

Partial Public Class ClassExcel

#Region "日報の作成(１日）"
    Public Sub Excel_PersonWork1DR(ByVal TargetDate As String, ByVal JustDispCnt As Integer, ByVal FontName As String, ByVal FontSize As Integer, _
                                     ByVal DataGridViewT() As DataGridView, ByVal Label_Hizuke As Label, ByVal Lbl_Rescue As Label, ByVal Lbl_Holiday As Label, _
                                     ByVal ToNityoku As String, ByVal SheetsNo As Integer, ByVal ReportType As String, ByVal SleepTime As Integer)
        ' Only sheet numbers 1 and 2 are handled; any other value does nothing.
        Select Case SheetsNo
            Case 1          '日誌（横形式）
                Call Excel_PersonWork1DRHCOPY(Label_Hizuke, Lbl_Rescue, ToNityoku, SheetsNo)
            Case 2          '日誌（縦形式）
                Call Excel_PersonWork1DRVERTICAL(JustDispCnt, FontName, FontSize, DataGridViewT, Label_Hizuke, Lbl_Rescue, Lbl_Holiday, ToNityoku, SheetsNo, ReportType, SleepTime)
        End Select
    End Sub

#Region "日誌の作成(１日）１）横形式１ページ"
    Public Sub Excel_PersonWork1DRHCOPY(ByVal Label_Hizuke As Label, ByVal Lbl_Rescue As Label, ByVal ToNityoku As String, ByVal SheetsNo As Integer)
        objSheet.Activate()
        objSheet.Range("A1").Select()
        'クリップボードに保存されたイメージを張り付ける

        objSheet.Paste()

        ' The True argument scales relative to the original size, so the picture ends at 57% of
        ' its width and height.
        objExcel.Selection.ShapeRange.ScaleWidth(0.57, True)  '(True、False) 倍率を維持するか、しないか指定
        objExcel.Selection.ShapeRange.ScaleHeight(0.57, True)

        Dim NEWNAME As String = ""
        If Lbl_Rescue.Visible = False Then
            Lbl_Rescue.Text = ""
        End If

        NEWNAME = Label_Hizuke.Text & "　" & "日当直日誌 (" & ToNityoku & "）"
        NEWNAME = NEWNAME & "ﾊｰﾄﾞｺﾋﾟｰ"

        '20190216 ファイル名に使用できない文字を"_"に置換する
        objWorkBook.Sheets(SheetsNo).Name =  _
            ClassCommon.MakeValidFileName(NEWNAME, "_")
        ' Alerts are turned off so the sheet deletion runs without a confirmation prompt.
        objExcel.DisplayAlerts = False
        ' This sheet is looked up by name, so the workbook must contain it.
        objWorkBook.Sheets("日当直日誌縦").Delete()

    End Sub
#End Region

#End Region

End Class
