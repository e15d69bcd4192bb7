' Writes the rows of a duty-roster grid into the current Excel sheet and formats it for printing,
' while a progress window tracks the header pass. Titles go in rows 1 and 2, the grid headers in
' row 3, and all cell values are written in one range assignment starting at row 4. Row 3 is then
' copied into a new row 4, which pushes the data down to row 5 so that each header can span two
' rows. Headers that contain a line break become two-column shift groups labelled from rShiftName;
' the others are merged vertically. Colours, the date format, trimming of spare rows and columns,
' fonts and fit-to-page settings follow in that order, and the later steps assume the data starts
' at row 5.
Option Explicit On

Partial Public Class ClassExcel

    ''' <summary>
    ''' Excel連携処理(日当直表)
    ''' </summary>
    ''' <param name="TargetDate"></param>
    ''' <param name="DataGridView"></param>
    ''' <param name="JustDispCnt"></param>
    ''' <param name="rShiftName"></param>
    ''' <param name="FontName"></param>
    ''' <param name="FontSize"></param>
    ''' <param name="SleepTime"></param>
    Private Sub Excel_PersonWork1M(ByVal TargetDate As String, ByVal DataGridView As System.Windows.Forms.DataGridView,
                              ByVal JustDispCnt As Integer, ByVal rShiftName() As String,
                              ByVal FontName As String, ByVal FontSize As Integer, ByVal SleepTime As Integer)

        ' Layout origin: column A and header row 3, with titles in rows 1–2. sDateCol stays at
        ' column 2 unless a header reading 日 is found.
        Dim sTopLeft_Col As Integer = 1
        Dim sTopLeft_lCol_Name As String = "A"
        Dim sTopLeft_Row As Integer = 3
        Dim sRange As String
        Dim sTopLeft_Row_Title As Integer = 1

        Dim sSheetName As String = ""
        Dim sDateCol As Integer = 2

        Dim sColumnCount As Integer = 1

        Dim lLine As Long
        Dim lLastLine As Long

        Dim rRowCellColor() As System.Drawing.Color    '行の文字色
        Dim rColumnCellColor() As System.Drawing.Color   '列の色
        Dim DefaultHeaderColor As System.Drawing.Color
        DefaultHeaderColor = DataGridView.ColumnHeadersDefaultCellStyle.BackColor

        sColumnCount = DataGridView.Columns.Count

        Dim sRowCount As Integer = 0
        Dim sCellMaxCount As Integer = DataGridView.Rows.Count * 10

        '進捗状況画面の生成
        Dim cForm As New Progress
        cForm.Proc_cnt1 = 0   '処理件数(初期化)
        ' The bar is sized to the column count because it only advances once per column, inside
        ' the header loop.
        cForm.Proc_cnt2 = sColumnCount   '処理件数(初期化)

        cForm.Proc_Max = sColumnCount       '最大件数を設定
        cForm.TopMost = True
        ' The window is shown before the row check, so both branches close and dispose it.
        cForm.Show()

        sTopLeft_Row_Title = 1 '題名の行
        sSheetName = ""

        If DataGridView.Rows.Count <> 0 Then
            '題名
            sSheetName = TargetDate & "　日当直表"
            objSheet.Cells(sTopLeft_Row_Title, 1).Value = "日当直表"
            objSheet.Cells(sTopLeft_Row_Title + 1, 1).Value = TargetDate
            objWorkBook.Sheets(1).Name = ClassCommon.MakeValidFileName(sSheetName, "_")

            '見出し
            ReDim rColumnCellColor(sColumnCount)      '列の色

            With DataGridView
                Dim colD As System.Windows.Forms.DataGridViewColumn

                For sCol As Integer = 0 To -1 + sColumnCount
                    colD = .Columns(sCol)
                    objSheet.Cells(sTopLeft_Row, sCol + sTopLeft_Col).Value = colD.HeaderText
                    sRange = objSheet.Cells(sTopLeft_Row, sCol + sTopLeft_Col).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                    ' DataGridView widths are in pixels, and the factor turns them into Excel
                    ' width units: a 100-pixel column becomes 11.8.
                    objSheet.Range(sRange).columnwidth = DataGridView.Columns(sCol).Width * 0.118

                    ' Comparing a Color to Nothing tests for Color.Empty, so columns without their
                    ' own header colour take the grid's default header colour.
                    If colD.HeaderCell.Style.BackColor = Nothing Then
                        rColumnCellColor(sCol) = DefaultHeaderColor
                    Else
                        rColumnCellColor(sCol) = colD.HeaderCell.Style.BackColor
                    End If
                Next
            End With

            ReDim rRowCellColor(DataGridView.Rows.Count)         '2008.02.26 エラーになるのを対応
            ' The array has one more column than the grid, matching the target range that ends at
            ' column Columns.Count+1. That extra column is never filled and is removed later by
            ' the spare-column delete.
            Dim sRowArr(DataGridView.Rows.Count - 1, DataGridView.Columns.Count) As String
            Dim sMember As String
            Dim lColumn As Integer

            For lRow As Integer = 0 To DataGridView.Rows.Count - 1
                lColumn = 0
                For sCol As Integer = 0 To sColumnCount - 1
                    sMember = ""
                    If DataGridView.Rows(lRow).Cells(sCol).Value IsNot Nothing Then
                        sMember = DataGridView.Rows(lRow).Cells(sCol).Value.ToString
                    End If

                    sRowArr(lRow, lColumn) = sMember
                    lColumn += 1
                    ' The member-name cell's fore colour is kept per row and later applied to
                    ' columns 1–4 of that row.
                    If sCol = 1 Then    'sCol = 1は"メンバー名"列に該当します。
                        rRowCellColor(lRow) = DataGridView.Rows(lRow).Cells(sCol).Style.ForeColor()
                    End If
                Next
            Next

            '使用するセルにデータを一括設定
            Dim sRangeText As String

            ' With 5 rows and 10 columns this is cell (8, 11), "K8", so the range text becomes
            ' "A4: K8", which is exactly the array's 5×11 shape.
            sRange = objSheet.Cells(DataGridView.Rows.Count + sTopLeft_Row, DataGridView.Columns.Count + 1).Address(RowAbsolute:=False, ColumnAbsolute:=False)
            sRangeText = sTopLeft_lCol_Name & CType(sTopLeft_Row + 1, String) & ": " & sRange

            objSheet.Range(sRangeText) = sRowArr

            '1ページに印刷するタイトルを設定する(ウィンドウ枠の固定相当)
            With objSheet.PageSetup
                ' With the header at row 3 this gives "$1:$4", which covers the titles and both
                ' header rows once the copy below is inserted.
                .PrintTitleRows = "$1:$" & CType(sTopLeft_Row + 1, String)
                .PrintTitleColumns = "$A:$E"
            End With

            '一行コピーして挿入する
            objRows = objSheet.Rows(CType(sTopLeft_Row, String) + ":" + CType(sTopLeft_Row, String))
            objRows.Copy()
            objSheet.Rows(CType(sTopLeft_Row + 1, String) + ":" + CType(sTopLeft_Row + 1, String)).Select()
            objExcel.Selection.Insert(下移動)
