' Copies a set of DataGridViews into the current Excel sheet as two vertical columns under a dated
' title, then tidies and names the sheet. Column A gets the first column of grid 0, and column B
' gets the first column of grids 1 to JustDispCnt-1 stacked one after another. Each block is
' written in a single range assignment, every other data row takes the grid cell's back colour,
' and a progress window advances one step per grid. Afterwards surplus rows and columns are
' deleted, fonts and row heights are set, and the title row and print titles are filled in.
' Finally the hard-copy sheet is removed.
Option Explicit On
Imports Microsoft.VisualBasic.FileIO.FileSystem      'ファイルの入出力に使用

Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class ClassExcel

    Public Sub Excel_PersonWork1DRVERTICAL(ByVal JustDispCnt As Integer, ByVal FontName As String, ByVal FontSize As Integer,
                                           ByVal DataGridViewT() As DataGridView,
                                           ByVal Label_Hizuke As Label, ByVal Lbl_Rescue As Label, ByVal Lbl_Holiday As Label, ByVal ToNityoku As String,
                                           ByVal SheetsNo As Integer, ByVal ReportType As String, ByVal SleepTime As Integer)

        ' Row 1 holds the title, row 2 the headers, and data starts at row 3 in columns 1 and 2.
        Dim OutputActCol = 1
        Dim OutputActRow = 2
        Dim OutRowInt As Integer

        Dim Atai As String
        Dim RowCnt = 1

        Dim rtf As String = ""
        Dim HColCnt = 1

        '見出し行数
        HColCnt = 1

        Dim FilesCnt As Long
        Dim SheetCnt As Long
        Dim CF(,) As Color
        Dim StartRow As Integer
        'プログレスバー表示
        Dim progress As New Progress
        Dim WorkDispCnt As Integer = 0
        Dim WorkAllDispCnt = DataGridViewT(0).Rows.Count + DataGridViewT(1).Rows.Count + DataGridViewT(2).Rows.Count + DataGridViewT(3).Rows.Count
        progress.Proc_cnt1 = 0
        ' The maximum is JustDispCnt because one step is counted for grid 0 and one for each of
        ' grids 1 to JustDispCnt-1.
        progress.Proc_cnt2 = JustDispCnt
        progress.Proc_Max = JustDispCnt
        progress.TopMost = True
        progress.Show()

        Dim Ret As Integer
        Dim CellAddress As String

        RowCnt = 1

        Dim MaxGrid As Integer
        rtf = ""
        ' Hidden labels are blanked so they add nothing to the title in B1; this changes the
        ' caller's labels too.
        If Lbl_Rescue.Visible = False Then Lbl_Rescue.Text = ""
        If Lbl_Holiday.Visible = False Then Lbl_Holiday.Text = ""
        For k As Integer = 0 To 1
            If k = 0 Then

                CellAddress = objSheet.Cells(OutputActRow, OutputActCol).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                With objSheet.Range(CellAddress)
                    ' The width is derived from pixels plus padding from the sheet's current font
                    ' size, read before FontSize is applied below. For example, 200 px at size 11
                    ' gives 23.6 + 22 = 45.6.
                    .columnwidth = DataGridViewT(0).Columns(0).Width * 0.118 + objSheet.Cells.Font.Size * 2
                    .Interior.Color = DataGridViewT(0).ColumnHeadersDefaultCellStyle.BackColor
                    .Value = DataGridViewT(0).Columns(0).HeaderText
                End With

                '上記のヘッダー設定方法だと偶数フィールドだけに色がついてしまうので最初のフィールドの色を無理やり設定
                ReDim CF(0 To 0, 0 To DataGridViewT(0).Rows.Count)
                Dim rtftmp(,) As String
                ' Only column 0 of each row is filled, so only the first array column lands in the
                ' one-column target range.
                ReDim rtftmp(0 To DataGridViewT(0).Rows.Count - 1, 0 To DataGridViewT(0).Columns.Count)
                For i = 0 To DataGridViewT(0).Rows.Count - 1
                    Dim ColNo As Integer = 0
                    For j = 0 To HColCnt - 1
                        Atai = ""
                        If DataGridViewT(0).Rows(i).Cells(j).Value IsNot Nothing Then
                            Atai = DataGridViewT(0).Rows(i).Cells(j).Value.ToString
                        End If
                        rtftmp(i, ColNo) = Atai
                        ColNo += 1
                        CF(0, i) = DataGridViewT(0).Rows(i).Cells(j).Style.BackColor
                    Next
                Next

                CellAddress = objSheet.Cells(OutputActRow + DataGridViewT(0).Rows.Count, OutputActCol).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                ' With 5 rows the range is "A3: A7", one row per grid row, starting below the
                ' header.
                rtf = ConToLet(OutputActCol) & OutputActRow + 1 & ": " & CellAddress
                objSheet.Range(rtf) = rtftmp

                '奇数行の色を設定
                For i = 0 To DataGridViewT(0).Rows.Count - 1
                    ' Even i maps to sheet rows 3, 5, 7 and so on; the other rows keep the sheet's
                    ' existing fill.
                    If (i Mod 2) = 0 Then
                        objSheet.Cells(OutputActRow + 1 + i, OutputActCol).Interior.Color = CF(0, i)
                    End If
                Next

                '処理済件数をカウントアップ
                WorkDispCnt += 1
                Call System.Threading.Thread.Sleep(SleepTime)
                progress.Lbl_Progress2.Text = WorkDispCnt
                progress.Lbl_Progress3.Text = "／"
                If progress.ProgressBar1.Value < WorkDispCnt Then
                    ' Stepping the value one past and back makes the bar show the new value at
                    ' once rather than animating toward it.
                    If WorkDispCnt < progress.ProgressBar1.Maximum Then
                        progress.ProgressBar1.Value = WorkDispCnt + 1
                        progress.ProgressBar1.Value = WorkDispCnt
                    Else
                        ' Value may not exceed Maximum, so Maximum is raised by one around the
                        ' step and then restored.
                        progress.ProgressBar1.Maximum += 1
                        progress.ProgressBar1.Value = WorkDispCnt + 1
                        progress.ProgressBar1.Value = WorkDispCnt
                        progress.ProgressBar1.Maximum -= 1
                    End If
                Else
                    progress.ProgressBar1.Value = WorkDispCnt
                End If
                progress.ProgressBar1.Value = WorkDispCnt
                progress.Lbl_Progress2.Update()

            Else

                CellAddress = objSheet.Cells(OutputActRow, OutputActCol + 1).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                With objSheet.Range(CellAddress)
                    .columnwidth = DataGridViewT(1).Columns(0).Width * 0.118 + objSheet.Cells.Font.Size * 2

                    .Interior.Color = DataGridViewT(1).ColumnHeadersDefaultCellStyle.BackColor
                    .Value = DataGridViewT(1).Columns(0).HeaderText
                End With

                StartRow = OutputActRow
                ' Row 1 of CF holds colours for every stacked row in column B, indexed from 0 at
                ' sheet row 3.
                ReDim CF(0 To 1, 0 To WorkAllDispCnt - DataGridViewT(0).Rows.Count)

                Dim rtftmp(,) As String
                ' Each grid is appended below the previous one in column B, with StartRow tracking
                ' the last row written.
                For j = 1 To JustDispCnt - 1
                    '項目
                    ReDim rtftmp(0 To DataGridViewT(j).Rows.Count - 1, 0 To DataGridViewT(j).Columns.Count)
                    For i = 0 To DataGridViewT(j).Rows.Count - 1
                        Dim ColNo As Integer = 0
                        For k2 = 0 To HColCnt - 1
                            Atai = ""
                            If DataGridViewT(j).Rows(i).Cells(k2).Value IsNot Nothing Then
                                Atai = DataGridViewT(j).Rows(i).Cells(k2).Value.ToString
                            End If
                            rtftmp(i, ColNo) = Atai
                            ColNo += 1
                            ' The index StartRow - OutputActRow + i runs on across grids. For
                            ' example, with grid 1 at 3 rows, the first row of grid 2 uses index
                            ' 3.
                            CF(1, StartRow - OutputActRow + i) = DataGridViewT(j).Rows(i).Cells(k2).Style.BackColor
                        Next
                    Next
                    CellAddress = objSheet.Cells(StartRow + DataGridViewT(j).Rows.Count, OutputActCol + 1).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                    rtf = ConToLet(OutputActCol + 1) & StartRow + 1 & ": " & CellAddress
                    objSheet.Range(rtf) = rtftmp

                    '奇数行の色を設定
                    For i = 0 To DataGridViewT(j).Rows.Count - 1
                        If (i Mod 2) = 0 Then
                            objSheet.Cells(StartRow + 1 + i, OutputActCol + 1).Interior.Color = CF(1, StartRow - OutputActRow + i)
                        End If
                    Next
                    ' Continuing that example, StartRow goes from 2 to 5, so grid 2 is written
                    ' from B6.
                    StartRow = StartRow + DataGridViewT(j).Rows.Count

                    '処理済件数をカウントアップ
                    WorkDispCnt += 1
                    Call System.Threading.Thread.Sleep(SleepTime)
                    progress.Lbl_Progress2.Text = WorkDispCnt
                    progress.Lbl_Progress3.Text = "／"
                    If progress.ProgressBar1.Value < WorkDispCnt Then
                        If WorkDispCnt < progress.ProgressBar1.Maximum Then
                            progress.ProgressBar1.Value = WorkDispCnt + 1
                            progress.ProgressBar1.Value = WorkDispCnt
                        Else
                            progress.ProgressBar1.Maximum += 1
                            progress.ProgressBar1.Value = WorkDispCnt + 1
                            progress.ProgressBar1.Value = WorkDispCnt
                            progress.ProgressBar1.Maximum -= 1
                        End If
                    Else
                        progress.ProgressBar1.Value = WorkDispCnt
                    End If
                    progress.ProgressBar1.Value = WorkDispCnt
                    progress.Lbl_Progress2.Update()
                Next
            End If
        Next


        ' FilesCnt becomes the longer of the two columns plus 3, the first row after the data.
        FilesCnt = 0
        For k = 1 To JustDispCnt - 1
            FilesCnt += DataGridViewT(k).RowCount
        Next


        If DataGridViewT(0).RowCount > FilesCnt Then
            FilesCnt = DataGridViewT(0).RowCount
        End If
        ' For example, 5 rows in A and 6 stacked in B give 9, so sheet rows 9 up to the used-range
        ' row count are deleted.
        FilesCnt = FilesCnt + (OutputActRow + 1)
        SheetCnt = objSheet.UsedRange.Rows.Count
        If SheetCnt >= FilesCnt Then
            Call objSheet.Range(CStr(FilesCnt) & ":" & CStr(SheetCnt)).Delete()
        End If

        ' With one heading column this is 3, so everything from column C to the used width is
        ' removed, leaving A and B.
        FilesCnt = HColCnt * 2 + 1
        SheetCnt = objSheet.UsedRange.Columns.Count
        If SheetCnt >= FilesCnt Then
            Call objSheet.Range(objSheet.Cells(1, FilesCnt), objSheet.Cells(1, SheetCnt)).EntireColumn.Delete()
        End If


        'フォント指定
        objSheet.Cells.Font.Name = FontName
        'フォントサイズ指定
        objSheet.Cells.Font.Size = FontSize

        '奇数行の色を設定
        For i = OutputActRow + 1 To objSheet.UsedRange.Rows.Count
            ' Only even sheet rows are checked, and a row is resized only when column A or B holds
            ' text.
            If (i Mod 2 = 0) Then
                If objSheet.Cells(i, OutputActCol).Value = "" Then
                    If objSheet.Cells(i, OutputActCol + 1).Value = "" Then

                    Else
                        Call objSheet.Rows(i).EntireRow.AutoFit()
                        ' AutoFit alone leaves no margin, so one font size in points is added to
                        ' the height.
                        objSheet.Rows(i).RowHeight = objSheet.Rows(i).RowHeight + (objSheet.Cells.Font.Size * 1)
                    End If
                Else
                    Call objSheet.Rows(i).EntireRow.AutoFit()
                    objSheet.Rows(i).RowHeight = objSheet.Rows(i).RowHeight + (objSheet.Cells.Font.Size * 1)
                End If
            End If
        Next i

        '年月選択項目
        objSheet.Cells(RowCnt, 1).Value = "日当直日誌 (" & ToNityoku & "）"

        With objSheet.Range(objSheet.Cells(RowCnt, 2), objSheet.Cells(RowCnt, 2))
            ' A white label background would be invisible on the sheet, so the label's fore colour
            ' is used instead.
            If Label_Hizuke.BackColor = Color.White Then
                .Font.Color = Label_Hizuke.ForeColor
            Else
                .Font.Color = Label_Hizuke.BackColor
            End If
            .Value = Lbl_Holiday.Text & "　" & Label_Hizuke.Text & "　" & Lbl_Rescue.Text
        End With

        objSheet.Cells(RowCnt, 1).Font.Size = 18
        objSheet.Cells(RowCnt, 2).Font.Size = 20
        rtf = Label_Hizuke.Text & "　日当直日誌 (" & ToNityoku & "）"
        ' The sheet name is built from the date label and ToNityoku, passed through
        ' ClassCommon.MakeValidFileName with "_".
        objWorkBook.Sheets(SheetsNo).Name = ClassCommon.MakeValidFileName(rtf, "_")

        With objSheet.PageSetup
            ' Rows 1 to OutputActRow (the title and headers) repeat at the top of every printed
            ' page.
            .PrintTitleRows = "$1:$" & OutputActRow
            .PrintTitleColumns = ""
        End With

        progress.Close()
        progress.Dispose()

        '最後にハードコピー用を削除
        objExcel.DisplayAlerts = False
        Call objWorkBook.Sheets("日当直日誌ハードコピー").Delete()
    End Sub

End Class
