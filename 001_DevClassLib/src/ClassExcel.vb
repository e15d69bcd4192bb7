' Fills and prints a device label from an Excel template through COM automation. Excel_LabelPrint
' loads per-item layout settings into the class's arrays, opens the template workbook hidden,
' writes one value per enabled item into its second sheet, and then previews or prints that sheet.
' LabelPrint_Meisai supplies each value by mapping an item number to one field of the device
' record. The Excel objects are held in class fields and are closed, released and cleared in the
' Finally block, so each call ends with none of them held.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public Class ClassExcel

    ''' <summary>
    ''' These COM references are shared by the printing method, and each is set back to Nothing
    ''' after release so a later call never reuses a released object.
    ''' </summary>
    Dim objExcel As Object = Nothing
    Dim objWorkBooks As Object = Nothing
    Dim objWorkBook As Object = Nothing

    Dim objIconSheet As Object = Nothing
    Dim objDrawSheet As Object = Nothing
    Dim objSheet As Object = Nothing

    Dim objRange As Object = Nothing
    Dim objShape As Object = Nothing
    Dim objShapes As Object = Nothing
    Dim objRows As Object = Nothing

    Dim objFile As String = ""
    Dim DspFile As String = ""

    Dim Printer As String = ""

    Dim 頁行 As Integer = 36
    Dim Stline As Integer = 0
    Dim cnt As Integer = 0
    Dim Page As Integer = 0

    '定数の設定
    Private Const 位置中央 As Integer = -4108
    Private Const 下移動 As Integer = -4121
    Private Const 垂直改頁 As Integer = -4135
    Private Const 下向き中央 As Integer = -4166


    ''' <summary>
    ''' These per-item layout arrays come from the DevArrangeLabelPrint settings: an item number,
    ''' two cell coordinates, an enabled flag and a value. The loop below reads them from index 1.
    ''' </summary>
    Private Row_Num() As Integer
    Private Col_Pos() As Integer
    Private Row_Pos() As Integer
    Private Row_Use() As Integer
    Private Row_Val() As String

    Private Icon1_Col() As String
    Private Icon2_Col() As String
    Private Icon3_Col() As String
    Private Icon4_Col() As String
    Private Icon5_Col() As String
    Private Col_Cnt As Integer

    Private wDeviceIcon() As ClassConfig.TYPE_Config
    Private wDeviceIcon_Cnt As Short
    Private wDeviceIcon2() As ClassConfig.TYPE_Config
    Private wDeviceIcon2_Cnt As Short
    Private wDeviceInf As ClassConfig.TYPE_Config
    Private wUsageGuidePrint() As ClassConfig.TYPE_Config
    Private wUsageGuidePrint_Cnt As Short

    '----------------------------------------------------------
    'Label Excel Sheet作成 (EXCEL) ShimaDsp
    '----------------------------------------------------------
    Public Function Excel_LabelPrint(ByVal Printer As String, ByVal wDevArrange As ClassDevArrange.Type_DevArrange, ByVal wDevArrangeLabelPrint_Cnt As Short, ByVal wDevArrangeLabelPrint() As ClassConfig.TYPE_Config, Optional ByVal Form As Object = Nothing) As String

        ' The result stays NG unless the whole run succeeds. A missing template or an exception
        ' both leave it NG, because only an OK w_Ret overwrites it.
        Excel_LabelPrint = "NG"

        Dim wConfig As New ClassConfig
        ' Each call copies one named column of the settings rows into the matching array, and
        ' these arrays must be filled before the loop below reads them.
        wConfig.Row_ConfigInt("DevArrangeLabelPrint", wDevArrangeLabelPrint_Cnt, wDevArrangeLabelPrint, "No", Row_Num, 0)
        wConfig.Row_ConfigInt("DevArrangeLabelPrint", wDevArrangeLabelPrint_Cnt, wDevArrangeLabelPrint, "Col", Col_Pos, 0)
        wConfig.Row_ConfigInt("DevArrangeLabelPrint", wDevArrangeLabelPrint_Cnt, wDevArrangeLabelPrint, "Wd", Row_Pos, 0)
        wConfig.Row_ConfigInt("DevArrangeLabelPrint", wDevArrangeLabelPrint_Cnt, wDevArrangeLabelPrint, "使用", Row_Use, 0)
        wConfig.Row_ConfigStr("DevArrangeLabelPrint", wDevArrangeLabelPrint_Cnt, wDevArrangeLabelPrint, "値", Row_Val, 0)


        Dim w_Ret As String = "OK"

        Dim xlsDir As String
        ' The template folder is the two default settings joined directly, with no separator added
        ' between them.
        xlsDir = ClassCommon.GetDefault("資料先Path") & ClassCommon.GetDefault("XslPath")
        Dim objFile As New System.IO.FileInfo(xlsDir & "\" & "端末ラベル" & ".xlsx")
        Dim w_Path As String = ""
        Dim DspFile As String = System.IO.Path.Combine(objFile.DirectoryName, objFile.Name)

        ' The file is checked before Excel is started, so a missing template needs no COM cleanup
        ' and leaves the cursor unchanged.
        If objFile.Exists = False Then
            MsgBox("【" & "端末ラベル" & ".xlsx" & "】がありません。" & vbCrLf & "処理を中止します。",, "処理結果")
            Exit Function
        End If

        Cursor.Current = Cursors.WaitCursor

        Try

            objExcel = CreateObject("Excel.Application")

            'オブジェクト作成
            w_Path = IO.Path.GetFullPath(DspFile)

            objExcel.Visible = False
            ' With Excel hidden and its alerts off, no prompt appears that would stop the
            ' automation.
            objExcel.DisplayAlerts = False
            objWorkBooks = objExcel.Workbooks
            objWorkBook = objWorkBooks.Open(w_Path)

            ' Values are written to the second sheet of the template, and that same sheet is
            ' previewed or printed.
            objSheet = objWorkBook.Sheets(2)

            '明細
            Dim i As Integer
            ' The loop runs to count + 1, so each array needs entries at indexes 1 through count +
            ' 1. Excel's Cells takes row then column, so the Col setting picks the row and the Wd
            ' setting picks the column; for example, Col 3 and Wd 5 write to E3.
            For i = 1 To wDevArrangeLabelPrint_Cnt + 1
                If Row_Use(i) = 1 Then
                    objSheet.Cells(Col_Pos(i), Row_Pos(i)).Value = LabelPrint_Meisai(Row_Num(i), wDevArrange)
                End If
            Next


            ' An empty printer value shows a preview and hides the calling form until the preview
            ' returns. A value of "1" prints directly, and any other value prints nothing but
            ' still returns OK.
            Select Case Printer
                Case ""
                    objExcel.Visible = True
                    If Not IsNothing(Form) Then
                        Form.Hide()
                    End If
                    objSheet.PrintPreview()

                    If Not IsNothing(Form) Then
                        Form.Show()
                    End If
                    'ExcelSheet印刷
                Case "1"
                    objSheet.PrintOut()
            End Select

        Catch ex As Exception
            MsgBox(ex.Message)
            ' The error is shown to the user here, and the function then returns NG.
            w_Ret = "ERR"
        Finally

            'オブジェクト解放
            If IsNothing(objWorkBook) = False Then
                ' Closing without saving leaves the template file unchanged for the next label.
                objWorkBook.Close(False)
                If Marshal.IsComObject(objWorkBook) Then Marshal.ReleaseComObject(objWorkBook)
                objWorkBook = Nothing
            End If
            If IsNothing(objWorkBooks) = False Then
                If Marshal.IsComObject(objWorkBooks) Then Marshal.ReleaseComObject(objWorkBooks)
                objWorkBooks = Nothing
            End If
            If IsNothing(objSheet) = False Then
                If Marshal.IsComObject(objSheet) Then Marshal.ReleaseComObject(objSheet)
                objSheet = Nothing
            End If

            If IsNothing(objShape) = False Then
                If Marshal.IsComObject(objShape) Then Marshal.ReleaseComObject(objShape)
                objShape = Nothing
            End If
            If IsNothing(objShapes) = False Then
                If Marshal.IsComObject(objShapes) Then Marshal.ReleaseComObject(objShapes)
                objShapes = Nothing
            End If
            If IsNothing(objRange) = False Then
                If Marshal.IsComObject(objRange) Then Marshal.ReleaseComObject(objRange)
                objRange = Nothing
            End If

            ' Excel is quit last, after its child objects are released, and GC.Collect then frees
            ' the remaining runtime wrappers so the Excel process can exit.
            If IsNothing(objExcel) = False Then
                objExcel.Quit()
                If Marshal.IsComObject(objExcel) Then Marshal.ReleaseComObject(objExcel)
                objExcel = Nothing
            End If
            GC.Collect()

        End Try

        ' The cursor is restored after cleanup on both the success path and the error path.
        Cursor.Current = Cursors.Default

        If w_Ret = "OK" Then
            Excel_LabelPrint = "OK"
        End If

    End Function

    'ラベル印刷の明細行の編集
    Private Function LabelPrint_Meisai(ByVal iNum As Integer, ByVal wDevice As ClassDevArrange.Type_DevArrange) As String
        LabelPrint_Meisai = ""
        Select Case iNum
            Case 1
            Case 2
                LabelPrint_Meisai = wDevice.M01_ArrangeCode.Trim
            Case 3
                LabelPrint_Meisai = wDevice.M01_DepartCode.Trim
            Case 4
                LabelPrint_Meisai = ""
            Case 5
                LabelPrint_Meisai = wDevice.M01_RoomCode.Trim
            Case 6
                LabelPrint_Meisai = ""
            Case 7
                LabelPrint_Meisai = wDevice.M01_DeviceCode.Trim
            Case 8
                LabelPrint_Meisai = wDevice.M01_DeviceName.Trim
            Case 9
            Case 10
                LabelPrint_Meisai = wDevice.M01_DeviceType.Trim
            Case 11
                LabelPrint_Meisai = wDevice.M01_DeviceSubtype.Trim
            Case 12
                ' The icon positions are assigned without Trim, unlike the text fields around
                ' them.
                LabelPrint_Meisai = wDevice.M01_IconTop
            Case 13
                LabelPrint_Meisai = wDevice.M01_IconLeft
            Case 14
                LabelPrint_Meisai = wDevice.M01_Assetno.Trim
            Case 15
                LabelPrint_Meisai = wDevice.M01_MacAddress.Trim
            Case 16
                LabelPrint_Meisai = wDevice.M01_mountingdate.Trim
            Case 17
                LabelPrint_Meisai = wDevice.M01_remarks.Trim
            Case 18
            Case 19
                LabelPrint_Meisai = wDevice.M01_other.Trim
            Case 20 To 119
                ' Items 20 to 119 map onto M01_yobi indexes 0 to 99; for example, item 25 reads
                ' M01_yobi(5).
                LabelPrint_Meisai = wDevice.M01_yobi(iNum - 20).Trim
            Case 120
            Case 121
                LabelPrint_Meisai = wDevice.M01_adddate.Trim
            Case 122
                LabelPrint_Meisai = wDevice.M01_addid.Trim
            Case 123
                LabelPrint_Meisai = wDevice.M01_addterminal.Trim
            Case 124
                LabelPrint_Meisai = wDevice.M01_updatedate.Trim
            Case 125
                LabelPrint_Meisai = wDevice.M01_updateid.Trim
            Case 126
                LabelPrint_Meisai = wDevice.M01_updateterminal.Trim
            Case Else
                LabelPrint_Meisai = ""
        End Select
    End Function

End Class