#Region "専用ヘッダ処理"
            Dim sFlag As Boolean = False
            Dim sMin As Integer = 0
            Dim sTmp As String = "" '値表示用
            For sCol As Integer = 1 To sColumnCount
                sTmp = objSheet.Cells(sTopLeft_Row, sCol).Value
                If Not sTmp Is Nothing Then
                    If sTmp.IndexOf(vbCrLf) > -1 Then
                        ' Stops once JustDispCnt*3 shift captions have been used. This keeps
                        ' rShiftName from being read past that count, but the remaining columns
                        ' are then neither merged nor counted in the progress bar.
                        If sMin >= JustDispCnt * 3 Then
                            Exit For
                        End If
                        ' Merges this column with the next one in row 3 and puts the next shift
                        ' name over the pair. Row 4 keeps the copied multi-line header text.
                        objSheet.Range(objSheet.Cells(sTopLeft_Row, sCol), objSheet.Cells(sTopLeft_Row, sCol + 1)).MergeCells = True
                        objSheet.Range(objSheet.Cells(sTopLeft_Row, sCol), objSheet.Cells(sTopLeft_Row, sCol + 1)).Value = rShiftName(sMin)

                        sMin += 1
                        objSheet.Cells(sTopLeft_Row + 1, sCol).WrapText = False

                        objSheet.Cells(sTopLeft_Row + 1, sCol + 1).WrapText = False
                        ' Marks the next column as the second half of the pair. Its row-3 cell now
                        ' reads empty after the merge, so it must not be merged vertically.
                        sFlag = True
                    Else
                        objSheet.Range(objSheet.Cells(sTopLeft_Row, sCol), objSheet.Cells(sTopLeft_Row + 1, sCol)).MergeCells = True
                        If sTmp = "曜日" Then
                            objSheet.Range(objSheet.Cells(sTopLeft_Row, sCol), objSheet.Cells(sTopLeft_Row + 1, sCol)).Orientation = 下向き中央
                        End If
                        If sTmp = "日" Then
                            sDateCol = sCol
                        End If
                    End If
                Else
                    ' An empty header that is not the second half of a shift pair is still merged
                    ' over both header rows.
                    If sFlag = False Then
                        objSheet.Range(objSheet.Cells(sTopLeft_Row, sCol), objSheet.Cells(sTopLeft_Row + 1, sCol)).MergeCells = True
                    Else
                        sFlag = False
                    End If

                End If
                sRowCount += 1

                System.Threading.Thread.Sleep(SleepTime) '動作を遅くする

                cForm.Lbl_Progress2.Text = CStr(sRowCount)

                ' Setting the value one past and then back makes the bar show the new position at
                ' once.
                If cForm.ProgressBar1.Value < sRowCount Then
                    If sRowCount < cForm.ProgressBar1.Maximum Then
                        cForm.ProgressBar1.Value = sRowCount + 1
                        cForm.ProgressBar1.Value = sRowCount
                    Else
                        ' At the maximum, Maximum is raised for a moment because Value may not
                        ' exceed it.
                        cForm.ProgressBar1.Maximum += 1
                        cForm.ProgressBar1.Value = sRowCount + 1
                        cForm.ProgressBar1.Value = sRowCount
                        cForm.ProgressBar1.Maximum -= 1
                    End If
                Else
                    cForm.ProgressBar1.Value = sRowCount
                End If
                cForm.ProgressBar1.Value = sRowCount
                cForm.Lbl_Progress2.Update()
            Next

