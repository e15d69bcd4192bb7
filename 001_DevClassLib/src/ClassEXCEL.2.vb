' Fills an Excel template with the contents of a DataGridView and lets the user save the result.
' Excel_Print picks a template and an output name from the Proc mode and asks the user to confirm.
' It checks that the template is not locked, opens it through late-bound COM and writes a title
' and a header row. It then copies every grid cell into a string array that goes to the sheet in
' one assignment, and applies mode-specific number formats, an optional floor drawing with icons,
' print titles and trimming of leftover template rows and columns. The Excel objects live in
' class-level fields shared with Icon_Add and are released in the Finally block; on success Excel
' stays open and visible for the user, and on error it is quit.
Option Explicit On

Imports System.Runtime.InteropServices               'COMオブジェクト使用のため
Imports System.IO                                    'System.IO.FileInfo 使用のため
Imports System.Windows.Forms

Partial Public Class ClassExcel

#Region "　Excel書き込み　"

    ''' <summary>
    ''' Returns "OK" when the workbook was built and shown, otherwise "NG"; every early Exit
    ''' Function leaves the "NG" set on the first line. Proc selects the template and the
    ''' post-processing. Midasi_Gyo is the sheet row that receives the column headers, and data
    ''' starts on the row below it. A non-empty Path means a drawing image is placed on sheet 1 and
    ''' the list goes on sheet 2.
    ''' </summary>
    Public Function Excel_Print(Proc As String, XslDir As String, FontName As String, FontSize As Integer,
        FloorName As String, DepName As String, DataGridView As DataGridView, Midasi_Gyo As Integer,
        Optional MonitorSize As Integer = 1, Optional Path As String = "",
        Optional DeviceChange As String = "1", Optional DrawRate As Decimal = 0, Optional IconHeigh As Integer = 0, Optional IconWidth As Integer = 0,
        Optional TargetIcon() As ClassConfig.TYPE_Config = Nothing, Optional TargetIcon_cnt As Integer = 0, Optional DepartCode As String = "",
        Optional Order As String = "", Optional SleepTime As Integer = Nothing, Optional DspCount As Integer = 0, Optional SheetsNo As Integer = 1, Optional SheetsCnt As Integer = 1) As String
        Excel_Print = "NG"

        ' An empty grid stops before any dialog or Excel work, so the caller gets "NG" without a
        ' template being touched.
        If DataGridView.Rows.Count = 0 Then
            MsgBox("Excelに出力する項目がありません。" & vbCrLf & "［保守管理］詳細一覧項目登録画面で確認してください。",, "処理結果")
            Exit Function
        End If

        Dim cCom As New ClassCommon
        Dim Msg As String
        Dim OriginalFile_Name As String = ""
        ' Begin_Row is used as a column number (1 = column A) when the № and header cells are
        ' placed; Begin_Col is the column letter that starts the bulk data range.
        Dim Begin_Row As Integer = 1
        Dim Begin_Col As String = "A"
        Dim Begin_Col_Drawing As String = "A"

        Dim objCell As DataGridViewColumn
        Dim sAdr As String
        Dim bu As String                '代表式

        'Excelファイル名の設定
        Dim TitlMsg As String
        Dim OutputMsg As String
        ' drawrng is the drawing-sheet row where the picture is anchored; it is only assigned on
        ' the Meisai-with-Path route, which is the only route that reads it.
        Dim drawrng As Integer
        If Proc = "Meisai" Then        'OutputFile = 1:一覧 & 図面 を出力（最終行に日付印字、図面印字）
            TitlMsg = "「詳細出力」"
            If Path <> "" Then
                ' MonitorSize 9 picks the ワイド template and every other value picks the スクエア
                ' template; all three cases anchor the drawing at row 3.
                Select Case MonitorSize
                    Case 1          'ワイドモニタ
                        OriginalFile_Name = "一覧表スクエア.xlsx"
                        drawrng = 3
                    Case 9          'スクエア型モニタ
                        OriginalFile_Name = "一覧表ワイド.xlsx"
                        drawrng = 3
                    Case Else
                        OriginalFile_Name = "一覧表スクエア.xlsx"
                        drawrng = 3
                End Select
                ' The suffix depends on whether a drawing is attached; later, when DepartCode is
                ' given, Meisai prefixes it with the department code and name.
                OutputMsg = "(図面付一覧).xlsx"
            Else
                OriginalFile_Name = "一覧表図面なし.xlsx"
                OutputMsg = "(一覧).xlsx"
            End If
        ElseIf Proc = "AllMeisai" Then '全件取得
            TitlMsg = "「詳細出力」"
            OriginalFile_Name = "一覧表.xlsx"
            ' Order is appended as-is, so an empty Order yields "詳細一覧.xlsx".
            OutputMsg = "詳細一覧" & Order & ".xlsx"
        ElseIf Proc = "DataOutput" Then      '全件取得
            TitlMsg = "「データ出力」"
            OriginalFile_Name = "一覧表.xlsx"
            OutputMsg = "データ出力" & Order & ".xlsx"
        ElseIf Proc = "Cnt" Then  'OutputFile = 2:集計表出力（最終行に日付印字）
            TitlMsg = "「集計出力」"
            OriginalFile_Name = "集計表.xlsx"
            OutputMsg = "(集計).xlsx"
        ElseIf Proc = "CntTotal" Then  'OutputFile = 2:集計表出力（最終行に日付印字）
            TitlMsg = "「集計出力」"
            OriginalFile_Name = "集計表Total.xlsx"
            OutputMsg = "台数集計（部署別種別）.xlsx"
        ElseIf Proc = "Input" Then 'OutputFile = 3:入力表出力（最初の行に計算式の納められたシートを記録）
            TitlMsg = "「詳細出力」"
            OriginalFile_Name = "一覧表図面なし.xlsx"
            OutputMsg = "(入力).xlsx"
        ElseIf Proc = "FacilityAssetsMeisai" Then 'OutputFile = 1:一覧 & 図面 を出力（最終行に日付印字、図面印字）
            TitlMsg = "「資産管理詳細出力」"
            OriginalFile_Name = "資産管理一覧表.xlsx"
            ' SheetsNo is part of the name, e.g. SheetsNo 2 gives "資産管理詳細一覧2.xlsx", so each call
            ' in a multi-sheet series proposes a different file.
            OutputMsg = "資産管理詳細一覧" & SheetsNo & ".xlsx"
        ElseIf Proc = "FacilityAssetsCnt" Then  'OutputFile = 2:集計表出力（最終行に日付印字）
            TitlMsg = "「資産管理集計出力」"
            OriginalFile_Name = "資産管理集計表.xlsx"
            OutputMsg = "資産管理集計表" & Order & ".xlsx"
        Else
            ' Any other Proc value is rejected before the confirmation, returning "NG".
            MsgBox("該当する処理はありません。" & vbCrLf & "処理を中止します。",, "処理結果")
            Exit Function
        End If

        ' For FacilityAssetsMeisai the confirmation is asked only when SheetsNo is 1, so a caller
        ' looping over sheets is prompted once; declining any confirmation returns "NG".
        If Proc = "FacilityAssetsMeisai" Then
            If SheetsNo = 1 Then
                '処理の確認
                Msg = "この処理" & TitlMsg & "を行うと、" & vbCrLf _
                    & "Excelを起動して【" & OriginalFile_Name & "】にデータを出力します。" & vbCrLf & vbCrLf
                If MessageBox.Show(Msg, "処理確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) <> DialogResult.OK Then Exit Function
            End If
        Else
            '処理の確認
            Msg = "この処理" & TitlMsg & "を行うと、" & vbCrLf _
                & "Excelを起動して【" & OriginalFile_Name & "】にデータを出力します。" & vbCrLf & vbCrLf
            If MessageBox.Show(Msg, "処理確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) <> DialogResult.OK Then Exit Function
        End If

        ' The wait cursor stays until Cursors.Default is restored after the sheet is built, and
        ' again after the Try block.
        Cursor.Current = Cursors.WaitCursor

        '処理開始
        '初期設定
        Dim Result As String = "OK"     '処理結果
        Dim xslFile As String = ""
        Dim row_write As Integer = 1
        Dim column_write As String = ""
        Dim startcell As Integer = 1
        ' Templates are looked up in the folder made from the 資料先Path default followed by the
        ' default stored under the XslDir key.
        Dim ObjWorkPath As String = ClassCommon.GetDefault("資料先Path") & ClassCommon.GetDefault(XslDir)

        Dim FiI As New FileInfo(ObjWorkPath & "\" & OriginalFile_Name)
        Dim xslFile_path As String = System.IO.Path.Combine(FiI.DirectoryName, FiI.Name)
        ' A missing template stops the run with "NG" before Excel is started.
        If Not FiI.Exists Then
            MsgBox(OriginalFile_Name & "がありません。" & vbCrLf & "処理を中止します。",, "処理結果")
            Exit Function
        End If

        '一覧表を他のユーザーが使っている場合、退避名称のファイルを作成する
        Try
            ' Renaming the template to a .BK name and straight back acts as a lock probe: if
            ' another process holds the file open, the move throws and the run ends with "NG"; on
            ' success the file is back under its original name.
            FiI.MoveTo(ObjWorkPath & "\" & OriginalFile_Name & ".BK")
            FiI.MoveTo(ObjWorkPath & "\" & OriginalFile_Name)
            ' xslFile_path is already a rooted path, so Combine returns it unchanged.
            xslFile_path = System.IO.Path.Combine(FiI.DirectoryName, xslFile_path)                  '一覧表ファイル名の再設定
        Catch ex As Exception
            MessageBox.Show(FiI.Name & "は他のユーザーが使用中です。", "処理結果", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Function
        End Try

        ' objExcel, objWorkBooks, objWorkBook, objSheet and objDrawSheet are class-level fields
        ' rather than locals, so Icon_Add can reach the open workbook; the Finally block below
        ' releases them whatever happens inside this Try.
        Try
            'Excelの起動
            objExcel = CreateObject("Excel.Application") 'Excelを起動
            xslFile = IO.Path.GetFullPath(xslFile_path)
            ' Excel is kept hidden while the sheet is filled; DisplayAlerts False also lets the
            ' later SaveAs overwrite an existing file without Excel asking.
            objExcel.Visible = False
            objExcel.DisplayAlerts = False
            objWorkBooks = objExcel.Workbooks            'Excel.WorkBooksオブジェクト

            'Excelファイル orgファイルを開く
            objWorkBook = objWorkBooks.Open(xslFile)                    ' 一覧表を開く

            ' With a drawing, the list goes on sheet 2 and sheet 1 is left for the picture.
            ' FacilityAssetsMeisai clears sheets 1 to SheetsCnt but writes only to sheet 1, and
            ' every other mode clears and writes sheet 1. ClearContents removes old values but
            ' keeps the template's formatting.
            If Path <> "" Then
                objSheet = objWorkBook.Sheets(2)
                objWorkBook.Sheets(2).cells.ClearContents            'シートクリア
            ElseIf Proc = "FacilityAssetsMeisai" Then
                For i As Integer = 1 To SheetsCnt
                    objWorkBook.Sheets(i).cells.ClearContents            'シートクリア
                Next
                objSheet = objWorkBook.Sheets(1)
            Else
                objSheet = objWorkBook.Sheets(1)
                objWorkBook.Sheets(1).cells.ClearContents            'シートクリア
            End If
            ' The target sheet is activated because the later Select calls only work on the active
            ' sheet.
            objSheet.activate()

            'シートへの書き込み
            '上部タイトル項目の書き込み
            row_write = 1
            column_write = ""
            startcell = 1

            '該当部署名の書き込み
            If DataGridView.Rows.Count <> 0 Then

                'タイトルの設定
                If Trim(FloorName) <> "" Then
                    ' A non-empty FloorName gives a floor-department title for Meisai and Input,
                    ' the floor alone for Cnt, and an empty title for every other mode; the
                    ' remaining modes get their fixed titles only when FloorName is empty.
                    Select Case Proc
                        Case "Meisai", "Input"
                            column_write = Trim(FloorName) & "-" & Trim(DepName)
                        Case "Cnt"
                            column_write = Trim(FloorName)
                        Case Else
                            column_write = ""
                    End Select
                Else
                    Select Case Proc
                        Case "Meisai", "Cnt", "Input"
                            column_write = DepName
                        Case "CntTotal"
                            column_write = "台数集計（部署別種別）"
                        Case "AllMeisai"
                            column_write = "詳細一覧" & Order
                        Case "DataOutput"
                            column_write = "データ出力" & Order
                        Case "FacilityAssetsCnt"
                            column_write = "資産管理集計表＜" & Order & "＞"
                            objWorkBook.Sheets(1).Name = Order
                        Case Else
                            column_write = ""
                    End Select
                End If

                'タイトル印字
                objSheet.Cells(row_write, 1).value = column_write

                ' The title, passed through ClassCommon.MakeValidFileName with "_", becomes the
                ' sheet name; with a drawing, the sheet-1 name gets "図面" appended and the list
                ' sheet takes the plain name.
                Dim sSheetName As String = ClassCommon.MakeValidFileName(column_write, "_")

                'シート名設定
                If Path <> "" Then
                    '図面名
                    objWorkBook.Sheets(1).Name = sSheetName & "図面"

                    '一覧シート
                    objWorkBook.Sheets(2).Name = sSheetName
                ElseIf sSheetName <> "" Then
                    '一覧シート（タイトルが空ならテンプレートのシート名のまま）
                    objWorkBook.Sheets(1).Name = sSheetName
                End If

                '行の整形
                objSheet.Rows(Midasi_Gyo).HorizontalAlignment = 位置中央
                ' Only the header row is centred and wrapped; data rows keep the template's
                ' alignment.
                objSheet.Rows(Midasi_Gyo).VerticalAlignment = 位置中央

                '行の折り返し
                objSheet.Rows(Midasi_Gyo).Wraptext = True

                'フォント名
                objSheet.Cells.Font.Name = FontName                    '"ＭＳ 明朝"

                'フォントサイズ
                objSheet.Cells.Font.Size = FontSize

                'タイトル行のフォントサイズ
                If Midasi_Gyo <> row_write Then
                    ' The title in row 1 is enlarged to 18 points unless Midasi_Gyo is also 1, in
                    ' which case row 1 holds the headers and keeps FontSize.
                    objSheet.Cells(row_write, 1).Font.Size = 18
                End If

                '連番表記-連番項目名設定
                For y As Integer = 0 To DataGridView.Columns.Count - 1
                    ' A grid column headed 連番 means the grid already carries its own sequence
                    ' number, so startcell becomes 0 and no № column is added; otherwise startcell
                    ' 1 shifts every grid column one sheet column to the right.
                    If Trim(DataGridView.Columns(y).HeaderText) = "連番" Then
                        startcell = 0
                        Exit For
                    End If
                Next

                If startcell = 1 Then
                    objSheet.Cells(Midasi_Gyo, Begin_Row).Value = "№"
                    sAdr = objSheet.Cells(Midasi_Gyo, Begin_Row).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                    ' Column A is given a fixed width of 6.13 characters for the № numbers.
                    objSheet.Range(sAdr).columnwidth = 6.13                     '№の幅を設定
                End If

                'タイトル項目名出力
                For y As Integer = 0 To DataGridView.Columns.Count - 1
                    objCell = DataGridView.Columns(y)
                    ' Header y goes to sheet column y + 1 + startcell, e.g. grid column 0 lands in
                    ' column B (2) when there is a № column and in column A (1) when there is not.
                    objSheet.Cells(Midasi_Gyo, y + Begin_Row + startcell).value = objCell.HeaderText
                    sAdr = objSheet.Cells(Midasi_Gyo, y + Begin_Row + startcell).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                    ' Grid pixel widths are scaled by 0.118 to Excel column widths, e.g. a
                    ' 100-pixel grid column becomes 11.8.
                    objSheet.Range(sAdr).columnwidth = objCell.Width * 0.118        '[0.118]は微調整 
                Next

                'タイトルくくり出力終了


                'データを書き込むため、初期化
                Dim DataArray(DataGridView.Rows.Count - 1, DataGridView.Columns.Count) As String
                ' The array declared above has one row per grid row and Columns.Count + 1 slots
                ' per row, room for the № plus every grid column; with startcell 0 the last slot
                ' stays Nothing and is written as a blank cell.
                Dim Read_cnt As Integer = 0
                Dim MaxStack As Integer = DataGridView.Rows.Count * 10
                ' A progress form is shown on top while the grid is copied, counting rows from 0
                ' up to the row count.
                Dim prg As Progress
                prg = New Global.DevClassLib.Progress
                prg.Proc_cnt1 = 0
                prg.Proc_cnt2 = DataGridView.Rows.Count
                prg.Proc_Max = DataGridView.Rows.Count
                prg.TopMost = True      '最前面表示
                prg.Show()

                'くくり全体
                For y As Integer = 0 To DataGridView.Rows.Count - 1         'row = Grid行カウンタ
                    ' cntc starts after the № slot when one is used, so grid cell x goes to array
                    ' slot x + startcell, matching the header placement.
                    Dim cntc As Integer = startcell
                    If startcell = 1 Then DataArray(y, 0) = y + 1                   '連番

                    'くくり行
                    Dim StringValue As String
                    For x As Integer = 0 To DataGridView.Columns.Count - 1
                        StringValue = ""
                        ' Grid cells with no value become empty strings, so the bulk write leaves
                        ' them blank.
                        If Not (DataGridView.Rows(y).Cells(x).Value Is Nothing) Then
                            StringValue = DataGridView.Rows(y).Cells(x).Value.ToString
                        End If
                        DataArray(y, cntc) = StringValue
                        cntc = cntc + 1
                    Next x : Read_cnt = Read_cnt + 1

                    'プログレスバー対応
                    System.Threading.Thread.Sleep(SleepTime)                                    '1行書き込みにつき指定ミリ秒待機(これを入れないと読込が速くプログレスバーの表示が追いつかない)
                    ' The pause per row exists only for the progress display; with SleepTime left
                    ' at its default it is 0 ms.
                    prg.Lbl_Progress2.Text = CStr(Read_cnt)
                    ' Setting the value one past the target and then back makes the bar show the
                    ' new position at once rather than animating toward it. When the target is at
                    ' Maximum there is no room to step past, so Maximum is raised by one for the
                    ' two assignments and then restored.
                    If prg.ProgressBar1.Value < Read_cnt Then
                        If Read_cnt < prg.ProgressBar1.Maximum Then
                            prg.ProgressBar1.Value = Read_cnt + 1
                            prg.ProgressBar1.Value = Read_cnt
                        Else
                            prg.ProgressBar1.Maximum += 1
                            prg.ProgressBar1.Value = Read_cnt + 1
                            prg.ProgressBar1.Value = Read_cnt
                            prg.ProgressBar1.Maximum -= 1
                        End If
                    Else
                        prg.ProgressBar1.Value = Read_cnt
                    End If
                    prg.ProgressBar1.Value = Read_cnt
                    prg.Lbl_Progress2.Update()
                Next

                '一括書き込み
                sAdr = objSheet.Cells(DataGridView.Rows.Count + Midasi_Gyo, DataGridView.Columns.Count + 1).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                ' The bulk range runs from column A on the first data row to the cell Rows.Count +
                ' Midasi_Gyo down and Columns.Count + 1 across, matching the array size; e.g. 5
                ' rows, 4 columns and Midasi_Gyo 2 give "A3:E7". In "A" & Midasi_Gyo + 1, the
                ' addition happens before the concatenation.
                Dim RangeValue As String = Begin_Col & Midasi_Gyo + 1 & ":" & sAdr
                ' Assigning the whole array in one COM call avoids a round trip per cell; the
                ' values arrive as text, which is why the count modes below convert their numeric
                ' columns afterwards.
                objSheet.Range(RangeValue) = DataArray

                '一括書込後、Select不要な計算を設定　数字　「#_);(0)」
                If Proc = "Cnt" Or Proc = "CntTotal" Or Proc = "FacilityAssetsCnt" Then

                    ' The count modes hide the bar and counters and show a wait message instead,
                    ' since their formatting passes are not counted.
                    prg.Lbl_Progress1.Text = "ＥＸＣＥＬシートを加工しています。少々、お待ち下さい。･･･"
                    prg.ProgressBar1.Visible = False
                    prg.Lbl_Progress2.Visible = False
                    prg.Lbl_Progress3.Visible = False
                    prg.Lbl_Progress4.Visible = False
                    prg.Lbl_Progress1.Update()
                End If


                ' The count-mode passes share one technique: a helper cell one row below the data
                ' (Rows.Count + Midasi_Gyo + 1) is given a number format and the value 1, then
                ' copied. It is pasted onto target cells with PasteSpecial
                ' values-and-number-formats (12) and multiply (4), so multiplying by 1 turns the
                ' text values into numbers and carries the helper's format along. The helper row
                ' is removed by the trimming step at the end.
                Dim KeisNmb_flg As Boolean = False
                If Proc = "Cnt" Then
                    ' Cnt, first pass: the column-A helper gets "#_);(0)". Every column after the
                    ' first header starting with 合計 is then converted over the detail rows, from
                    ' Midasi_Gyo + 1 to the second-to-last data row; the last data row is left for
                    ' the total-row pass.
                    objSheet.Range("A" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()     '集計行先頭
                    objExcel.Selection.NumberFormatLocal = "#_);(0)"
                    objExcel.ActiveCell.FormulaR1C1 = "1"
                    objSheet.Range("A" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                    objExcel.Selection.Copy()

                    For x As Integer = 0 To DataGridView.Columns.Count - 1
                        If KeisNmb_flg = False Then
                            ' The 合計 column itself only raises the flag here; conversion starts
                            ' with the next column.
                            If Trim(DataGridView.Columns(x).HeaderText).StartsWith("合計") = True Then      '合計行が来たら
                                KeisNmb_flg = True
                            End If
                        Else
                            '詳細行貼付
                            bu = ConToLet(x + 2)
                            ' Grid column x is addressed as sheet column x + 2, which lines up
                            ' with the bulk write when the № column is present (startcell 1). E.g.
                            ' 5 rows and Midasi_Gyo 2 give detail rows 3 to 6.
                            objSheet.Range(bu & Midasi_Gyo + 1 & ":" & bu & DataGridView.Rows.Count + Midasi_Gyo - 1).Select()
                            objExcel.Selection.PasteSpecial(Paste:=12, Operation:=4, SkipBlanks:=False, Transpose:=False)
                        End If

                    Next
                    KeisNmb_flg = False
                    ' Second pass: only the first 合計 column is handled, row by row, and Exit For
                    ' ends the loop after it.
                    For x As Integer = 0 To DataGridView.Columns.Count - 1
                        If KeisNmb_flg = False Then
                            If Trim(DataGridView.Columns(x).HeaderText).StartsWith("合計") = True Then      '合計行が来たら
                                KeisNmb_flg = True
                            End If
                        End If

                        If KeisNmb_flg = True Then
                            bu = ConToLet(x + 2)
                            For y As Integer = Midasi_Gyo + 1 To DataGridView.Rows.Count + Midasi_Gyo - 1
                                ' A cell whose text starts with "(0)" is converted with the "(0)"
                                ' format taken from a helper in column B; every other cell gets
                                ' "0_);(0)" from the column-A helper. The helper is re-copied on
                                ' each row because the two formats alternate.
                                If Trim(objSheet.Cells(y, x + 2).Value).StartsWith("(0)") = True Then      '[0]の場合
                                    objSheet.Range("B" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                                    objExcel.Selection.NumberFormatLocal = "(0)"
                                    objExcel.ActiveCell.FormulaR1C1 = "1"
                                    objSheet.Range("B" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                                    objExcel.Selection.Copy()
                                Else
                                    objSheet.Range("A" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                                    objExcel.Selection.NumberFormatLocal = "0_);(0)"
                                    objExcel.ActiveCell.FormulaR1C1 = "1"
                                    objSheet.Range("A" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                                    objExcel.Selection.Copy()
                                End If
                                objSheet.Range(bu & y).Select()
                                objExcel.Selection.PasteSpecial(Paste:=12, Operation:=4, SkipBlanks:=False, Transpose:=False)
                            Next

                            Exit For
                        End If
                    Next

                    '合計行の書式設定
                    KeisNmb_flg = False
                    ' Third pass: on the last data row (the total row), every column from the
                    ' first 合計 column onward with a non-blank header is converted with "0_);(0)".
                    For x As Integer = 0 To DataGridView.Columns.Count - 1
                        Dim column As DataGridViewColumn = DataGridView.Columns(x)
                        If KeisNmb_flg = False Then
                            If Trim(column.HeaderText).StartsWith("合計") = True Then      '合計行が来たら
                                KeisNmb_flg = True
                            End If
                        End If

                        If KeisNmb_flg = True AndAlso Trim(column.HeaderText) <> "" Then
                            objSheet.Range("A" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                            objExcel.Selection.NumberFormatLocal = "0_);(0)"
                            objExcel.ActiveCell.FormulaR1C1 = "1"
                            objSheet.Range("A" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                            objExcel.Selection.Copy()

                            bu = ConToLet(x + 2)
                            objSheet.Range(bu & DataGridView.Rows.Count + Midasi_Gyo).Select()
                            objExcel.Selection.PasteSpecial(Paste:=12, Operation:=4, SkipBlanks:=False, Transpose:=False)
                        End If
                    Next

                ElseIf Proc = "CntTotal" Then
                    ' CntTotal differs from Cnt in that the 合計 column itself is included in the
                    ' detail-row conversion, because the flag is tested in the same iteration that
                    ' sets it.
                    objSheet.Range("A" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()     '集計行先頭
                    objExcel.Selection.NumberFormatLocal = "#_);(0)"
                    objExcel.ActiveCell.FormulaR1C1 = "1"
                    objSheet.Range("A" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                    objExcel.Selection.Copy()

                    For x As Integer = 0 To DataGridView.Columns.Count - 1
                        If KeisNmb_flg = False Then
                            If Trim(DataGridView.Columns(x).HeaderText).StartsWith("合計") = True Then      '合計行が来たら
                                KeisNmb_flg = True
                            End If
                        End If
                        If KeisNmb_flg = True Then
                            '詳細行貼付
                            bu = ConToLet(x + 2)
                            objSheet.Range(bu & Midasi_Gyo + 1 & ":" & bu & DataGridView.Rows.Count + Midasi_Gyo - 1).Select()
                            objExcel.Selection.PasteSpecial(Paste:=12, Operation:=4, SkipBlanks:=False, Transpose:=False)
                        End If
                    Next
                    KeisNmb_flg = False

                    ' For CntTotal the "(0)" test is made on the total row of each column; it
                    ' chooses the "(0)" or "0_);(0)" helper just as the Cnt detail pass does, and
                    ' only that row is pasted.
                    For x As Integer = 0 To DataGridView.Columns.Count - 1
                        If KeisNmb_flg = False Then
                            If Trim(DataGridView.Columns(x).HeaderText).StartsWith("合計") = True Then      '合計行が来たら
                                KeisNmb_flg = True
                            End If
                        End If
                        If KeisNmb_flg = True Then
                            If Trim(objSheet.Cells(DataGridView.Rows.Count + Midasi_Gyo, x + 2).Value).StartsWith("(0)") = True Then      '[0]の場合
                                objSheet.Range("B" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                                objExcel.Selection.NumberFormatLocal = "(0)"
                                objExcel.ActiveCell.FormulaR1C1 = "1"
                                objSheet.Range("B" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                                objExcel.Selection.Copy()
                            Else
                                objSheet.Range("A" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                                objExcel.Selection.NumberFormatLocal = "0_);(0)"
                                objExcel.ActiveCell.FormulaR1C1 = "1"
                                objSheet.Range("A" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                                objExcel.Selection.Copy()
                            End If

                            bu = ConToLet(x + 2)
                            objSheet.Range(bu & DataGridView.Rows.Count + Midasi_Gyo).Select()
                            objExcel.Selection.PasteSpecial(Paste:=12, Operation:=4, SkipBlanks:=False, Transpose:=False)
                        End If
                    Next

                ElseIf Proc = "FacilityAssetsCnt" Then
                    ' FacilityAssetsCnt converts the columns headed 台数 or 金額 over all data rows,
                    ' the last one included, with a "#,###" format.
                    objSheet.Range("A" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                    objExcel.Selection.NumberFormatLocal = "#,###"
                    objExcel.ActiveCell.FormulaR1C1 = "1"
                    objSheet.Range("A" & DataGridView.Rows.Count + Midasi_Gyo + 1).Select()
                    objExcel.Selection.Copy()

                    For x As Integer = 0 To DataGridView.Columns.Count - 1
                        Dim column As System.Windows.Forms.DataGridViewColumn = DataGridView.Columns(x)
                        If Trim(column.HeaderText) = "台数" Or Trim(column.HeaderText) = "金額" Then

                            bu = ConToLet(x + 2)
                            objSheet.Range(bu & Midasi_Gyo + 1 & ":" & bu & DataGridView.Rows.Count + Midasi_Gyo).Select()
                            objExcel.Selection.PasteSpecial(Paste:=12, Operation:=4, SkipBlanks:=False, Transpose:=False)
                        End If
                    Next
                End If

                ' The progress form is closed before the drawing and page-setup phase, which has
                ' no progress display.
                prg.Close()
                prg.Dispose()

                '図面の貼り付け
                If Proc = "Meisai" Then
                    Dim re As Integer

                    re = 0

                    ' Meisai with a Path puts the drawing on sheet 1; Meisai without one only sets
                    ' print titles.
                    If Path <> "" Then
                        '図面シートの取得
                        objDrawSheet = objWorkBook.Sheets(1)
                        ' Both branches do the same steps on sheet 1: the title goes in A1 at 18
                        ' points, and the picture is inserted at row drawrng and scaled by
                        ' DrawRate relative to its original size.
                        If MonitorSize = 9 Then
                            objDrawSheet = objWorkBook.Sheets(1)
                            objDrawSheet.activate()

                            '図面シートの整形
                            objDrawSheet.Range(Begin_Col_Drawing & 1).Value = column_write
                            objDrawSheet.Range(Begin_Col_Drawing & 1).Font.Size = 18
                            objDrawSheet.Range(Begin_Col_Drawing & drawrng).Select()
                            ' Pictures.Insert places the image at the selected cell, which is why
                            ' row drawrng is selected first; the new picture is then selected so
                            ' Selection.ShapeRange can scale it.
                            objDrawSheet.Pictures.Insert(Path).select
                            objExcel.Selection.ShapeRange.ScaleWidth(DrawRate, True)
                            objExcel.Selection.ShapeRange.ScaleHeight(DrawRate, True)

                            '図面の高さ
                            Dim PicHeight As Integer = CInt(objDrawSheet.Pictures(1).height)

                            ' With the default TargetIcon_cnt of 0 this branch runs; icons are
                            ' placed from drawing-sheet row drawrng + 29, i.e. row 32.
                            If TargetIcon_cnt > -1 Then            'アイコンがある場合
                                re = 29
                                ' objSheet points at sheet 1 only for the Icon_Add call and is put
                                ' back on the list sheet afterwards, so the later page setup and
                                ' trimming act on the list.
                                objSheet = objWorkBook.Sheets(1)

                                Icon_Add(TargetIcon, TargetIcon_cnt, drawrng + re)

                                objSheet = objWorkBook.Sheets(2)
                            End If
                        Else
                            '図面シートの整形
                            objDrawSheet = objWorkBook.Sheets(1)
                            objDrawSheet.activate()
                            objDrawSheet.Range(Begin_Col_Drawing & 1).Value = column_write
                            objDrawSheet.Range(Begin_Col_Drawing & 1).Font.Size = 18
                            objDrawSheet.Range(Begin_Col_Drawing & drawrng).Select()
                            objDrawSheet.Pictures.Insert(Path).select
                            objExcel.Selection.ShapeRange.ScaleWidth(DrawRate, True)
                            objExcel.Selection.ShapeRange.ScaleHeight(DrawRate, True)

                            '図面の高さ
                            Dim PicHeight As Integer = CInt(objDrawSheet.Pictures(1).height)

                            If TargetIcon_cnt > -1 Then            'アイコンがある場合
                                re = 29
                                objSheet = objWorkBook.Sheets(1)

                                Icon_Add(TargetIcon, TargetIcon_cnt, drawrng + re)

                                objSheet = objWorkBook.Sheets(2)
                            End If

                        End If

                        '一覧シートの整形
                        objSheet.activate()

                        'ページ設定
                        If MonitorSize = 9 Then
                            ' Rows 1 and 2 repeat on every printed page of the list.
                            With objSheet.PageSetup
                                .PrintTitleRows = "$1:$2"                                                       '２行目をExcel上端固定
                                .PrintTitleColumns = ""
                            End With
                            ' With MonitorSize 9, the drawing sheet is activated again after the
                            ' list's page setup.
                            objDrawSheet.activate()
                        Else
                            With objSheet.PageSetup
                                .PrintTitleRows = "$1:$2"                                                       '２行目をExcel上端固定
                                .PrintTitleColumns = ""
                            End With
                        End If
                    Else
                        With objSheet.PageSetup
                            .PrintTitleRows = "$1:$2"                ' 2行目をExcel上端固定
                            .PrintTitleColumns = ""
                        End With
                    End If

                Else
                    With objSheet.PageSetup
                        ' For every mode other than Meisai, rows 1 to Midasi_Gyo repeat on each
                        ' printed page, e.g. "$1:$3" for Midasi_Gyo 3.
                        .PrintTitleRows = "$1:$" & Midasi_Gyo                ' 見出し行までをExcel上端固定
                        .PrintTitleColumns = ""
                    End With
                End If

                '完了処理
                '使用範囲外の行・列を削除
                Select Case Proc

                    ' Every mode except FacilityAssetsMeisai has the template rows and columns
                    ' beyond the written area deleted. The UsedRange counts are treated as the
                    ' last used row and column, which holds as long as the used range starts at
                    ' A1.
                    Case "Meisai", "AllMeisai", "DataOutput", "Cnt", "CntTotal", "Input", "FacilityAssetsCnt"
                        With objSheet
                            Dim Start As Long, Konkai As Long
                            ' Rows from just below the data are removed, e.g. 5 rows and
                            ' Midasi_Gyo 2 give Start 8, so with a 20-row used range rows 8:20 are
                            ' deleted, including the helper row of the count modes.
                            Start = DataGridView.Rows.Count + Midasi_Gyo + 1
                            Konkai = CLng(objSheet.UsedRange.Rows.Count)

                            If Konkai >= Start Then .Range(CStr(Start) & ":" & CStr(Konkai)).Delete()

                            ' Columns past the last written one are removed: 4 grid columns plus a
                            ' № column give Start 6, so column F onward is deleted.
                            Start = DataGridView.Columns.Count + startcell + 1
                            Konkai = CLng(objSheet.UsedRange.Columns.Count)

                            If Konkai >= Start Then .Range(.Cells(1, Start), .Cells(1, Konkai)).EntireColumn.Delete()
                        End With
                End Select
            End If

            Cursor.Current = Cursors.Default

            If Result = "OK" Then

                'デフォルトパスの取得
                Dim FldDir As String = ClassCommon.GetDefault("XslOutPath")
                Dim ReportPath As String
                ' The output folder is the user's desktop when the XslOutPath default is
                ' "#desktop" in any letter case; otherwise it is a folder under 資料先Path.
                If FldDir.ToLower = "#desktop" Then
                    ReportPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                Else
                    ReportPath = ClassCommon.GetDefault("資料先Path") & FldDir
                End If

                'フルパス
                Dim FileNm As String
                ' Without a DepartCode the bare OutputMsg is proposed. With one, Meisai and Input
                ' prefix it with the code and department name, and Cnt with the first two
                ' characters of the code and the floor name.
                If Trim(DepartCode) = "" Then
                    FileNm = OutputMsg
                    System.IO.Path.GetFullPath(ReportPath & "\" & OutputMsg)
                Else
                    Select Case Proc
                        Case "Meisai", "Input"
                            '「一覧表図面なし.xlsx」は「地図」を読み込んでいないので番号無し
                            FileNm = DepartCode & "-" & DepName & OutputMsg
                            System.IO.Path.GetFullPath(ReportPath & "\" & DepartCode & "-" & DepName & OutputMsg)
                        Case "Cnt"
                            '「集計表.xlsx」は「部署」を読み込んでいないので階だけで
                            FileNm = DepartCode.Substring(0, 2) & "-" & FloorName & OutputMsg
                            System.IO.Path.GetFullPath(ReportPath & "\" & DepartCode.Substring(0, 2) & "-" & FloorName & OutputMsg)
                        Case "FacilityAssetsMeisai"
                            '「資産管理一覧表.xlsx」は「地図」を読み込んでいないので番号無し
                            FileNm = OutputMsg
                            System.IO.Path.GetFullPath(ReportPath & "\" & OutputMsg)
                        Case Else
                            FileNm = OutputMsg
                            System.IO.Path.GetFullPath(ReportPath & "\" & OutputMsg)
                    End Select
                End If

                '出力ファイル名の取得
                Dim ans As DialogResult                               'ダイアログの応答結果
                Dim saveflnm As String = ""
                Dim Save_ReportName As String = ""

                ' Any exception from the save dialog is swallowed and leaves saveflnm empty, so it
                ' is handled exactly like a cancel.
                Try
                    Using DirDiag2 As New SaveFileDialog
                        DirDiag2.Title = "名前を付けて保存"
                        DirDiag2.Filter = "Excelファイル|*.xlsx"
                        DirDiag2.FileName = FileNm
                        DirDiag2.InitialDirectory = System.IO.Path.GetFullPath(ReportPath)
                        ans = DirDiag2.ShowDialog()
                        If ans = DialogResult.OK Then
                            ' [ファイル名]に名前を保存
                            saveflnm = DirDiag2.FileName
                        End If
                    End Using
                Catch ex As Exception
                End Try

                ' A workbook that is not saved stays open under the template's name, which is then
                ' used to find the Excel window.
                If Trim(saveflnm) <> "" Then
                    Dim FiO As New FileInfo(saveflnm)
                    Dim OriginalName As String = FiO.Name

                    ' A new file is saved directly. An existing one first gets the same
                    ' rename-and-back lock probe as the template, and SaveAs then overwrites it
                    ' without a prompt because DisplayAlerts is off.
                    If Not FiO.Exists Then
                        objWorkBook.saveas(saveflnm)
                        Save_ReportName = FiO.Name
                    Else
                        Try
                            FiO.MoveTo(FiO.DirectoryName & "\" & FiO.Name & ".BK")
                            FiO.MoveTo(FiO.DirectoryName & "\" & OriginalName)
                            objWorkBook.saveas(saveflnm)
                            Save_ReportName = OriginalName

                        Catch ex As Exception
                            ' If the existing file is locked, the workbook is not saved and the
                            ' user is told it will only be displayed.
                            Save_ReportName = OriginalFile_Name
                            MessageBox.Show("【" & FiO.Name & "】は" & vbCrLf & "他のユーザーが使用中のため保存できませんでした。" & vbCrLf & "【" & OriginalFile_Name & "】のファイル名で表示のみ行います。", "処理結果", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End Try
                    End If
                Else
                    Save_ReportName = OriginalFile_Name
                    MessageBox.Show("【名前を付けて保存】はキャンセルされました。" & vbCrLf & "【" & OriginalFile_Name & "】のファイル名で表示のみ行います。", "処理結果", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                'Excelを表示
                objExcel.Visible = True
                ' The Excel window is found by its title, which is the saved name or, if not
                ' saved, the template name. With no such window (no Excel process) nothing is brought forward.
                Try : AppActivate(Save_ReportName) : Catch ex As ArgumentException : End Try

                '処理終了時に先頭シートの先頭セルを選択する
                objSheet = objWorkBook.Sheets(1)
                ' The workbook is left showing the first sheet with A1 selected, whichever sheet
                ' was last activated.
                objSheet.activate()
                objSheet.Cells(1, 1).Select()
            End If
        Catch ex As Exception
            ' Any COM or file error is shown and marks the run as ERR, which makes the Finally
            ' block quit Excel and the function return "NG".
            MsgBox(ex.Message,, "Excel")
            Result = "ERR"
        Finally

            'Excel用リソースの解放
            If Not IsNothing(objWorkBook) Then
                ' Each COM reference is released and its field set to Nothing, so a later call
                ' starts from empty fields.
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

            ' On success Excel is only released, not quit, so the visible workbook stays open for
            ' the user; after an error, Quit first closes the hidden instance.
            If Result = "OK" Then
                If Not IsNothing(objExcel) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objExcel) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
                    objExcel = Nothing
                End If
            Else
                If Not IsNothing(objExcel) Then
                    objExcel.Quit()
                    If Runtime.InteropServices.Marshal.IsComObject(objExcel) Then Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
                    objExcel = Nothing
                End If
            End If

            'エラーがあってもなくてもGCを実行する
            GC.Collect()
        End Try

        ' The result string is mapped to the function's "OK"/"NG" return value.
        Cursor.Current = Cursors.Default
        If Result = "OK" Then
            Excel_Print = "OK"
        Else
            Excel_Print = "NG"
        End If

    End Function


#End Region
End Class
