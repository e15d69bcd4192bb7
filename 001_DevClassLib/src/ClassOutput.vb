' Exports the rows and columns of a DataGridView to an Excel workbook through late-bound COM
' automation, or to a Shift_JIS CSV file. Excel_Output and Excel_OutputPWJ each open a template
' workbook from a configured folder, write a header row and one block of cell values, trim
' leftover template rows and columns, and optionally add tel: hyperlinks through CreateHyperLink.
' The Excel objects and the option strings live in class fields, so Excel_Output can build a
' workbook over several calls on one instance: DataOutputStart, then any number of DataOutputNext,
' then DataOutputEnd. CSV_Output works only from its arguments and the grid and shares no state
' with the Excel methods.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms

Public Class ClassOutput

    ''' <summary>
    ''' These fields hold the Excel application, its Workbooks collection, the open workbook and the
    ''' current data sheet. Both Excel methods, CreateHyperLink and IsUniqueSheetName use them.
    ''' After DataOutputStart or DataOutputNext they stay set, so the next call on the same instance
    ''' continues the same book. They are released and set to Nothing after a save or on an error.
    ''' </summary>
    Private objExcel As Object = Nothing
    Private objWorkBooks As Object = Nothing
    Private objWorkBook As Object = Nothing
    Private objSheet As Object = Nothing

    ' 外部:XlVAlign
    Const Xls位置中央 As Integer = -4108
    Const Xls下移動 As Integer = -4121
    Const Xls垂直改頁 As Integer = -4135

    ''' <summary>
    ''' Each Excel call overwrites these fields from its optional arguments before doing anything
    ''' else. CreateHyperLink and the column-trimming steps then read them instead of taking them as
    ''' parameters.
    ''' </summary>
    Private R_HyperLinkWords As String = ""
    Private R_HyperLinkCols As String = ""
    Private R_UserCode As String = ""
    Private R_DisplayOptionMode As String = ""
    Private R_DisplayOptionData As String = ""
    Private R_DisplayOptionData2 As String = ""

    ''' <summary>
    ''' Returns "OK" on success. It returns "NG" for an unknown proc, an empty grid, a missing or
    ''' unreadable template, or any exception in the Excel work. A cancelled save dialog still
    ''' returns "OK".
    ''' </summary>
    Public Function Excel_Output(proc As String, fontName As String, fontSize As Integer, dataGridView As DataGridView,
        titleRow As Integer, orderName As String, sheetName As String,
        Optional hyperLinkWords As String = "", Optional hyperLinkCols As String = "", Optional userCode As String = "",
        Optional optMode As String = "", Optional optData As String = "", Optional optData2 As String = "") As String

        ' The function-name variable starts as "NG" and becomes "OK" only at the end, when
        ' strResult is still "OK". The error path therefore also yields "NG".
        Excel_Output = "NG"

        Dim XslPath As String = ""
        Dim fileName As String = ""

        Dim flgBookCopy As Boolean = True   '雛形ブックをコピー
        Dim flgBookSource As Boolean = True '雛形ブックを開く
        Dim flgSheetCopy As Boolean = False '雛形シートをコピー
        Dim flgDataSet As Boolean = True    'データセット
        Dim flgBookSave As Boolean = True   'ブック保存


        R_HyperLinkWords = hyperLinkWords
        R_HyperLinkCols = hyperLinkCols
        R_UserCode = userCode
        R_DisplayOptionMode = optMode
        R_DisplayOptionData = optData
        R_DisplayOptionData2 = optData2

        ' DataOutput opens, fills and saves in one call. DataOutputStart opens the template and
        ' fills the first data sheet but keeps the book open. DataOutputNext adds one sheet to
        ' that open book. DataOutputEnd removes the template sheet and saves. Next and End do not
        ' open Excel, so they need an earlier Start on the same instance.
        Select Case proc
            Case "DataOutput"
                flgBookCopy = True
                flgBookSource = True
                flgSheetCopy = False
                flgDataSet = True
                flgBookSave = True
            Case "DataOutputStart"
                flgBookCopy = False
                flgBookSource = True
                flgSheetCopy = False
                flgDataSet = True
                flgBookSave = False
            Case "DataOutputNext"
                flgBookCopy = False
                flgBookSource = False
                flgSheetCopy = True
                flgDataSet = True
                flgBookSave = False
            Case "DataOutputEnd"
                flgBookCopy = False
                flgBookSource = False
                flgSheetCopy = False
                flgDataSet = False
                flgBookSave = True
            Case Else
                MessageBox.Show("該当する処理はありません。（" & proc & "）" & vbCrLf & "処理を中止します。", "データ出力", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
        End Select

        ' DataOutputEnd writes no data, so its grid is allowed to be empty.
        If flgDataSet = True AndAlso dataGridView.Rows.Count = 0 Then
            MessageBox.Show("出力データがありません。終了します。", "データ出力", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If

        Select Case proc
            Case "DataOutput", "DataOutputStart", "DataOutputNext", "DataOutputEnd"
                XslPath = "一覧表.xlsx"
                If flgBookCopy = True Then
                    ' The one-call mode puts the sheet name in the file name, while the
                    ' multi-sheet modes use only the order name. For example, orderName "A",
                    ' sheetName "S" and userCode "U" give "A_S_U.xlsx" against "A_U.xlsx". For
                    ' End, the name comes from the arguments of the End call itself.
                    fileName = orderName & "_" & sheetName & If(Not R_UserCode = "", "_" & R_UserCode, "") & ".xlsx"
                Else
                    fileName = orderName & If(Not R_UserCode = "", "_" & R_UserCode, "") & ".xlsx"
                End If
            Case Else
                fileName = "データ出力（" & orderName & "）.xlsx"
        End Select

        fileName = ClassCommon.MakeValidFileName(fileName, "_")
        ' The sheet name goes through the same cleaning as the file name. The cleaned text is what
        ' later appears on the sheet tab and in the default title.
        sheetName = ClassCommon.MakeValidFileName(sheetName, "_")

        Cursor.Current = Cursors.WaitCursor

        Dim fullPathName As String = ""

        If flgBookSource = True Then

            Try
                Dim str As String = ""
                Dim strArray As String()
                ' The search pattern is the template file name itself, so only that file can
                ' match. The folder is the 資料先Path setting followed directly by the XslPath
                ' setting, with no separator added between them.
                strArray = System.IO.Directory.GetFiles(ClassCommon.GetDefault("資料先Path") & ClassCommon.GetDefault("XslPath"), XslPath)

                If strArray.Length = 0 Then
                    MessageBox.Show(XslPath & "がありません。" & vbCrLf & "処理を中止します。", "データ出力", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Function
                End If

                For Each str In strArray
                    If System.IO.File.Exists(str) Then
                        ' Opening a read stream with shared access checks that the template can be
                        ' read and gives its absolute name. If the open fails, the catch below
                        ' reports the file as in use.
                        Dim fs As New System.IO.FileStream(str, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                        fullPathName = fs.Name
                        fs.Close()
                        Exit For
                    Else
                        MessageBox.Show("このファイルは他のユーザーが使用中です。")
                        Exit Function
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show("このファイルは他のユーザーが使用中です。" & ex.Message, "データ出力", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End Try

        End If

        Dim strResult As String = "OK"

        Try

            Dim rows As Integer = 1
            Dim colStart As Integer = 1
            Dim colOffset As Integer = 1
            Dim cAddress As String

            If flgBookSource = True Then
                ' A new hidden Excel instance is started, with alerts off so the later sheet
                ' deletion runs without a confirmation prompt. The template is opened read-only,
                ' so it is never overwritten; output always goes through SaveAs to another path.
                objExcel = CreateObject("Excel.Application")
                objExcel.Visible = False
                objExcel.DisplayAlerts = False

                'ブック インスタンス読み込み
                objWorkBooks = objExcel.Workbooks
                objWorkBook = objWorkBooks.Open(System.IO.Path.GetFullPath(fullPathName), ReadOnly:=True)

                'ワークシート選択
                objSheet = objWorkBook.sheets(1)

                If flgBookCopy = False Then
                    'シート名はソース雛形とデータ用シートがはダブらないものとする
                    objWorkBook.Sheets(1).Copy(After:=objSheet)
                    objSheet = objWorkBook.sheets(2) 'Copyしているため
                End If

                If sheetName <> "" Then
                    objSheet.name = CreateUniqueSheetName(objWorkBook, sheetName)
                End If
                ' In DataOutput mode, sheet 1 is the data sheet itself, so the template's text is
                ' removed before the grid is written.
                objWorkBook.Sheets(1).cells.ClearContents

                objSheet.activate

            End If

            If flgSheetCopy = True Then
                ' Next copies the blank template after the current data sheet. Copy makes the new
                ' sheet active, which is how ActiveSheet finds it. The copy gets a unique name, so
                ' repeated sheet names become "S(1)", "S(2)" and so on.
                objWorkBook.Sheets(1).Copy(After:=objSheet)
                objSheet = objWorkBook.ActiveSheet
                objSheet.cells.ClearContents
                objSheet.Name = CreateUniqueSheetName(objWorkBook, sheetName)
            End If

            If flgDataSet = True Then

                Select Case proc
                    Case "DataOutput", "DataOutputStart", "DataOutputNext"

                        ' The title comes from optData when the mode is exactly "Title", or from
                        ' optData2 when the mode contains "Title(2)". Otherwise it is "orderName
                        ' (sheetName)", for example "A (S)".
                        Select Case R_DisplayOptionMode
                            Case "Title"
                                objSheet.cells(rows, 1).value = R_DisplayOptionData
                            Case Else
                                If R_DisplayOptionMode.Contains("Title(2)") Then
                                    objSheet.cells(rows, 1).value = R_DisplayOptionData2
                                Else
                                    objSheet.cells(rows, 1).value = orderName & " (" & sheetName & ")"
                                End If
                        End Select
                    Case Else
                        objSheet.cells(rows, 1).value = "データ出力" & orderName
                End Select

                ' -4108 centres the header row both ways, and wrapping lets long headings break
                ' inside their column width.
                objSheet.Rows(titleRow).HorizontalAlignment = Xls位置中央
                objSheet.Rows(titleRow).VerticalAlignment = Xls位置中央
                objSheet.Rows(titleRow).Wraptext = True

                objSheet.Cells.Font.Name = fontName
                objSheet.Cells.Font.Size = fontSize

                ' A1 is enlarged only when the header row is further down. With titleRow 1, the
                ' headers written below land in row 1, so the first heading replaces the title in
                ' A1.
                If titleRow <> rows Then
                    objSheet.Cells(rows, 1).Font.Size = 18
                End If

                ' 一旦データ幅を見て、段組にするか否かを識別
                For i As Integer = 0 To (dataGridView.Columns.Count - 1)
                    If Trim(dataGridView.Columns(i).HeaderText) = "連番" Then
                        colStart = 0
                        Exit For
                    End If
                Next

                If colStart = 1 Then
                    objSheet.Cells(titleRow, colOffset).value = "№"
                    cAddress = objSheet.Cells(titleRow, colOffset).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                    objSheet.Range(cAddress).columnwidth = 6.13
                End If

                ' 一覧データオフセット
                For c As Integer = 0 To dataGridView.Columns.Count - 1
                    Dim col As DataGridViewColumn = dataGridView.Columns(c)

                    ' A heading goes to sheet column c + colOffset + colStart, so with the №
                    ' column, grid column 0 goes to column 2. Its width is the grid width times
                    ' 0.118; for example, 100 gives 11.8.
                    objSheet.Cells(titleRow, c + colOffset + colStart).value = col.HeaderText ' 列見出し書き込み

                    cAddress = objSheet.Cells(titleRow, c + colOffset + colStart).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                    ' 幅
                    objSheet.Range(cAddress).columnwidth = col.Width * 0.118
                Next

                Dim dataArray As String(,)
                ' The second dimension runs from 0 to Columns.Count, one slot more than there are
                ' grid columns. That slot holds the № value; without the № column, the last slot
                ' stays empty.
                ReDim dataArray(dataGridView.Rows.Count - 1, dataGridView.Columns.Count)

                Dim rNo As Integer = 0
                Dim rPos As Integer = 0

                ' データオフセット
                For r As Integer = 0 To dataGridView.Rows.Count - 1

                    Dim cPos As Integer = 0

                    For c As Integer = 0 To dataGridView.Columns.Count - 1

                        ' The row number goes into slot 0 before the first grid cell, after which
                        ' cPos stays one ahead of c. rNo counts 1, 2, 3 and is stored as text
                        ' because the array holds strings.
                        If colStart = 1 AndAlso c = 0 Then
                            rNo = rNo + 1
                            dataArray(r, c) = rNo
                            cPos = cPos + 1
                        End If

                        Dim strData As String = ""

                        If Not (dataGridView.Rows(r).Cells(c).Value Is Nothing) Then
                            strData = dataGridView.Rows(r).Cells(c).Value.ToString()
                        End If

                        dataArray(r, cPos) = strData
                        cPos = cPos + 1
                    Next

                    rPos = rPos + 1
                Next

                ' The target runs from column A of the row below the headers to cell (Rows.Count +
                ' titleRow, Columns.Count + 1), which is exactly the array's shape. For example,
                ' titleRow 3 with 10 rows and 4 columns gives A4:E13, a 10 by 5 block written in
                ' one COM call.
                cAddress = objSheet.Cells(dataGridView.Rows.Count + titleRow, dataGridView.Columns.Count + 1).Address(RowAbsolute:=False, ColumnAbsolute:=False)

                Dim range As String = "A" & (titleRow + 1) & ":" & cAddress

                objSheet.Range(range) = dataArray

                Dim pageSetup = objSheet.PageSetup
                ' Rows 1 through titleRow repeat at the top of every printed page; for example,
                ' titleRow 3 gives "$1:$3".
                pageSetup.PrintTitleRows = "$1:$" & titleRow
                pageSetup.PrintTitleColumns = ""
                pageSetup = Nothing

                ' 余剰行の削除（必要なければ消してください）
                Dim startRow As Long = dataGridView.Rows.Count + titleRow + 1
                Dim endRow As Long = objSheet.UsedRange.Rows.Count
                If endRow >= startRow Then
                    objSheet.Range(startRow & ":" & endRow).Delete()
                End If

                '# 余剰列の削除（必要なければ消してください）
                startRow = dataGridView.Columns.Count + colStart + 1

                '退避列を削除
                If R_DisplayOptionMode.Contains("DeleteEndCol") Then
                    ' The first "|" field of optData counts trailing grid columns to drop along
                    ' with the leftovers. For example, with 5 grid columns and the № column, the
                    ' start is 7; "2|…" moves it to 5, so the last two grid columns go.
                    ' Non-numeric text gives Val 0 and changes nothing.
                    Dim delCol As Integer = Val(GetSplitData(0, R_DisplayOptionData))
                    If delCol > 0 Then
                        startRow = startRow - delCol
                    End If
                End If

                endRow = objSheet.UsedRange.Columns.Count

                If endRow >= startRow Then
                    objSheet.Range(objSheet.Cells(1, startRow), objSheet.Cells(1, endRow)).EntireColumn.Delete()
                End If

                ' Only this exact mode runs this step. Because the mode also contains
                ' "DeleteEndCol", the trailing columns are already gone, and deleting them first
                ' keeps their positions from shifting. The second field of optData is how many
                ' columns to remove starting at B, keeping A; for example, "2|3" removes B to D.
                If R_DisplayOptionMode = "DeleteEndColStartCol" Then

                    Dim delCol As Integer = Val(GetSplitData(1, R_DisplayOptionData))

                    startRow = 2
                    endRow = startRow + delCol - 1

                    objSheet.Range(objSheet.Cells(1, startRow), objSheet.Cells(1, endRow)).EntireColumn.Delete()

                End If

                objSheet.Cells(1, 1).Select()

                ' Links are added after the columns are trimmed, so the header positions
                ' CreateHyperLink reads are final.
                If R_HyperLinkWords <> "" Then
                    CreateHyperLink(titleRow)
                End If

            End If

            Cursor.Current = Cursors.Default

            If flgBookSave = True Then

                ' In End mode, sheet 1 is the blank template left by Start and is removed before
                ' saving. The one-call DataOutput mode has no extra sheet.
                If flgBookCopy = False Then
                    objWorkBook.Sheets(1).Delete()
                End If

                'ブックを保存
                Try

                    Dim pathName As String = ClassCommon.GetDefault("XslOutPath")

                    ' "#desktop" in any letter case selects the user's desktop. Any other
                    ' XslOutPath value is appended to 資料先Path.
                    If pathName.ToLower = "#desktop" Then
                        pathName = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                    Else
                        pathName = ClassCommon.GetDefault("資料先Path") & pathName
                    End If

                    Dim fullPath As String = System.IO.Path.GetFullPath(pathName & "\" & fileName)

                    ' AppActivate looks for a window whose title holds the template name. With no
                    ' such window (no Excel process) there is nothing to bring forward, and the
                    ' save dialog still follows.
                    objExcel.Visible = True
                    Try : AppActivate(XslPath) : Catch ex As ArgumentException : End Try

                    Dim strFileFilter As String = ""
                    If (fullPath.ToLower.EndsWith("xlsm")) Then
                        strFileFilter = "Excelマクロブック,*.xlsm"
                    Else
                        strFileFilter = "Excelファイル,*.xlsx"
                    End If

                    ' GetSaveAsFilename only shows Excel's dialog and returns the chosen name; it
                    ' does not save. On cancel it returns False, which equals Nothing in this
                    ' late-bound comparison, so SaveAs is skipped. Either way, the book stays open
                    ' in the now visible Excel.
                    Dim FilePath As Object = objExcel.getsaveasfilename(initialfilename:=fullPath, filefilter:=strFileFilter)
                    If Not FilePath = Nothing Then
                        objWorkBook.SaveAs(FilePath)
                    End If
                Catch ex As Exception
                    ' A save error is reported here instead of setting "ERR". The method still
                    ' returns "OK", and Excel stays open so the user can save by hand, as the
                    ' message suggests.
                    MessageBox.Show("Excelの保存処理でエラーが発生しました。" & vbCrLf &
                                    "（表示中のExcelを操作できる場合、ファイルメニューから「名前を付けて保存」を実行してください。）" & vbCrLf & ex.Message,
                                    "データ出力",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try

                'データへフォーカスを戻す
                objSheet = objWorkBook.Sheets(1)
                ' After End removed the template, sheet 1 is the first data sheet, and it is left
                ' selected for the user.
                objSheet.activate
                objSheet.Cells(1, 1).Select()
            End If

        Catch ex As Exception
            ' Any other failure marks the run as "ERR", so the Finally block below shuts Excel
            ' down.
            MessageBox.Show("Excelへのデータ転送でエラーが発生しました。" & vbCrLf & ex.Message, "データ出力", MessageBoxButtons.OK, MessageBoxIcon.Error)
            strResult = "ERR"
            Exit Try
        Finally
            ' On "ERR", every reference is released and Excel is told to quit, so no hidden
            ' instance is left behind. After a successful save, the references are released
            ' without Quit, leaving the visible book open for the user. After Start or Next
            ' nothing is released, because the fields must carry the open book into the next call.
            If strResult = "ERR" Then
                If Not IsNothing(objWorkBook) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objWorkBook) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBook)
                    objWorkBook = Nothing
                End If
                If Not IsNothing(objWorkBooks) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objWorkBooks) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBooks)
                    objWorkBooks = Nothing
                End If
                If Not IsNothing(objSheet) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objSheet) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objSheet)
                    objSheet = Nothing
                End If
                If Not IsNothing(objExcel) Then
                    objExcel.Quit()
                    If System.Runtime.InteropServices.Marshal.IsComObject(objExcel) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
                    objExcel = Nothing
                End If
                GC.Collect()
            Else
                If flgBookSave = True Then
                    If Not IsNothing(objWorkBook) Then
                        If System.Runtime.InteropServices.Marshal.IsComObject(objWorkBook) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBook)
                        objWorkBook = Nothing
                    End If
                    If Not IsNothing(objWorkBooks) Then
                        If System.Runtime.InteropServices.Marshal.IsComObject(objWorkBooks) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBooks)
                        objWorkBooks = Nothing
                    End If
                    If Not IsNothing(objSheet) Then
                        If System.Runtime.InteropServices.Marshal.IsComObject(objSheet) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objSheet)
                        objSheet = Nothing
                    End If
                    If Not IsNothing(objExcel) Then
                        If System.Runtime.InteropServices.Marshal.IsComObject(objExcel) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
                        objExcel = Nothing
                    End If
                End If
            End If
        End Try

        Cursor.Current = Cursors.Default

        If strResult = "OK" Then
            Excel_Output = "OK"
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' This is a one-call variant that uses the untitled template and writes no title and no №
    ''' column. A proc ending in "_Silent" shows no message or dialog and saves straight to the
    ''' computed path. Returns "OK", "Cancel" when the dialog is dismissed, "ERR" on an exception,
    ''' or "NG" for a bad proc, an empty grid, a missing template or a failed save.
    ''' </summary>
    Public Function Excel_OutputPWJ(proc As String, fontName As String, fontSize As Integer, dataGridView As DataGridView,
        titleRow As Integer, orderName As String, sheetName As String,
        Optional hyperLinkWords As String = "", Optional hyperLinkCols As String = "", Optional userCode As String = "",
        Optional optMode As String = "", Optional optData As String = "", Optional optData2 As String = "") As String

        Dim strResult As String = "NG"
        Dim XslPath As String = ""
        Dim fileName As String = ""

        Dim flgBookCopy As Boolean = True   '雛形ブックをコピー
        Dim flgBookOpen As Boolean = True '雛形ブックを開く
        Dim flgSheetCopy As Boolean = False '雛形シートをコピー
        Dim flgDataSet As Boolean = True    'データセット
        Dim flgBookSave As Boolean = True   'ブック保存

        ' Any proc ending in "Silent" turns on quiet mode. Only the two named values pass the
        ' Select, so any other such proc returns "NG" without a message.
        Dim flgSaveAsSilent = proc.EndsWith("Silent")


        R_HyperLinkWords = hyperLinkWords
        R_HyperLinkCols = hyperLinkCols
        R_UserCode = userCode
        R_DisplayOptionMode = optMode
        R_DisplayOptionData = optData
        R_DisplayOptionData2 = optData2

        Select Case proc
            Case "DataOutputPWJ", "DataOutputPWJ_Silent"
                flgBookCopy = True
                flgBookOpen = True
                flgSheetCopy = False
                flgDataSet = True
                flgBookSave = True
            Case Else
                If Not flgSaveAsSilent Then
                    MessageBox.Show("該当する処理はありません。（" & proc & "）" & vbCrLf & "処理を中止します。", "データ出力", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Return strResult
        End Select

        If flgDataSet = True AndAlso dataGridView.Rows.Count = 0 Then
            If Not flgSaveAsSilent Then
                MessageBox.Show("出力データがありません。終了します。", "データ出力", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return strResult
        End If

        Select Case proc
            Case "DataOutputPWJ", "DataOutputPWJ_Silent"
                XslPath = "一覧表タイトルなし.xlsx"
                ' optData2 is tab-separated: field 0 overrides the file name and field 1 overrides
                ' the output folder. An empty field 0 falls back to orderName with the optional
                ' "_userCode" suffix.
                Dim strFileName = GetSplitData(0, R_DisplayOptionData2, vbTab)
                If strFileName <> "" Then
                    fileName = strFileName
                Else
                    fileName = orderName & If(Not R_UserCode = "", "_" & R_UserCode, "") & ".xlsx"
                End If
            Case Else
                fileName = "データ出力（" & orderName & "）.xlsx"
        End Select

        fileName = ClassCommon.MakeValidFileName(fileName, "_")
        sheetName = ClassCommon.MakeValidFileName(sheetName, "_")

        Cursor.Current = Cursors.WaitCursor

        Dim fullPathName As String = ""

        If flgBookOpen = True Then

            Try
                Dim str As String = ""

                Dim strArray As String() = System.IO.Directory.GetFiles(ClassCommon.GetDefault("資料先Path") & ClassCommon.GetDefault("XslPath"), XslPath)

                If strArray.Length = 0 Then
                    If Not flgSaveAsSilent Then
                        MessageBox.Show(XslPath & "がありません。" & vbCrLf & "処理を中止します。", "データ出力", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Return strResult
                End If

                For Each str In strArray
                    If System.IO.File.Exists(str) Then
                        Dim fs As New System.IO.FileStream(str, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                        fullPathName = fs.Name
                        fs.Close()
                        Exit For
                    Else
                        If Not proc.EndsWith("Silent") Then
                            MessageBox.Show("このファイルは他のユーザーが使用中です。")
                        End If
                        Return strResult
                    End If
                Next
            Catch ex As Exception
                If Not proc.EndsWith("Silent") Then
                    MessageBox.Show("このファイルは他のユーザーが使用中です。" & ex.Message, "データ出力", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Return strResult
            End Try

        End If

        Try

            Dim rows As Integer = 1
            ' colStart is fixed at 0 here, so grid column c goes to sheet column c + 1 and no
            ' numbering column is made.
            Dim colStart As Integer = 0
            Dim colOffset As Integer = 1
            Dim cAddress As String

            If flgBookOpen = True Then
                objExcel = CreateObject("Excel.Application")
                objExcel.Visible = False
                objExcel.DisplayAlerts = False

                'ブック インスタンス読み込み
                objWorkBooks = objExcel.Workbooks
                objWorkBook = objWorkBooks.Open(System.IO.Path.GetFullPath(fullPathName), ReadOnly:=True)

                'ワークシート選択
                objSheet = objWorkBook.sheets(1)

                If flgBookCopy = False Then
                    'シート名はソース雛形とデータ用シートがはダブらないものとする
                    objWorkBook.Sheets(1).Copy(After:=objSheet)
                    objSheet = objWorkBook.sheets(2) 'Copyしているため
                End If

                If sheetName <> "" Then
                    objSheet.name = CreateUniqueSheetName(objWorkBook, sheetName)
                End If
                objWorkBook.Sheets(1).cells.ClearContents
                objSheet.activate

            End If

            If flgSheetCopy = True Then
                objWorkBook.Sheets(1).Copy(After:=objSheet)
                objSheet = objWorkBook.ActiveSheet
                objSheet.cells.ClearContents
                objSheet.Name = CreateUniqueSheetName(objWorkBook, sheetName)
            End If

            If flgDataSet = True Then

                objSheet.Rows(titleRow).HorizontalAlignment = Xls位置中央
                objSheet.Rows(titleRow).VerticalAlignment = Xls位置中央
                objSheet.Rows(titleRow).Wraptext = True

                objSheet.Cells.Font.Name = fontName
                objSheet.Cells.Font.Size = fontSize

                If titleRow <> rows Then
                    objSheet.Cells(rows, 1).Font.Size = 18
                End If

                '# 見出しの作成
                For c As Integer = 0 To (dataGridView.Columns.Count - 1)
                    Dim col As DataGridViewColumn = dataGridView.Columns(c)

                    objSheet.Cells(titleRow, c + colOffset + colStart).value = col.HeaderText ' 列見出し書き込み

                    cAddress = objSheet.Cells(titleRow, c + colOffset + colStart).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                    ' 幅
                    objSheet.Range(cAddress).columnwidth = col.Width * 0.118
                Next

                Dim dataArray As String(,)
                ' The extra last slot is never filled. It lands in column Columns.Count + 1, which
                ' the trailing-column deletion removes.
                ReDim dataArray(dataGridView.Rows.Count - 1, dataGridView.Columns.Count)

                '# データの作成
                For r As Integer = 0 To dataGridView.Rows.Count - 1
                    Dim cPos As Integer = 0

                    For c As Integer = 0 To dataGridView.Columns.Count - 1

                        Dim strData As String = ""

                        If Not (dataGridView.Rows(r).Cells(c).Value Is Nothing) Then
                            strData = dataGridView.Rows(r).Cells(c).Value.ToString()
                        End If

                        dataArray(r, cPos) = strData
                        cPos = cPos + 1
                    Next

                Next

                cAddress = objSheet.Cells(dataGridView.Rows.Count + titleRow, dataGridView.Columns.Count + 1).Address(RowAbsolute:=False, ColumnAbsolute:=False)

                Dim range As String = "A" & (titleRow + 1) & ":" & cAddress

                objSheet.Range(range) = dataArray

                Dim pageSetup = objSheet.PageSetup
                pageSetup.PrintTitleRows = "$1:$" & titleRow
                pageSetup.PrintTitleColumns = ""
                pageSetup = Nothing

                ' 余剰行の削除（必要なければ消してください）
                Dim startRow As Long = dataGridView.Rows.Count + titleRow + 1
                Dim endRow As Long = objSheet.UsedRange.Rows.Count
                If endRow >= startRow Then
                    objSheet.Range(startRow & ":" & endRow).Delete()
                End If

                '# 余剰列の削除（必要なければ消してください）
                startRow = dataGridView.Columns.Count + colStart + 1

                '退避列を削除
                If R_DisplayOptionMode.Contains("DeleteEndCol") Then
                    Dim delCol As Integer = Val(GetSplitData(0, R_DisplayOptionData))
                    If delCol > 0 Then
                        startRow = startRow - delCol
                    End If
                End If

                endRow = objSheet.UsedRange.Columns.Count

                If endRow >= startRow Then
                    objSheet.Range(objSheet.Cells(1, startRow), objSheet.Cells(1, endRow)).EntireColumn.Delete()
                End If

                If R_DisplayOptionMode = "DeleteEndColStartCol" Then

                    Dim delCol As Integer = Val(GetSplitData(1, R_DisplayOptionData))

                    startRow = 2
                    endRow = startRow + delCol - 1

                    objSheet.Range(objSheet.Cells(1, startRow), objSheet.Cells(1, endRow)).EntireColumn.Delete()

                End If

                objSheet.Cells(1, 1).Select()

                If R_HyperLinkWords <> "" Then
                    CreateHyperLink(titleRow)
                End If

            End If

            Cursor.Current = Cursors.Default

            If flgBookSave = True Then

                If flgBookCopy = False Then
                    objWorkBook.Sheets(1).Delete()
                End If

                'ブックを保存
                Try

                    Dim pathName As String = ClassCommon.GetDefault("XslOutPath")
                    Dim path As String

                    ' The desktop setting takes precedence over the folder in optData2. Every proc
                    ' that reaches this point starts with "DataOutputPWJ", so the override is
                    ' always checked, and a trailing backslash is added to it.
                    If pathName.ToLower = "#desktop" Then
                        path = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                    ElseIf proc.StartsWith("DataOutputPWJ") Then
                        Dim otherPath = GetSplitData(1, R_DisplayOptionData2, vbTab)
                        If otherPath <> "" Then
                            If Not otherPath.EndsWith("\") Then
                                otherPath = otherPath & "\"
                            End If
                            path = otherPath
                        Else
                            path = ClassCommon.GetDefault("資料先Path") & pathName
                        End If
                    Else

                        path = ClassCommon.GetDefault("資料先Path") & pathName
                    End If

                    Dim fullPath As String = System.IO.Path.GetFullPath(path & "\" & fileName)

                    If flgSaveAsSilent Then
                        ' Quiet mode saves straight to the computed path with no dialog. With
                        ' alerts off, Excel does not stop to ask about an existing file.
                        objWorkBook.saveas(fullPath)
                        strResult = "OK"


                    Else
                        objExcel.Visible = True

                        Try : AppActivate(XslPath) : Catch ex As ArgumentException : End Try

                        Dim filterFileName As String = ""
                        If (fullPath.ToLower.EndsWith("xlsm")) Then
                            filterFileName = "Excelマクロブック,*.xlsm"
                        Else
                            filterFileName = "Excelファイル,*.xlsx"
                        End If

                        Dim FilePath As Object = objExcel.getsaveasfilename(initialfilename:=fullPath, filefilter:=filterFileName)

                        ' A cancelled dialog gives "Cancel" and leaves the book unsaved but open
                        ' in the visible Excel.
                        If FilePath = Nothing Then
                            strResult = "Cancel"
                        Else
                            objWorkBook.SaveAs(FilePath)
                            strResult = "OK"
                        End If
                    End If

                Catch ex As Exception
                    ' A save failure leaves strResult at "NG". In quiet mode nothing is shown, and
                    ' the close and quit below still run.
                    If Not flgSaveAsSilent Then
                        MessageBox.Show("Excelの保存処理でエラーが発生しました。" & vbCrLf &
                                    "（表示中のExcelを操作できる場合、ファイルメニューから「名前を付けて保存」を実行してください。）" & vbCrLf & ex.Message,
                                    "データ出力",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End Try

                'データへフォーカスを戻す
                If flgSaveAsSilent Then
                    ' Quiet mode closes the book without saving again and quits Excel, so no
                    ' window stays behind. The interactive mode instead leaves the first sheet
                    ' selected for the user.
                    objWorkBook.Close(False)
                    objExcel.Quit()

                Else
                    objSheet = objWorkBook.Sheets(1)
                    objSheet.activate
                    objSheet.Cells(1, 1).Select()
                End If

            End If

        Catch ex As Exception
            If Not flgSaveAsSilent Then
                MessageBox.Show("Excelへのデータ転送でエラーが発生しました。" & vbCrLf & ex.Message, "データ出力", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            strResult = "ERR"
            Exit Try
        Finally
            ' flgBookSave is always True in this method, so a run that does not fail always
            ' releases its references. The failure path quits Excel as well.
            If strResult = "ERR" Then
                If Not IsNothing(objWorkBook) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objWorkBook) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBook)
                    objWorkBook = Nothing
                End If
                If Not IsNothing(objWorkBooks) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objWorkBooks) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBooks)
                    objWorkBooks = Nothing
                End If
                If Not IsNothing(objSheet) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objSheet) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objSheet)
                    objSheet = Nothing
                End If
                If Not IsNothing(objExcel) Then
                    objExcel.Quit()
                    If System.Runtime.InteropServices.Marshal.IsComObject(objExcel) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
                    objExcel = Nothing
                End If
                GC.Collect()
            Else
                If flgBookSave = True Then
                    If Not IsNothing(objWorkBook) Then
                        If System.Runtime.InteropServices.Marshal.IsComObject(objWorkBook) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBook)
                        objWorkBook = Nothing
                    End If
                    If Not IsNothing(objWorkBooks) Then
                        If System.Runtime.InteropServices.Marshal.IsComObject(objWorkBooks) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBooks)
                        objWorkBooks = Nothing
                    End If
                    If Not IsNothing(objSheet) Then
                        If System.Runtime.InteropServices.Marshal.IsComObject(objSheet) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objSheet)
                        objSheet = Nothing
                    End If
                    If Not IsNothing(objExcel) Then
                        If System.Runtime.InteropServices.Marshal.IsComObject(objExcel) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
                        objExcel = Nothing
                    End If
                End If
                If flgSaveAsSilent Then

                    If Not IsNothing(objExcel) Then
                        objExcel.Quit()
                        If System.Runtime.InteropServices.Marshal.IsComObject(objExcel) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
                        objExcel = Nothing
                    End If
                End If

            End If
        End Try

        Cursor.Current = Cursors.Default

        Return strResult

    End Function

    ''' <summary>
    ''' Writes the grid as CSV in Shift_JIS, with an optional header line. Silent procs write
    ''' straight to the folder; others ask through a SaveFileDialog. Returns "NG" for an empty grid,
    ''' "OK", "Cancel", or "ERR" on an exception, with messages suppressed for procs ending in
    ''' "Silent".
    ''' </summary>
    Public Function CSV_Output(proc As String, dataGridView As DataGridView, fileName As String, Optional dirName As String = "", Optional optMode As String = "") As String

        Dim strResult As String = "NG"

        If dataGridView.Rows.Count = 0 Then
            If Not proc.EndsWith("Silent") Then
                MessageBox.Show("出力データがありません。終了します。", "データ出力", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return strResult
        End If

        Cursor.Current = Cursors.WaitCursor

        Try

            Select Case proc
                Case "人事", "人事Silent"
            End Select

            Dim pathName As String

            '出力先パスを決定
            pathName = dirName.Trim

            ' A blank dirName falls back to the same default folder rule as the Excel output.
            If pathName = "" Then

                pathName = ClassCommon.GetDefault("XslOutPath") 'DefPathの指定　相対パス

                If pathName.ToLower = "#desktop" Then
                    pathName = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                Else
                    pathName = ClassCommon.GetDefault("資料先Path") & pathName
                End If

            End If

            If fileName.Trim = "" Then
                ' The default name carries a timestamp down to the minute, so two exports in the
                ' same minute get the same name.
                fileName = "Output" & Now.ToString("yyyyMMdd_HHmm") & ".csv"
            End If

            Dim stb As New StringBuilder()
            ' A field holding a comma, a double quote or a line break is quoted, its quotes doubled.
            Dim csvField As Func(Of String, String) = Function(s) If(s.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0, """" & s.Replace("""", """""") & """", s)

            ' --- ヘッダー行を書き込み ---
            If Not optMode.Contains("NoHeader") Then
                Dim headers As String() = dataGridView.Columns.
                                                    Cast(Of DataGridViewColumn).
                                                    Select(Function(column) csvField(column.HeaderText)).
                                                    ToArray()
                stb.AppendLine(String.Join(",", headers))
            End If

            ' --- データ行を書き込み ---
            For Each row As DataGridViewRow In dataGridView.Rows
                ' Nothing and DBNull are both written as empty fields. A visible new-row
                ' placeholder in the grid is written as a line of empty fields.
                Dim cells As String() = row.Cells.
                                      Cast(Of DataGridViewCell).
                                      Select(Function(cell) csvField(If(IsDBNull(cell.Value), "", CStr(cell.Value)))).
                                      ToArray()
                stb.AppendLine(String.Join(",", cells))
            Next

            If proc.EndsWith("Silent") Then
                ' The folder gets a trailing backslash before the name is appended. WriteAllText
                ' replaces any existing file of that name.
                If Not pathName.EndsWith("\") Then
                    pathName = pathName & "\"
                End If
                System.IO.File.WriteAllText(pathName & fileName, stb.ToString(), Encoding.GetEncoding("Shift_JIS"))
                strResult = "OK"

            Else

                ' GetFullPath turns a relative default folder into an absolute one for the
                ' dialog's starting directory.
                Dim workFile As New SaveFileDialog With {
                    .Filter = "CSV (*.csv)|*.csv",
                    .FileName = fileName,
                    .InitialDirectory = System.IO.Path.GetFullPath(pathName)
                }

                If workFile.ShowDialog() = DialogResult.OK Then
                    System.IO.File.WriteAllText(workFile.FileName, stb.ToString(), Encoding.GetEncoding("Shift_JIS"))

                    strResult = "OK"
                Else
                    strResult = "Cancel"
                End If

            End If

        Catch ex As Exception
            If Not proc.EndsWith("Silent") Then
                MessageBox.Show("CSVへのデータ出力でエラーが発生しました。" & vbCrLf & ex.Message, "データ出力", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            strResult = "ERR"
        End Try

        Cursor.Current = Cursors.Default

        Return strResult

    End Function

    ''' <summary>
    ''' Runs only when R_HyperLinkWords contains "TEL" in any letter case. It scans every used
    ''' column of every row below the header. In a column whose heading text appears inside
    ''' R_HyperLinkCols, each cell starting with "TEL:" in any case gets a link; for example,
    ''' "Tel:123" links to "tel:123" and the cell text stays as it was. Errors stop the scan
    ''' silently, keeping any links already added.
    ''' </summary>
    Private Sub CreateHyperLink(titleRow As Integer)

        If R_HyperLinkWords.ToUpper.Contains("TEL") Then

            Try

                Dim rowStart As Integer = titleRow + 1

                Dim maxRow As Integer = objSheet.UsedRange.Rows.Count

                For row As Integer = rowStart To maxRow

                    Dim maxCol As Integer = objSheet.UsedRange.Columns.Count

                    For col As Integer = 1 To maxCol

                        If objSheet.Cells(titleRow, col).Value IsNot Nothing Then
                            ' This is a substring test, so a heading "TEL" also matches a list
                            ' such as "携帯TEL". Columns with an empty heading are skipped.
                            If R_HyperLinkCols.Contains(objSheet.Cells(titleRow, col).Value.ToString) Then
                                If objSheet.Cells(row, col).Value IsNot Nothing Then
                                    Dim celString As String = objSheet.Cells(row, col).Value.ToString
                                    If celString.ToUpper.StartsWith("TEL:") Then
                                        Dim addressStr As String = objSheet.Cells(row, col).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                                        Dim outString As String = "tel:" & celString.Substring(4)
                                        Call objSheet.Hyperlinks.Add(Anchor:=objSheet.Range(addressStr), Address:=outString)
                                    End If
                                End If
                            End If
                        End If

                    Next

                Next

            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Returns True for a Nothing book. Otherwise it returns False as soon as any sheet name equals
    ''' targetName exactly. The loop bound is read from the objWorkBook field, so book must be that
    ''' same workbook.
    ''' </summary>
    Private Function IsUniqueSheetName(ByRef book As Object, ByVal targetName As String) As Boolean
        If book Is Nothing Then
            Return True
        End If

        Dim idx As Integer
        For idx = 1 To objWorkBook.Sheets.Count
            If book.Sheets(idx).Name = targetName Then
                Return False
            End If
        Next

        Return True
    End Function


    ''' <summary>
    ''' The number is always added to the original name, never to an earlier attempt. For example,
    ''' if "Data" and "Data(1)" exist, the result is "Data(2)".
    ''' </summary>
    Private Function CreateUniqueSheetName(ByRef book As Object, ByVal targetName As String) As String
        Dim curName As String = targetName
        Dim suffix As Integer = 1

        While (IsUniqueSheetName(book, curName) = False)
            curName = targetName & "(" & suffix & ")"
            suffix = suffix + 1
        End While
        Return curName
    End Function

    ''' <summary>
    ''' Reads srcString as alternating key and value fields and compares keys ignoring case. For
    ''' example, "a|1|b|2" with key "B" gives "2". Only even positions are tested as keys, a
    ''' trailing unpaired field is ignored, a miss gives "", and only the first character of
    ''' delimiter splits.
    ''' </summary>
    Private Function GetSplitData(targetKey As String, srcString As String, Optional delimiter As String = "|") As String

        Dim strReturn As String = ""

        Dim workArray As String() = srcString.Split(CChar(delimiter))

        Dim cnt As Integer = workArray.Length \ 2

        If cnt > 0 Then

            For i As Integer = 0 To cnt - 1
                If workArray(i * 2).ToLower = targetKey.ToLower Then
                    strReturn = workArray(i * 2 + 1)
                    Exit For
                End If
            Next

        End If

        Return strReturn

    End Function

    ''' <summary>
    ''' Returns the field at a zero-based position. For example, "2|3" at index 1 gives "3", and an
    ''' index past the end gives "". Any exception, such as a negative index, is swallowed and also
    ''' gives "". Calls with Integer literals resolve to this overload.
    ''' </summary>
    Private Function GetSplitData(targetIndex As Integer, srcString As String, Optional delimiter As String = "|") As String

        Dim strReturn As String = ""

        Try
            Dim workArray As String() = srcString.Split(CChar(delimiter))

            Dim cnt As Integer = workArray.Length

            If targetIndex < cnt Then
                strReturn = workArray(targetIndex)
            End If
        Catch ex As Exception
        End Try

        Return strReturn

    End Function

End Class
