' Exports three DataGridViews into one Excel worksheet as a titled duty table, with one stacked
' block per grid. It works through the class-level objects objExcel, objWorkBook, objSheet and
' objRows, which must already be open when Excel_PersonWork3D runs. Headers and cell text are
' written first, and each grid's data goes in as a single 2-D array. Each block's header row is
' then duplicated and merged into a two-row header that carries the caller's shift names, header
' colors and row heights, while a progress form counts the column passes. Finally, surplus rows
' and columns are deleted and the page is set to print on one sheet.
Partial Public Class ClassExcel

    Public Sub Excel_PersonWork3D(
        ByVal TargetDate As String, ByVal JustDispCnt As Integer,
        ByVal rShiftName() As String, ByVal FontName As String, ByVal FontSize As Integer,
        ByVal DataGridViewT() As DataGridView, ByVal rShiftName2() As String, ByVal rShiftName3() As String,
        ByVal DepGrid_Col As Integer, ByVal SleepTime As Integer)

        Dim StartRow As Integer = 1 'Excel吐出開始行
        Dim StartCol As String = "A"
        Dim LineRow As Integer = 2
        Dim AddrRow As String
        Dim HeaderRow As Integer = 1
        Dim Target As String = ""

        Dim row2HIndex As Integer = 2
        Dim kCol As Integer = 1

        Dim rng As String

        Dim proccnt As Long
        Dim BaseColor As Color

        '日勤ボタンの背景色を保持する　20220521
        BaseColor = DataGridViewT(0).ColumnHeadersDefaultCellStyle.BackColor

        ' Columns exported per grid are the leading DepGrid_Col columns plus three per displayed
        ' shift; e.g. DepGrid_Col 4 and JustDispCnt 2 give kCol 10.
        kCol = DepGrid_Col + JustDispCnt * 3

        Dim Snt As Integer
        Snt = 0

        proccnt = DataGridViewT(0).Rows.Count * 10

        Dim ProgressFm As New Progress
        ProgressFm.Proc_cnt1 = 0
        ' The progress total kCol * 3 matches the formatting loop below, which makes one pass per
        ' column for each of the three blocks.
        ProgressFm.Proc_cnt2 = kCol * 3
        ProgressFm.Proc_Max = kCol * 3
        ProgressFm.TopMost = True
        ProgressFm.Show()

        StartRow = 1 'Excelタイトル行
        Target = ""

        ' When the first grid is empty, the progress form is closed and nothing is written, not
        ' even the title.
        If DataGridViewT(0).Rows.Count = 0 Then ProgressFm.Close() : ProgressFm.Dispose() : Exit Sub

        Target = TargetDate & "　" & "日当直表"
        objSheet.Cells(StartRow, 1).Value = Target
        ' The sheet name is the title with characters invalid in names replaced by "_".
        objWorkBook.Sheets(1).Name = ClassCommon.MakeValidFileName(Target, "_")

        'フォントの指定
        objSheet.Cells().Font().Name = FontName
        objSheet.Cells().Font().Size = FontSize

        'タイトル行は文字を大きくする
        objSheet.Cells(StartRow, 1).Font.Size = 18

        ' Holds header back colors for all three grids in one flat array, with grid iWork's column
        ' iCol at iCol + kCol * iWork; e.g. with kCol 10, grid 1 column 2 is index 12.
        Dim bgc(kCol * 3) As Color

        '日勤取込データのヘッダーを表示----------------
        Dim iWork As Integer = 0

        ' Before any rows are inserted, the block header rows sit five rows apart at rows 2, 7 and
        ' 12, and each column width is the grid column width scaled by 0.118.
        Do
            For iCol As Integer = 0 To kCol - 1
                Dim col As DataGridViewColumn = DataGridViewT(iWork).Columns(iCol)

                objSheet.Cells(LineRow + iWork * 5, iCol + HeaderRow).Value = col.HeaderText
                'Addressは相対指定で返す
                AddrRow = objSheet.Cells(LineRow + iWork * 5, iCol + HeaderRow).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                'Address指定の場だ合隣の行と同じ高さになる
                objSheet.Range(AddrRow).columnwidth = col.Width * 0.118

                ' Comparing with Nothing tests for the empty default Color, meaning the header has
                ' no color of its own, so BaseColor is used instead.
                If col.HeaderCell.Style.BackColor = Nothing Then
                    bgc(iCol + kCol * iWork) = BaseColor
                Else
                    bgc(iCol + kCol * iWork) = col.HeaderCell.Style.BackColor
                End If
                '-------------------------------------------------------------------------------
            Next
            iWork += 1
        Loop While iWork <= 2


        Dim dg_bgc() As Color
        ReDim dg_bgc(DataGridViewT(0).Rows.Count)

        iWork = 0
        Do
            Dim stItem(,) As String

            ' Sized to every row and Columns.Count + 1 columns, but only the first kCol columns
            ' are filled; the remaining slots stay Nothing.
            ReDim stItem(DataGridViewT(iWork).Rows.Count - 1, DataGridViewT(iWork).Columns.Count)

            For i As Integer = 0 To DataGridViewT(iWork).Rows.Count - 1
                Dim ix As Integer = 0
                For j As Integer = 0 To kCol - 1
                    Dim stMoji As String = ""
                    ' Null cell values become "", so each filled slot holds trimmed text.
                    If DataGridViewT(iWork).Rows(i).Cells(j).Value Is Nothing Then
                    Else
                        stMoji = DataGridViewT(iWork).Rows(i).Cells(j).Value.ToString()
                    End If
                    stItem(i, ix) = Trim(stMoji)
                    ix = ix + 1
                    '既存病棟の文字色を取得
                    If j = 1 Then
                        ' Only grid 0's column 1 font color is kept, and it is later applied by
                        ' row index to the rows of all three blocks.
                        If iWork = 0 Then
                            dg_bgc(i) = DataGridViewT(iWork).Rows(i).Cells(j).Style.ForeColor
                        End If
                    End If
                Next
            Next

            ' The whole grid is written with one Range assignment, from column A just below the
            ' header row to row (rows + header row) and column Columns.Count + 1; e.g. grid 0 with
            ' 3 rows and 8 columns fills A3:I5.
            AddrRow = objSheet.Cells(DataGridViewT(iWork).Rows.Count + LineRow + iWork * 5, DataGridViewT(iWork).Columns.Count + 1).Address(RowAbsolute:=False, ColumnAbsolute:=False)
            rng = StartCol & LineRow + iWork * 5 + 1 & ":" & AddrRow
            objSheet.Range(rng) = stItem
            iWork += 1
        Loop While iWork <= 2

        With objSheet.PageSetup
            .PrintTitleRows = "$1:$" & HeaderRow
            .PrintTitleColumns = ""
        End With

        Dim datCol As Integer
        Dim cVal As String = ""
        Dim valFlag As Boolean = False
        Dim HeaderMove As Integer = 0  '次にヘッダー名をセットする位置

        Dim SrcIndex As Integer = 0

        Dim rShift() As String = Nothing
        Dim iRow As Integer
        Dim WorkRow1 As Object
        Dim WorkRow2 As Object

        Do
            ' iRow counts the rows inserted so far, so each block's header row moves down one per
            ' earlier block: rows 2, 8 and 14.
            objRows = objSheet.Rows(LineRow + SrcIndex * 5 + iRow & ":" & LineRow + SrcIndex * 5 + iRow)    'コピー元行
            objRows.Copy()

            ' 空行を開ける
            objSheet.Rows(LineRow + SrcIndex * 5 + 1 + iRow & ":" & LineRow + SrcIndex * 5 + 1 + iRow).Select()
            ' Inserting the copied header directly below makes the header two rows tall and pushes
            ' the data and later blocks down by one.
            objExcel.Selection.Insert(下移動)

            Select Case SrcIndex
                Case 0
                    rShift = rShiftName
                Case 1
                    rShift = rShiftName2
                Case 2
                    rShift = rShiftName3
            End Select

            valFlag = False
            HeaderMove = 0
            For datCol = 1 To kCol

                cVal = objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol).Value
                If cVal Is Nothing = False Then
                    ' A header containing a line break marks a shift column: the top row is merged
                    ' with the next column and labelled with the next shift name until JustDispCnt
                    ' names are used, after which such pairs are merged and cleared.
                    If cVal.IndexOf(vbNewLine) > -1 Then

                        '表示件数制限
                        If HeaderMove < JustDispCnt Then
                            objSheet.Range(objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol), objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol + 1)).MergeCells = True
                            objSheet.Range(objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol), objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol + 1)).Value = rShift(HeaderMove)
                            HeaderMove = HeaderMove + 1

                            '英数字の列幅を調整する
                            objSheet.Cells(LineRow + SrcIndex * 5 + 1 + iRow, datCol).WrapText = False
                            objSheet.Cells(LineRow + SrcIndex * 5 + 1 + iRow, datCol + 1).WrapText = False
                        Else
                            If DepGrid_Col + JustDispCnt * 3 < datCol Then
                                Exit For
                            Else
                                objSheet.Range(objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol), objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol + 1)).MergeCells = True
                                objSheet.Range(objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol), objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol + 1)).Value = ""

                                objSheet.Range(objSheet.Cells(LineRow + SrcIndex * 5 + 1 + iRow, datCol), objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol + 1)).Value = ""
                                objSheet.Range(objSheet.Cells(LineRow + SrcIndex * 5 + 1 + iRow, datCol + 1), objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol + 1)).Value = ""

                            End If
                        End If
                        ' Once merged, the right-hand column reads back empty, and this flag stops
                        ' that column from being merged vertically on the next pass.
                        valFlag = True  '追加　食堂と着任者など異なる棟が混在する際への対応
                    Else
                        ' A header without a line break is merged down across both header rows;
                        ' "曜日" is rotated and the "日" column is remembered for the number-format
                        ' step.
                        objSheet.Range(objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol), objSheet.Cells(LineRow + SrcIndex * 5 + iRow + 1, datCol)).MergeCells = True
                        If cVal = "曜日" Then
                            objSheet.Range(objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol), objSheet.Cells(LineRow + SrcIndex * 5 + 1 + iRow, datCol)).Orientation = 下向き中央
                        End If
                        If cVal = "日" Then
                            row2HIndex = datCol
                        End If
                    End If
                Else
                    If valFlag = False Then
                        objSheet.Range(objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol), objSheet.Cells(LineRow + SrcIndex * 5 + 1 + iRow, datCol)).MergeCells = True
                    Else
                        valFlag = False
                    End If
                End If

                ' Snt counts column passes across all blocks, and each pass waits SleepTime
                ' milliseconds.
                Snt = Snt + 1
                System.Threading.Thread.Sleep(SleepTime)
                ProgressFm.Lbl_Progress2.Text = CStr(Snt)
                ProgressFm.Lbl_Progress3.Text = "／"
                If ProgressFm.ProgressBar1.Value < Snt Then
                    ' Setting the bar one above the target and then back makes it draw at once
                    ' instead of animating; at the maximum, the Maximum is raised by one for that
                    ' step.
                    If Snt < ProgressFm.ProgressBar1.Maximum Then
                        ProgressFm.ProgressBar1.Value = Snt + 1
                        ProgressFm.ProgressBar1.Value = Snt
                    Else
                        ProgressFm.ProgressBar1.Maximum += 1
                        ProgressFm.ProgressBar1.Value = Snt + 1
                        ProgressFm.ProgressBar1.Value = Snt
                        ProgressFm.ProgressBar1.Maximum -= 1
                    End If
                Else
                    ProgressFm.ProgressBar1.Value = Snt
                End If
                ProgressFm.ProgressBar1.Value = Snt
                ProgressFm.Lbl_Progress2.Update()

                '背景色
                objSheet.Range(objSheet.Cells(LineRow + SrcIndex * 5 + iRow, datCol), objSheet.Cells(LineRow + SrcIndex * 5 + 1 + iRow, datCol)).Interior.Color = bgc(datCol - 1 + kCol * SrcIndex)
            Next

            ' Both header rows of the block are set to height 20.
            objSheet.Range(objSheet.Cells(LineRow + SrcIndex * 5 + iRow, 1), objSheet.Cells(LineRow + SrcIndex * 5 + 1 + iRow, kCol)).RowHeight = 20

            For i As Integer = 0 To DataGridViewT(SrcIndex).Rows.Count - 1
                ' Data rows start two rows below the header row because the header is now two
                ' rows, and columns A to D take the font color of the matching grid-0 row.
                WorkRow1 = objSheet.Range(objSheet.Cells(i + LineRow + SrcIndex * 5 + 2 + iRow, 1), objSheet.Cells(i + LineRow + SrcIndex * 5 + 2 + iRow, 4))
                WorkRow1.Font.Color = dg_bgc(i)
                WorkRow1.Font.TintAndShade = 0  '薄く表示を回避
                WorkRow1 = Nothing
            Next

            ' The row five below the block's header row, e.g. row 7 for block 0, loses its borders
            ' and gets height 20.
            WorkRow2 = objSheet.Range(3 + LineRow + SrcIndex * 5 + 2 + iRow & ":" & 3 + LineRow + SrcIndex * 5 + 2 + iRow)

            '罫線なし
            WorkRow2.Borders.LineStyle = False
            WorkRow2.RowHeight = 20

            WorkRow2 = Nothing
            '-------------------------------------------------------------------------------------
            iRow += 1
            SrcIndex += 1
        Loop While SrcIndex <= 2

        '日の列の書式を標準にする
        Dim WK2scell As Object
        ' UsedRange.Rows.Count serves as the last row because the title keeps the used range
        ' starting at row 1; the range starts at row 4, the first data row of block 0, and
        ' row2HIndex stays 2 if no "日" header was found.
        WK2scell = objSheet.Range(objSheet.Cells(LineRow + 2, row2HIndex), objSheet.Cells(objSheet.UsedRange.Rows.Count, row2HIndex))
        WK2scell.NumberFormatLocal = "G/標準"
        ' Reassigning the values makes Excel re-read them under the General format, so text digits
        ' become numbers.
        WK2scell.Value = WK2scell.Value
        WK2scell = Nothing

        ProgressFm.Close()
        ProgressFm.Dispose()

        Dim SrcFinishRow As Long '20220407
        Dim SrcFinishCol As Long '20220407

        ' For example, grid 0 with 3 rows gives 3*3 + 6 + 4 = 19, so rows 19 through the last used
        ' row are deleted; SrcFinishCol holds a row number here.
        SrcFinishRow = DataGridViewT(0).Rows.Count * 3 + LineRow * 3 + 4
        SrcFinishCol = objSheet.UsedRange.Rows.Count

        If SrcFinishCol >= SrcFinishRow Then objSheet.Range(SrcFinishRow & ":" & SrcFinishCol).Delete()

        ' Every column to the right of column kCol is deleted.
        SrcFinishRow = kCol + 1
        SrcFinishCol = objSheet.UsedRange.Columns.Count

        '右端の余分な列を削除
        If SrcFinishCol >= SrcFinishRow Then objSheet.Range(objSheet.Cells(1, SrcFinishRow), objSheet.Cells(1, SrcFinishCol)).EntireColumn.Delete()

        'ページ設定。ズームは縮小しない場合false
        With objSheet.PageSetup
            ' Zoom must be False for the FitToPages settings to control print scaling.
            .Zoom = False
            .FitToPagesTall = 1  'シートの行数は常に１ページに
            .FitToPagesWide = 1  'シートの列数は常に１ページに
        End With

    End Sub

End Class