#End Region

            ' Both header rows get a fixed height of 20.
            objSheet.Rows(CType(sTopLeft_Row, String) + ":" + CType(sTopLeft_Row + 1, String)).RowHeight = 20

            '列の色を設定
            For sCol As Integer = 0 To sColumnCount - 1
                'ヘッダーセル
                objSheet.Range(objSheet.Cells(sTopLeft_Row, sCol + 1), objSheet.Cells(sTopLeft_Row + 1, sCol + 1)).Interior.Color = rColumnCellColor(sCol)
            Next

            '行の色を設定
            For lRow As Integer = 0 To DataGridView.Rows.Count - 1
                '文字列の色
                With objSheet.Range(objSheet.Cells(lRow + sTopLeft_Row + 2, 1), objSheet.Cells(lRow + sTopLeft_Row + 2, 4))
                    ' Data rows start at header row + 2, which is row 5, because of the inserted
                    ' header copy.
                    .Font.Color = rRowCellColor(lRow)
                    .Font.TintAndShade = 0
                End With
            Next

            ' UsedRange starts at A1, where the title sits, so its row count equals the last used
            ' row number.
            With objSheet.Range(objSheet.Cells(sTopLeft_Row + 2, sDateCol), objSheet.Cells(objSheet.UsedRange.Rows.Count, sDateCol))
                .NumberFormatLocal = "G/標準"
                ' Writing the values back makes Excel re-read text such as "12" under the General
                ' format ("G/標準" in the Japanese locale).
                .Value = .Value
            End With

            cForm.Close()
            cForm.Dispose()

            '末尾の空白行を削除
            lLine = DataGridView.Rows.Count + sTopLeft_Row + 2
            lLastLine = objSheet.UsedRange.Rows.Count
            If lLastLine >= lLine Then objSheet.Range(lLine & ":" & lLastLine).Delete()

            '余分な空白列を削除
            lLine = sColumnCount + 1
            ' Removes the unused extra array column and anything else beyond the grid's columns.
            lLastLine = objSheet.UsedRange.Columns.Count
            If lLastLine >= lLine Then objSheet.Range(objSheet.Cells(1, lLine), objSheet.Cells(1, lLastLine)).EntireColumn.Delete()

            objSheet.Cells.Font.Name = FontName
            objSheet.Cells.Font.Size = FontSize

            objSheet.Cells(sTopLeft_Row_Title, 1).Font.Size = 18
            objSheet.Cells(sTopLeft_Row_Title + 1, 1).Font.Size = 18

            With objSheet.PageSetup
                ' FitToPagesTall and FitToPagesWide only take effect when Zoom is False.
                .Zoom = False
                .FitToPagesTall = 1             '次のページ数に合わせて印刷する:縦 PPで設定すること
                .FitToPagesWide = 2             '次のページ数に合わせて印刷する:横 PPで設定すること
            End With

        Else
            ' With an empty grid the sheet is left untouched and only the progress window is
            ' closed.
            cForm.Close()
            cForm.Dispose()
        End If
    End Sub

End Class
