' Copies the rows of a DataGridView into the worksheet in objSheet as a numbered list, under a
' title row and a header row, then trims, formats and titles the sheet. Headers and column widths
' are written first. Cell values are then gathered into a string array while a Progress form
' counts rows, and the array is written to the sheet in one assignment. Column h, the last grid
' column whose first-row value is numeric, decides which sheet columns are rewritten and where the
' search text is coloured red. objSheet, objWorkBook and objExcel must already be set before the
' call.
Option Explicit On
Imports System.Runtime.InteropServices

Imports CSDevClassLib

Partial Public Class ClassExcel

    '********************************************************************************
    '　機能：データグリッドビューを垂直型で縦に出力
    '　引数：DataGridView       - ︓ データグリッドビューオブジェクト
    '      ：JustDispCnt       - ︓ データ列数
    '      ：FontName          - ︓ フォント名
    '      ：FontSize          - ︓ フォントサイズ
    '　戻値：なし
    '　備考：
    '********************************************************************************
    Public Sub Excel_PersonWorkSRVERTICAL(ByVal TargetDate As String, ByVal DataGridView As DataGridView, ByVal JustDispCnt As Integer, ByVal FontName As String, ByVal FontSize As Integer, ByVal ToNityoku As String, ByVal SheetsNo As Integer, ByVal TxtSearch As String, ByVal SleepTime As Integer) ' ADD 2013/08/19 %%%         


        ' Row 2 holds the headers and column 1 the running number, so grid column i lands in sheet
        ' column i + 2.
        Dim colTitleCols As Integer = 1
        Dim colTitleRows As Integer = 2
        Dim wkAddress As String

        Dim strCellName As String
        Dim strData(,) As String     'Excelに転記するデータを配列化
        Dim w As Integer = 0
        Dim h As Integer = 0
        Dim strTemp As String
        Dim contentCol As Integer


        '2015/12/9
        Dim SetCol As String = "A"

        Dim v As Integer = 1

        '2016/02/18
        '検索のため追加
        Dim DataMAROW As Integer = 1 'マクロを記入する行番号
        Dim psnTitle As String = ""	'日誌のタイトル

        Dim Col As Integer = 1	'2015/06/18 Line Add 

        ' Only the first JustDispCnt grid columns are exported, so the grid needs at least that
        ' many columns.
        Col = JustDispCnt	'2015/06/18 Line Add 


        'ADD 2013/11/20 %%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%
        Dim frmProg As Progress
        Dim Maxcnt As Integer = 0
        Dim CurCnt As Integer = 0

        Maxcnt = DataGridView.Rows.Count

        frmProg = New Progress
        frmProg.Proc_cnt1 = 0
        frmProg.Proc_cnt2 = DataGridView.Rows.Count
        frmProg.Proc_Max = DataGridView.Rows.Count
        frmProg.TopMost = True
        frmProg.Show()
        'ADD END 2013/11/20 %%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%
        DataMAROW = 1
        psnTitle = ""


        'ここから内容を設定
        objSheet.Cells(colTitleRows, colTitleCols).Value = "№"

        ' The relative address is taken only so the width can be set on that single cell's column.
        wkAddress = objSheet.Cells(colTitleRows, colTitleCols).Address(RowAbsolute:=False, ColumnAbsolute:=False)

        objSheet.Range(wkAddress).columnwidth = 6.13

        '項目名を設定
        For intHead As Integer = 0 To Col - 1

            Dim hd As DataGridViewColumn = DataGridView.Columns(intHead)

            objSheet.Cells(colTitleRows, intHead + colTitleCols + v).Value = hd.HeaderText
            wkAddress = objSheet.Cells(colTitleRows, intHead + colTitleCols + v).Address(RowAbsolute:=False, ColumnAbsolute:=False)

            ' Example: a grid column 100 pixels wide gives 100 * 0.118 + 2 = 13.8 as the Excel
            ' column width.
            objSheet.Range(wkAddress).columnwidth = ((DataGridView.Columns(intHead).Width) * 0.118) + 2

        Next


        ' The array has one extra column for the running number; columns past JustDispCnt stay
        ' Nothing and are deleted from the sheet later.
        ReDim strData(DataGridView.Rows.Count - 1, DataGridView.Columns.Count)

        w = 0
        h = 0

        '内容を設定
        For intRow As Integer = 0 To DataGridView.Rows.Count - 1

            contentCol = 0

            For intCol As Integer = 0 To Col - 1
                'ADD START 2015/06/18 ***
                If intCol = 0 Then
                    w = w + 1
                    ' Numbering starts at 1 on the first row, and the Integer is stored as text
                    ' because the array is String.
                    strData(intRow, intCol) = w
                    contentCol += 1
                End If
                'ADD END 2015/06/18 ***
                strTemp = ""
                If Not DataGridView.Rows(intRow).Cells(intCol).Value Is Nothing Then
                    strTemp = DataGridView.Rows(intRow).Cells(intCol).Value.ToString
                End If

                ' Only the first row is tested, so h ends as the highest numeric column index
                ' there, or stays 0 if none is numeric.
                If intRow = 0 Then
                    If IsNumeric(DataGridView.Rows(intRow).Cells(intCol).Value) Then
                        h = intCol
                    End If
                End If
                ' contentCol runs one ahead of intCol, so each value moves one place right, past
                ' the number column.
                strData(intRow, contentCol) = strTemp

                contentCol += 1
            Next

            CurCnt = CurCnt + 1

            ' Pauses each row for SleepTime milliseconds; 0 gives no delay.
            Threading.Thread.Sleep(SleepTime)

            frmProg.Lbl_Progress2.Text = CStr(CurCnt)   '2014/02/19 SQL4 ADD ***
            frmProg.Lbl_Progress3.Text = "／"           '2014/02/19 SQL4 ADD ***

            '*********************************
            '2016/05/25
            'プログレスバー追加
            With frmProg
                ' The bar is stepped to CurCnt + 1 and back to CurCnt. When CurCnt has already
                ' reached Maximum, Maximum is raised by one for that step so the higher value
                ' stays in range, then lowered again.
                If .ProgressBar1.Value < CurCnt Then
                    If CurCnt < .ProgressBar1.Maximum Then
                        .ProgressBar1.Value = CurCnt + 1
                        .ProgressBar1.Value = CurCnt
                    Else
                        .ProgressBar1.Maximum += 1
                        .ProgressBar1.Value = CurCnt + 1
                        .ProgressBar1.Value = CurCnt
                        .ProgressBar1.Maximum -= 1
                    End If
                Else
                    .ProgressBar1.Value = CurCnt
                End If
                .ProgressBar1.Value = CurCnt
            End With
            'ADD END 2016/05/25 *****************

            frmProg.Lbl_Progress2.Update()  '2014/02/19 SQL4 ADD ***


        Next

        '　シートにデータを一度に転記 2015/12/9
        wkAddress = objSheet.Cells(DataGridView.Rows.Count + colTitleRows, DataGridView.Columns.Count + 1).Address(RowAbsolute:=False, ColumnAbsolute:=False)

        ' Example: 3 rows and 4 grid columns give the address E5, so A3:E5 matches the 3 by 5
        ' array exactly.
        strCellName = SetCol & CStr(colTitleRows + 1) & ": " & wkAddress

        ' Writing the whole array in one assignment avoids a separate Excel call for every cell.
        objSheet.Range(strCellName) = strData

        '***********************************************

        Dim CellRow As Long
        Dim CellCol As Long
        'ADD START 2013/04/18 %%% Line ･･･ 不要行削除***
        CellRow = DataGridView.Rows.Count + colTitleRows + 1
        CellCol = objSheet.UsedRange.Rows.count
        ' CellRow is the first row after the data; CellCol holds a row count here, and any used
        ' rows from CellRow down to it are deleted.
        If CellCol >= CellRow Then objSheet.Range((CellRow & ":" & CellCol)).Delete()

        'ADD END 2013/04/18 ****************************


        'First Col     2015/06/18
        CellRow = Col + 2
        CellCol = objSheet.UsedRange.Columns.count
        ' Columns from Col + 2 onward are deleted. With JustDispCnt 2, everything from column D on
        ' goes, leaving the number column plus two data columns.
        If CellCol >= CellRow Then objSheet.Range(objSheet.Cells(1, CellRow), objSheet.Cells(1, CellCol)).EntireColumn.Delete()

        objSheet.Cells.Font.Name = FontName
        objSheet.Cells.Font.Size = FontSize


        '>>>CHK ADD 2013/02/28 ----------------------------
        '***行の高さを調節
        For i As Object = (colTitleRows + 1) To objSheet.UsedRange.Rows.Count
            objSheet.Rows(i).EntireRow.AutoFit()
            ' AutoFit runs first, then extra height is added: font size 10 adds 25 points to each
            ' fitted row.
            objSheet.Rows(i).RowHeight = objSheet.Rows(i).RowHeight + (objSheet.Cells.Font.Size * 2.5)
        Next

        '**********************************
        '2015/06/18
        For j As Object = 1 To objSheet.UsedRange.Rows.Count
            ' Column 1 and column h + 2 (grid column h) are written back with their own values in
            ' every used row, the title rows included.
            objSheet.Cells(j, 1).Value = objSheet.Cells(j, 1).Value
            objSheet.Cells(j, h + 2).Value = objSheet.Cells(j, h + 2).Value
        Next

        If TxtSearch.Length > 0 Then
            '2016/02/18
            '検索文字を赤色にする

            Dim replaceColor As Color

            Dim c1 As Object
            '検索した場所のインデックスを取得
            Dim serchIndex As Integer
            Dim serchTxtAX As String

            Dim searchStartIndex As Integer

            '2016/02/18
            '置きかえられる色
            replaceColor = System.Drawing.Color.Red
            serchTxtAX = ""

            For c1 = colTitleRows + 1 To objSheet.UsedRange.Rows.Count

                ' Sheet column h + 3 holds grid column h + 1, the column just after the numeric
                ' one found in the first row.
                If objSheet.Cells(c1, h + 3).Value IsNot Nothing Then

                    serchTxtAX = objSheet.Cells(c1, h + 3).Value
                    serchIndex = serchTxtAX.IndexOf(TxtSearch)

                    ' Example: for "abcab" and "ab", characters 1 to 2 are coloured and the search
                    ' resumes at index 2. Index 3 is then found and characters 4 to 5 are
                    ' coloured. The next start, 5, reaches the length and ends the loop.
                    ' Characters is 1-based, hence serchIndex + 1.
                    Do While 0 <= serchIndex
                        'エフェクトを加える
                        objSheet.Cells(c1, h + 3).Characters(serchIndex + 1, _
                        TxtSearch.Length).Font.Color = replaceColor

                        searchStartIndex = serchIndex + TxtSearch.Length
                        If searchStartIndex >= serchTxtAX.Length Then Exit Do

                        serchIndex = serchTxtAX.IndexOf(TxtSearch, searchStartIndex)
                    Loop
                End If
            Next
        End If


        '>>>HOSEI 2014/12/28 ----------------------------------------

        'タイトル設定
        If TxtSearch.Length > 0 Then
            ' The title goes into row 1, which the data and headers leave free; the search term is
            ' added only when one was given.
            objSheet.Cells(DataMAROW, 1).Value = "日誌検索（" & TargetDate & "）　" & ToNityoku & "　【" & TxtSearch & "】検索"
        Else
            objSheet.Cells(DataMAROW, 1).Value = "日誌検索（" & TargetDate & "）　" & ToNityoku
        End If


        objSheet.Cells(DataMAROW, 1).Font.Size = 18

        ' The sheet name is built without the search term.
        psnTitle = "日誌検索（" & TargetDate & "）　" & ToNityoku

        objWorkBook.Sheets(SheetsNo).Name = ClassCommon.MakeValidFileName(psnTitle, "_")

        With objSheet.PageSetup

            ' Rows 1 and 2, the title and headers, repeat at the top of every printed page.
            .PrintTitleRows = "$1:$" & colTitleRows
            .PrintTitleColumns = ""

        End With

        '<<<HOSEI 2014/09/26 ---------------------------------------

        ''ADD 2013/11/20 %%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%
        frmProg.Close()
        frmProg.Dispose()

        ' With alerts off, deleting the sheet does not stop on Excel's confirmation prompt; the
        ' setting stays False after the method returns.
        objExcel.DisplayAlerts = False
        objWorkBook.Sheets("日誌検索ハードコピー").Delete()

        'ADD END 2013/11/20 %%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%

    End Sub

End Class
