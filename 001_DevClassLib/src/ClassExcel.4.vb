' Reads and writes Excel workbooks for the class, using COM automation for sheet work and OLE DB
' for a fast tabular read. The two icon routines work on the worksheet already held in the shared
' objSheet field, so the caller must have opened that sheet first. Pf_Icon_Set treats each cell's
' text as a file path, so those cells must already hold paths. Get_SheetName and excelToDt2 each
' start their own hidden Excel instance in the shared objExcel, objWorkBooks and objWorkBook
' fields. Their Finally blocks release those fields and set them to Nothing, so a sheet opened
' earlier through them is no longer usable afterwards.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports CSDevClassLib
Imports System.IO
Imports System.Data.OleDb

Partial Public Class ClassExcel

    ''' <summary>
    ''' 設定excel欄位及值
    ''' </summary>
    ''' <param name="Icon_Row"></param>
    ''' <param name="Item_Cnt"></param>
    ''' <param name="wDeviceInf"></param>
    ''' <remarks></remarks>
    Private Sub Pf_Icon_InfSet(ByVal Icon_Row As Integer, ByVal Item_Cnt As Integer, ByVal wDeviceInf As ClassConfig.TYPE_Config)
        Dim Icon_Col() As String

        ' Item_Cnt 1 to 5 picks that item's column-letter array, and each array must have at least
        ' five entries because indices 0 to 4 are written. Any other count gets a blank array the
        ' size of Icon1_Col, so every entry is empty and nothing is written.
        Select Case Item_Cnt
            Case 1
                Icon_Col = Icon1_Col
            Case 2
                Icon_Col = Icon2_Col
            Case 3
                Icon_Col = Icon3_Col
            Case 4
                Icon_Col = Icon4_Col
            Case 5
                Icon_Col = Icon5_Col
            Case Else
                ReDim Icon_Col(UBound(Icon1_Col))
        End Select

        For i As Integer = 0 To UBound(Icon_Col)
            If Trim(Icon_Col(i)) <> "" Then
                ' The five fields always land in columns 0 to 4 of the chosen array, whichever
                ' index i passed the blank test, and trailing spaces are cut from each field.
                objSheet.Range(Icon_Col(0) & Icon_Row).Value = RTrim(wDeviceInf.M90_yobi20)
                objSheet.Range(Icon_Col(1) & Icon_Row).Value = RTrim(wDeviceInf.M90_remarks)
                objSheet.Range(Icon_Col(2) & Icon_Row).Value = RTrim(wDeviceInf.M90_yobi3)
                objSheet.Range(Icon_Col(3) & Icon_Row).Value = RTrim(wDeviceInf.M90_yobi4)
                objSheet.Range(Icon_Col(4) & Icon_Row).Value = RTrim(wDeviceInf.M90_yobi5)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' 設定excel 預制icon
    ''' </summary>
    ''' <param name="Icon_Row"></param>
    ''' <param name="Icon"></param>
    ''' <param name="Icon_Heigh"></param>
    ''' <param name="Icon_Width"></param>
    ''' <remarks></remarks>
    Private Sub Pf_Icon_Set(ByVal Icon_Row As Integer, ByVal Icon() As String, ByVal Icon_Heigh As Int16, ByVal Icon_Width As Int16)
        Dim objPicture As Object
        Dim wColName As String = ""

        ' For each named column, the cell text on Icon_Row is read as a file path. A path that
        ' resolves to an existing file is replaced by a picture of that file, and any other text
        ' is simply cleared.
        For i As Integer = 0 To UBound(Icon)
            If Trim(Icon(i)) <> "" Then
                wColName = Icon(i)
                If Trim(objSheet.Range(wColName & Icon_Row).value) <> "" Then
                    objPicture = Nothing
                    objSheet.Range(wColName & Icon_Row).select()
                    If IO.File.Exists(System.IO.Path.GetFullPath(objSheet.Range(wColName & Icon_Row).value)) Then
                        objPicture = objSheet.Pictures.Insert(System.IO.Path.GetFullPath(objSheet.Range(wColName & Icon_Row).value))
                        objSheet.Range(wColName & Icon_Row).ClearContents()
                        With objPicture
                            ' The aspect lock is turned off so height and width can be set
                            ' independently.
                            .ShapeRange.lockaspectratio = False
                            ' This centres the picture vertically in the cell. For example, a cell
                            ' 30 points high with Icon_Heigh 20 gives top = cell top + (30 - 20) /
                            ' 2 = cell top + 5.
                            .top = objSheet.Range(wColName & Icon_Row).top + ((objSheet.Range(wColName & Icon_Row).height * 1 - Icon_Heigh) / 2)
                            .left = objSheet.Range(wColName & Icon_Row).left + ((objSheet.Range(wColName & Icon_Row).Width - Icon_Width) / 2)
                            .height = Icon_Heigh
                            .width = Icon_Width
                        End With
                    Else
                        ' A path with no file behind it is erased, so no stray text is left in the
                        ' cell.
                        objSheet.Range(wColName & Icon_Row).ClearContents()
                    End If
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' 讀取Excel檔案 工作表(指定第幾個工作表趴)名稱
    ''' </summary>
    ''' <param name="ExcelFile">檔案名稱</param>
    ''' <param name="SheetNo">第幾個工作表</param>
    ''' <param name="SheetName">工作表名稱</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get_SheetName(ByVal ExcelFile As String, ByVal SheetNo As Integer, ByRef SheetName() As String) As String
        Dim Ret As String = "OK"

        ' The array is cleared first, so a failure before the ReDim leaves the caller with
        ' Nothing.
        SheetName = Nothing

        Try
            objExcel = CreateObject("Excel.Application")
            objExcel.Visible = False

            objWorkBooks = objExcel.Workbooks
            objWorkBook = objWorkBooks.Open(ExcelFile)
            ' Sheets are numbered from 1, so the array gets count + 1 slots and slot 0 stays
            ' empty. For example, three sheets give SheetName(1) to SheetName(3).
            ReDim SheetName(objWorkBook.sheets.count)
            For i = 1 To objWorkBook.sheets.count
                SheetName(i) = objWorkBook.Sheets(i).NAME
            Next i

        Catch ex As Exception
            Ret = "NG"
        Finally
            ' The workbook is closed without saving, then the COM references are released from the
            ' inner object outward before Excel quits. GC.Collect then frees any remaining runtime
            ' wrappers.
            If Not IsNothing(objWorkBook) Then
                objWorkBook.Close(False)
                If Marshal.IsComObject(objWorkBook) Then Marshal.ReleaseComObject(objWorkBook)
                objWorkBook = Nothing
            End If

            If Not IsNothing(objWorkBooks) Then
                If Marshal.IsComObject(objWorkBooks) Then Marshal.ReleaseComObject(objWorkBooks)
                objWorkBooks = Nothing
            End If

            If Not IsNothing(objExcel) Then
                objExcel.Quit()
                If Marshal.IsComObject(objExcel) Then Marshal.ReleaseComObject(objExcel)
                objExcel = Nothing
            End If

            GC.Collect()
        End Try
        Return Ret
    End Function

    ''' <summary>
    ''' 將Excel 檔案 匯入UserSet table(ItmTable)
    ''' </summary>
    ''' <param name="Proc">放空：匯入前Items筆
    ''' 其他：全匯入
    ''' </param>
    ''' <param name="Titol">excel是否有標題，TRUE/FALSE</param>
    ''' <param name="Items">匯入前幾筆 如：500
    ''' </param>
    ''' <param name="P_fileNm">要開啟的EXCEL檔名</param>
    ''' <param name="P_sheetNm">要開啟的Sheet名稱</param>
    ''' <param name="Ret">OK：成功
    ''' ERR：失敗</param>
    ''' <remarks></remarks>
    Public Function excelToDt(ByVal Proc As String, ByVal Titol As Boolean, ByVal Items As Integer, ByVal P_fileNm As String, ByRef Ret As String, Optional ByVal P_sheetNm As String = "Sheet1") As DataTable

        Dim conn As OleDb.OleDbConnection = New OleDb.OleDbConnection
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
        Dim dt As DataTable = New DataTable

        Ret = "OK"

        Try
            ' Removing "]" keeps the sheet name from ending the bracketed table name early.
            P_sheetNm = Replace(P_sheetNm, "]", "")
            ' An empty Proc limits the read to the first Items rows, while any other value reads
            ' the whole sheet. Titol only chooses whether the first row becomes the column names
            ' (HDR=YES) or is read as data (HDR=NO).
            If Proc = "" Then
                If Titol = False Then

                    conn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.15.0; Data Source=" & P_fileNm & ";Extended Properties=""Excel 12.0;HDR=NO;"""
                Else
                    conn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.15.0; Data Source=" & P_fileNm & ";Extended Properties=""Excel 12.0;HDR=YES;"""

                End If
                cmd.Connection = conn
                ' For a sheet named Data with Items 500, this builds "SELECT TOP 500 * FROM
                ' [Data$] ", and the trailing $ addresses the whole worksheet.
                cmd.CommandText = "SELECT TOP " & Items & " * FROM [" & P_sheetNm & "$] "

            Else
                If Titol = False Then

                    conn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.15.0; Data Source=" & P_fileNm & ";Extended Properties=""Excel 12.0;HDR=NO;"""
                Else
                    conn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.15.0; Data Source=" & P_fileNm & ";Extended Properties=""Excel 12.0;HDR=YES;"""

                End If
                cmd.Connection = conn
                cmd.CommandText = "SELECT * FROM [" & P_sheetNm & "$] "
            End If

            da.SelectCommand = cmd
            da.Fill(dt)
        Catch ex As Exception
            ' On success Ret stays "OK". On failure the
            ' table is still returned, possibly partly filled.
            Ret = "ERR"
        Finally
            ' All three objects are disposed on both paths, including when the connection never
            ' opened.
            conn.Dispose()
            cmd.Dispose()
            da.Dispose()
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' 效能不佳
    ''' </summary>
    ''' <param name="Proc"></param>
    ''' <param name="Titol"></param>
    ''' <param name="Items"></param>
    ''' <param name="P_fileNm"></param>
    ''' <param name="Ret"></param>
    ''' <param name="P_sheetNm"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function excelToDt2(ByVal Proc As String, ByVal Titol As Boolean, ByVal Items As Integer, ByVal P_fileNm As String, ByRef Ret As String, Optional ByVal P_sheetNm As String = "Sheet1") As DataTable
        Dim col_str1 As String
        Dim Last_Col As String
        Dim col_num As Long
        Dim Last_Row As Integer
        Dim vals As Object(,)
        Dim vals_jag As Object()()
        Dim row_num As Long, col_num2 As Long

        Ret = "OK"

        Dim dt As DataTable = New DataTable


        Try
            objExcel = CreateObject("Excel.Application")
            objExcel.Visible = False
            ' Alerts are suppressed so that closing and quitting do not wait on a prompt.
            objExcel.DisplayAlerts = False

            objWorkBooks = objExcel.Workbooks
            objWorkBook = objWorkBooks.Open(P_fileNm)
            objSheet = objWorkBook.Sheets(P_sheetNm)


            ' The widest used column is taken as the largest End(...).column result from the
            ' sheet's last column cell in rows 1 to 10. Any error here is swallowed, and col_num
            ' stays at least 1.
            col_num = 1
            Try
                For column_Cnt As Integer = 1 To 10
                    With objSheet.cells(column_Cnt, objSheet.Columns.Count)
                        col_num2 = .end(-4159).column
                        If col_num2 > col_num Then
                            col_num = col_num2
                        End If
                    End With
                Next
            Catch ex As Exception
            End Try

            ' Every row is unhidden and an active filter is cleared before the row scan, so the
            ' scan and the range read cover rows that were hidden.
            With objSheet.cells
                .Entirerow.Hidden = False
            End With

            If objSheet.AutoFilterMode = True AndAlso objSheet.AutoFilter.FilterMode = True Then
                objSheet.ShowAllData()
            End If

            ' The last row is the largest End(...).row result from the bottom cell of each column
            ' up to col_num, with 1 as the minimum.
            row_num = 1

            For colunm_Cnt As Long = 1 To col_num
                Dim tempRow As Long
                With objSheet.cells(objSheet.rows.count, colunm_Cnt)
                    tempRow = .end(-4162).row
                    If tempRow > row_num Then
                        row_num = tempRow
                    End If
                End With
            Next colunm_Cnt

            col_str1 = ConToLet(1)
            Last_Col = ConToLet(col_num)
            Last_Row = row_num

            ' When the range would be only A1, nothing is read and the table comes back with no
            ' columns. A one-cell Range.Value is a single value rather than the 2-D array this
            ' code casts to.
            If "A1" <> Last_Col & Last_Row Then
                vals = objSheet.Range("A1" & ":" & Last_Col & Last_Row).value


                vals_jag = ToJaggedArray(vals)

                ' This adds col_num columns named ConToLet(2) through ConToLet(col_num + 1), one
                ' for each of the col_num sheet columns read (A to Last_Col).
                For i As Integer = 2 To col_num + 1
                    dt.Columns.Add(ConToLet(i))
                Next i

                ' Each jagged row supplies col_num values, matching the col_num columns added
                ' above, and Rows.Add takes them in column order.
                For i As Integer = 0 To Last_Row - 1
                    dt.NewRow()
                    dt.Rows.Add(vals_jag(i))
                Next i

            End If


        Catch ex As Exception
            ' The error is shown to the user in a message box before Ret is set to "ERR". The
            ' table is still returned, possibly partly filled.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "excelToDt2")
            Ret = "ERR"
        Finally

            ' The workbook is released but not closed here, and Quit with alerts off then ends the
            ' Excel instance.
            If Not IsNothing(objWorkBook) Then
                If Marshal.IsComObject(objWorkBook) Then Marshal.ReleaseComObject(objWorkBook)
                objWorkBook = Nothing
            End If

            If Not IsNothing(objWorkBooks) Then
                If Marshal.IsComObject(objWorkBooks) Then Marshal.ReleaseComObject(objWorkBooks)
                objWorkBooks = Nothing
            End If

            If Not IsNothing(objSheet) Then
                If Marshal.IsComObject(objSheet) Then Marshal.ReleaseComObject(objSheet)
                objSheet = Nothing
            End If

            If Not IsNothing(objExcel) Then
                objExcel.Quit()
                If Marshal.IsComObject(objExcel) Then Marshal.ReleaseComObject(objExcel)
                objExcel = Nothing
            End If

            GC.Collect()

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' This converts a 2-D array into an array of rows, each holding that row's values. It expects
    ''' lower bounds of 1 in both dimensions, as Excel's Range.Value supplies, because it reads
    ''' index x + 1 and y + 1. A 0-based array would run past its last index.
    ''' </summary>
    Private Function ToJaggedArray(Of T)(ByVal twoDimArray As T(,)) As T()()

        Dim xLen As Integer = twoDimArray.GetLength(0)
        Dim yLen As Integer = twoDimArray.GetLength(1)

        Dim jaggedArray(xLen - 1)() As T

        For x As Integer = 0 To xLen - 1
            ReDim jaggedArray(x)(yLen - 1)
            For y As Integer = 0 To yLen - 1
                ' For example, a 3 by 2 array indexed 1..3 by 1..2 becomes jaggedArray(0..2), each
                ' row holding two elements indexed 0..1.
                jaggedArray(x)(y) = twoDimArray(x + 1, y + 1)
            Next
        Next

        Return jaggedArray

    End Function

End Class
