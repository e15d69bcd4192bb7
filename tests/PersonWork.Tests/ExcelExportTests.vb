Imports System.IO
Imports System.Text
Imports ClosedXML.Excel
Imports DevClassLib
Imports PersonWorkExec

''' <summary>
''' Excel exports through the Excel stand-in (stubs/Excel): each export is called as its
''' caller calls it and the written workbook (or CSV) is read back. Dialogs are answered by Replies
''' (its Choices answer Excel_PersonWork's output dialog); "display only" makes the stand-in write the
''' shown workbook to Output\&lt;template&gt;_&lt;time&gt;.xlsx under the working folder.
''' </summary>
Public Class ExcelExportTests

    ' ---- Excel_PersonWork from the views ------------------------------------------------
    ' The trial database disables the Excel buttons of the views and the journal, so those tests call
    ' the button's handler; the journal search's button stays enabled and is clicked.

    ' 1D (Excel button): the screenshot of the view, pasted at 65%.
    <Fact>
    Public Sub OneDayViewExportPastesTheScreenshot()
        Using place As New TestPlace, replies As New Replies(2)
            Dim view As New PersonWorkDisp1D
            Try
                Using wb As XLWorkbook = ExportFrom(view, "１日表示")
                    Dim pic = wb.Worksheet(1).Pictures.Single()
                    Assert.Equal("A1", pic.TopLeftCell.Address.ToStringRelative())
                    Assert.InRange(pic.Width, CInt(view.Width * 0.65) - 1, CInt(view.Width * 0.65) + 1)   ' 65% of the captured window
                    Assert.InRange(pic.Height, CInt(view.Height * 0.65) - 1, CInt(view.Height * 0.65) + 1)
                    ' Where the trial notice of Load stood (mid-screen), the view's cells, not the notice.
                    Assert.DoesNotContain(SystemColors.Control.ToArgb(), PastedColors(pic.ImageStream, view, New Rectangle(680, 460, 240, 50)))
                End Using
            Finally
                view.Close()
            End Try
        End Using
    End Sub

    ' 1M: the month grid under its two header rows.
    <Fact>
    Public Sub OneMonthViewExportWritesTheMonthGrid()
        Using place As New TestPlace, replies As New Replies(2)
            Dim view As New PersonWorkDispM1 With {.R_StartDate = #12/1/2026#}
            Try
                Dim grid As DataGridView = view.GridMain
                Using wb As XLWorkbook = ExportFrom(view, "１か月表示")
                    Dim ws = wb.Worksheet(1)
                    Assert.Equal(view.LblDate.Text, ws.Cell("A2").GetString())
                    Assert.Equal(CType(view.GetType().GetField("rShiftName", AnyMember).GetValue(view), String())(0), ws.Cell(3, FirstShiftColumn(grid) + 1).GetString())
                    ' Rows 3-4 are the two header rows; every grid cell below them, and nothing after.
                    AssertSameCells(grid, ws, 5, 1, grid.Columns.Count)
                    Assert.Equal(grid.Rows.Count + 4, ws.LastRowUsed().RowNumber())
                    Assert.Equal(grid.Columns.Count, ws.LastColumnUsed().ColumnNumber())
                End Using
            Finally
                view.Close()
            End Try
        End Using
    End Sub

    ' 3D: the three grids one under another.
    <Fact>
    Public Sub ThreeDayViewExportWritesTheThreeGridsOneUnderAnother()
        Using place As New TestPlace, replies As New Replies(2)
            Dim view As New PersonWorkDisp3D With {.Start_NewDay = #12/14/2026#}
            Try
                Using wb As XLWorkbook = ExportFrom(view, "３日表示")
                    Dim ws = wb.Worksheet(1)
                    Assert.Equal("2026/12/14　日当直表", ws.Cell("A1").GetString())
                    Dim grids() As DataGridView = {view.Grid1, view.Grid2, view.Grid3}
                    For k As Integer = 0 To 2
                        ' Each block: two header rows from row 2 + 6k, then its three days.
                        AssertSameCells(grids(k), ws, 4 + 6 * k, 1, grids(k).Columns.Count)
                    Next
                    Assert.Equal(4 + 12 + grids(2).Rows.Count - 1, ws.LastRowUsed().RowNumber())
                End Using
            Finally
                view.Close()
            End Try
        End Using
    End Sub

    ' 1DR hard copy: the journal window pasted, the list sheet deleted.
    <Fact>
    Public Sub JournalExportHardCopyPastesTheJournalWindow()
        Using place As New TestPlace, replies As New Replies(1, 2)
            Dim journal As New PersonWorkReport("", #12/15/2026#, "1001")
            Try
                Using wb As XLWorkbook = ExportFrom(journal, "日当直日誌")
                    Dim ws = wb.Worksheets.Single()      ' the vertical layout sheet is deleted
                    Assert.Equal(ClassCommon.MakeValidFileName(journal.Label_Hizuke.Text & "　日当直日誌 (当直）ﾊｰﾄﾞｺﾋﾟｰ", "_"), ws.Name)
                    Assert.InRange(ws.Pictures.Single().Width, CInt(journal.Width * 0.57) - 1, CInt(journal.Width * 0.57) + 1)
                    ' Mid-screen, where the output choice stood, the journal's blank background.
                    Assert.Equal({journal.BackColor.ToArgb()}, PastedColors(ws.Pictures.Single().ImageStream, journal, New Rectangle(600, 470, 300, 60)))
                End Using
            Finally
                journal.Close()
            End Try
        End Using
    End Sub

    ' 1DR list: the grids side by side, the hard copy sheet deleted.
    <Fact>
    Public Sub JournalExportListPutsTheGridsInTwoColumns()
        Using place As New TestPlace, replies As New Replies(2, 2)
            ' The vertical layout reads grids 0 to 3 (ClassExcel.9.vb): the seeded journal has four.
            Dim journal As New PersonWorkReport("", #12/15/2026#, "1001")
            Try
                Using wb As XLWorkbook = ExportFrom(journal, "日当直日誌")
                    Assert.Equal({"試用版は【Excel出力】ボタンは使用できません。"}, replies.Messages)   ' the trial notice at Load alone
                    Dim ws = wb.Worksheets.Single()      ' the hard copy sheet is deleted
                    Assert.Equal("日当直日誌 (当直）", ws.Cell("A1").GetString())
                    Assert.Equal(journal.DataGridView1.Columns(0).HeaderText, ws.Cell("A2").GetString())
                    AssertSameCells(journal.DataGridView1, ws, 3, 1, 1)
                    AssertSameCells(journal.DataGridView2, ws, 3, 2, 1)
                End Using
            Finally
                journal.Close()
            End Try
        End Using
    End Sub

    ' SR list: the hits, numbered, with the search term in red.
    <Fact>
    Public Sub JournalSearchExportListsTheHitsWithTheSearchTermInRed()
        Using place As New TestPlace, replies As New Replies(2, 2)
            Dim search As New PwReportSearch("", #12/15/2026#, "10001", "春山　一郎", "6030", "内科当直")
            Try
                search.Show()
                search.TxtSearch.Text = "救急"
                search.BtnSearch.PerformClick()
                search.BtnExcel.PerformClick()

                Assert.Empty(replies.Messages)
                Dim grid As DataGridView = search.GridMain
                Using wb As New XLWorkbook(ShownCopy("日誌検索"))
                    Dim ws = wb.Worksheets.Single()      ' the hard copy sheet is deleted
                    Assert.EndsWith("【救急】検索", ws.Cell("A1").GetString())
                    Assert.Equal(grid.Columns(0).HeaderText, ws.Cell("B2").GetString())
                    Assert.Equal(CDbl(grid.Rows.Count), ws.Cell(grid.Rows.Count + 2, 1).GetDouble())   ' № column
                    AssertSameCells(grid, ws, 3, 2, grid.ColumnCount - 1)
                    Dim red = ws.CellsUsed().Where(Function(c) c.HasRichText).SelectMany(Function(c) c.GetRichText()).
                                Where(Function(t) t.Text = "救急" AndAlso t.FontColor.Color.ToArgb() = Color.Red.ToArgb())
                    Assert.NotEmpty(red)
                End Using
            Finally
                search.Close()
            End Try
        End Using
    End Sub

    ' SR hard copy: the search window pasted.
    <Fact>
    Public Sub JournalSearchExportHardCopyPastesTheSearchWindow()
        Using place As New TestPlace, replies As New Replies(1, 2)
            Dim search As New PwReportSearch("", #12/15/2026#, "10001", "春山　一郎", "6030", "内科当直")
            Try
                search.Show()
                search.BtnExcel.PerformClick()
                Assert.Equal("日誌検索画面のハードコピーを出力する|日誌検索画面の内容を出力する", replies.Offered.First())

                Using wb As New XLWorkbook(ShownCopy("日誌検索"))
                    Dim ws = wb.Worksheets.Single()      ' the list sheet is deleted
                    Assert.EndsWith("ﾊｰﾄﾞｺﾋﾟｰ", ws.Name)
                    Assert.InRange(ws.Pictures.Single().Width, CInt(search.Width * 0.57) - 1, CInt(search.Width * 0.57) + 1)
                    ' Mid-screen, where the output choice stood, the search's blank background.
                    Assert.Equal({search.BackColor.ToArgb()}, PastedColors(ws.Pictures.Single().ImageStream, search, New Rectangle(600, 470, 300, 60)))
                End Using
            Finally
                search.Close()
            End Try
        End Using
    End Sub

    ' Error path: a missing template is reported and nothing is written.
    <Fact>
    Public Sub ExcelPersonWorkWithoutItsTemplateIsNGWithTheMessage()
        Using place As New TestPlace, replies As New Replies(2)
            File.Delete(Path.Combine(place.DataDir, "Excel", "１か月表示.xlsx"))

            Assert.Equal("NG", New ClassExcel().Excel_PersonWork("1M", "XslPath", "2026年12月", NewGrid({"日"}, {"1"}), 1, {"内科当直"}))

            Assert.Equal({"１か月表示.xlsxがありません。" & vbCrLf & "処理を中止します。"}, replies.Messages)
            Assert.False(Directory.Exists(Path.Combine(place.WorkDir, "Output")))
        End Using
    End Sub

    ' Branch: the output choice closed unanswered ends the export.
    <Fact>
    Public Sub ExcelPersonWorkClosedWithoutAChoiceIsNGAndOpensNothing()
        Using place As New TestPlace, replies As New Replies(0)
            Assert.Equal("NG", New ClassExcel().Excel_PersonWork("1M", "XslPath", "2026年12月", NewGrid({"日"}, {"1"}), 1, {"内科当直"}))

            Assert.Empty(replies.Messages)
            Assert.False(Directory.Exists(Path.Combine(place.WorkDir, "Output")))
        End Using
    End Sub

    ' ---- ClassExcel library calls -------------------------------------------------------

    ' Excel_Print: the grid under its title, saved where the user chose.
    <Fact>
    Public Sub ExcelPrintWritesTheGridUnderItsTitleToTheChosenFile()
        Using place As New TestPlace, replies As New Replies()
            Dim target As String = Path.Combine(place.Root, "詳細一覧.xlsx")
            Directory.CreateDirectory(Path.Combine(place.DataDir, "Output"))   ' the output folder data/create-db.sh makes
            replies.SaveAs = target
            Dim grid As DataGridView = NewGrid({"連番", "氏名", "内線"}, {"1", "春山　一郎", "7101"}, {"2", "夏川　二郎", "7102"})

            Assert.Equal("OK", New ClassExcel().Excel_Print("AllMeisai", "XslPath", "Meiryo UI", 10, "", "", grid, 2, Order:="テスト"))

            Using wb As New XLWorkbook(target)
                Dim ws = wb.Worksheet(1)
                Assert.Equal("詳細一覧テスト", ws.Name)
                Assert.Equal("詳細一覧テスト", ws.Cell("A1").GetString())
                Assert.Equal("氏名", ws.Cell("B2").GetString())
                Assert.Equal("夏川　二郎", ws.Cell("B4").GetString())
                Assert.Equal(7102.0, ws.Cell("C4").GetDouble())
                Assert.Equal(4, ws.LastRowUsed().RowNumber())
            End Using

            ' Without a 連番 column each row starts with its running number, its values under their headers.
            replies.SaveAs = Path.Combine(place.Root, "番号付き.xlsx")
            grid = NewGrid({"氏名", "内線", "部署"}, {"春山　一郎", "7101", "内科"}, {"夏川　二郎", "7102", "外科"}, {"秋野　三郎", "7103", "小児科"})
            Assert.Equal("OK", New ClassExcel().Excel_Print("AllMeisai", "XslPath", "Meiryo UI", 10, "", "", grid, 2, Order:="テスト"))
            Using wb As New XLWorkbook(replies.SaveAs)
                Dim ws = wb.Worksheet(1)
                Assert.Equal({"№", "氏名", "内線", "部署", ""}, ws.Range("A2:E2").Cells().Select(Function(c) c.GetString()))
                Assert.Equal({"3", "秋野　三郎", "7103", "小児科", ""}, ws.Range("A5:E5").Cells().Select(Function(c) c.GetString()))
            End Using

            ' The asset list (no title of its own) fills the template's sheet, which keeps its name.
            replies.SaveAs = Path.Combine(place.Root, "資産.xlsx")
            Assert.Equal("OK", New ClassExcel().Excel_Print("FacilityAssetsMeisai", "XslPath", "Meiryo UI", 10, "", "", grid, 2))
            Using wb As New XLWorkbook(replies.SaveAs)
                Assert.Equal("資産管理一覧表", wb.Worksheet(1).Name)
                Assert.Equal("秋野　三郎", wb.Worksheet(1).Cell("B5").GetString())
            End Using
        End Using
    End Sub

    ' Excel_LabelPrint: the device fields in the cells the label config names.
    <Fact>
    Public Sub LabelPrintFillsTheLabelSheetFromTheDeviceAndTheLabelConfig()
        Using place As New TestPlace, replies As New Replies()
            Dim cfg As New ClassConfig
            cfg.KeyD_Config.M90_configname = "DevArrangeLabelPrint"
            Assert.NotEqual("NG", cfg.ConfigSelect("14", cfg.KeyD_Config, ""))
            Dim cnt As Short = cfg.GetConfig_Cnt()
            Dim rows(cnt) As ClassConfig.TYPE_Config
            For i As Integer = 0 To cnt
                rows(i) = cfg.Get_Back_Config(i)
            Next
            Dim dev As New ClassDevArrange.Type_DevArrange With {.M01_ArrangeCode = "A-101", .M01_DeviceCode = "PC0042", .M01_DeviceName = "受付端末"}

            Assert.Equal("OK", New ClassExcel().Excel_LabelPrint("", dev, cnt, rows))

            Using wb As New XLWorkbook(ShownCopy("端末ラベル"))
                Dim ws = wb.Worksheet(2)
                Assert.Equal("A-101", ws.Cell("B2").GetString())
                Assert.Equal("PC0042", ws.Cell("B3").GetString())
                Assert.Equal("受付端末", ws.Cell("B4").GetString())
            End Using
        End Using
    End Sub

    ' Excel_UsageGuidePrint: the icon legend laid out from the DevIcon config.
    <Fact>
    Public Sub UsageGuidePrintLaysTheIconLegendOutFromTheConfig()
        Using place As New TestPlace, replies As New Replies()
            Assert.Equal("OK", New ClassExcel().Excel_UsageGuidePrint("", "0"))

            Using wb As New XLWorkbook(ShownCopy("アイコン凡例"))
                Dim ws = wb.Worksheet(1)
                ' Seeded DevIcon rows of category 1, two to a row (UsageGuidePrint yobi5 / yobi6 columns).
                Assert.Equal("日直", ws.Cell("B1").GetString())
                Assert.Equal("日勤帯", ws.Cell("C1").GetString())
                Assert.Equal("当直", ws.Cell("G1").GetString())
                Assert.Equal("毎日", ws.Cell("J1").GetString())
                Assert.Equal(2, wb.Worksheets.Count)     ' the blank page layout copied for later pages
            End Using
        End Using
    End Sub

    ' Get_SheetName: the sheet names of a workbook.
    <Fact>
    Public Sub GetSheetNameListsTheSheetsOfAWorkbook()
        Using place As New TestPlace
            Dim names() As String = Nothing
            Assert.Equal("OK", New ClassExcel().Get_SheetName(Path.Combine(place.DataDir, "Excel", "日当直日誌.xlsx"), 1, names))
            Assert.Equal({Nothing, "日当直日誌ハードコピー", "日当直日誌縦"}, names)
        End Using
    End Sub

    ' Error path: a missing workbook is NG with no names.
    <Fact>
    Public Sub GetSheetNameOfAMissingFileIsNG()
        Using place As New TestPlace
            Dim names() As String = {"x"}
            Assert.Equal("NG", New ClassExcel().Get_SheetName(Path.Combine(place.Root, "無い.xlsx"), 1, names))
            Assert.Null(names)
        End Using
    End Sub

    ' excelToDt2: every row and column of the sheet (the column count mend), blanks as DBNull.
    <Fact>
    Public Sub ExcelToDt2ReadsEverySheetRowIntoTheTable()
        Using place As New TestPlace, replies As New Replies()
            Dim file As String = Path.Combine(place.Root, "取込.xlsx")
            Using wb As New XLWorkbook()
                Dim ws = wb.Worksheets.Add("名簿")
                ws.Cell("A1").Value = "コード" : ws.Cell("B1").Value = "氏名" : ws.Cell("C1").Value = "内線"
                ws.Cell("A2").Value = "10001" : ws.Cell("B2").Value = "春山　一郎" : ws.Cell("C2").Value = 7101
                ws.Cell("A3").Value = "10002" : ws.Cell("B3").Value = "夏川　二郎"
                wb.SaveAs(file)
            End Using

            Dim ret As String = ""
            Dim dt As DataTable = New ClassExcel().excelToDt2("", True, 0, file, ret, "名簿")

            Assert.Equal("OK", ret)
            Assert.Equal(3, dt.Columns.Count)
            Assert.Equal(3, dt.Rows.Count)
            Assert.Equal("氏名", dt.Rows(0)(1))
            Assert.Equal("7101", dt.Rows(1)(2))
            Assert.Equal("夏川　二郎", dt.Rows(2)(1))
            Assert.Equal(DBNull.Value, dt.Rows(2)(2))
            Assert.Empty(replies.Messages)
        End Using
    End Sub

    ' ---- ClassOutput library calls ------------------------------------------------------

    ' Excel_Output: rows numbered, TEL links, saved through the save dialog (no Excel window to activate).
    <Fact>
    Public Sub ExcelOutputNumbersTheRowsAndSavesWhereTheUserChose()
        Using place As New TestPlace, replies As New Replies()
            Dim target As String = Path.Combine(place.Root, "出力.xlsx")
            Directory.CreateDirectory(Path.Combine(place.DataDir, "Output"))   ' the output folder data/create-db.sh makes
            replies.SaveAs = target
            Dim grid As DataGridView = NewGrid({"氏名", "内線"}, {"春山　一郎", "TEL:7101"}, {"夏川　二郎", "TEL:7102"})

            Assert.Equal("OK", New ClassOutput().Excel_Output("DataOutput", "Meiryo UI", 10, grid, 2, "当直者", "12月", "TEL", "内線"))

            Using wb As New XLWorkbook(target)
                Dim ws = wb.Worksheet(1)
                Assert.Equal("12月", ws.Name)
                Assert.Equal("当直者 (12月)", ws.Cell("A1").GetString())
                Assert.Equal("№", ws.Cell("A2").GetString())
                Assert.Equal(2.0, ws.Cell("A4").GetDouble())
                Assert.Equal("夏川　二郎", ws.Cell("B4").GetString())
                Assert.Equal("tel:7102", ws.Cell("C4").GetHyperlink().ExternalAddress.OriginalString)
                Assert.Equal(3, ws.LastColumnUsed().ColumnNumber())
            End Using
        End Using
    End Sub

    ' Excel_OutputPWJ silent: saved to the given name and folder, no dialog.
    <Fact>
    Public Sub ExcelOutputPWJSilentSavesToTheGivenNameAndFolder()
        Using place As New TestPlace, replies As New Replies()
            Dim grid As DataGridView = NewGrid({"日付", "日誌"}, {"2026/12/14", "救急外来 3名"})

            Assert.Equal("OK", New ClassOutput().Excel_OutputPWJ("DataOutputPWJ_Silent", "Meiryo UI", 10, grid, 1, "日誌", "12月",
                                                                  optData2:="日誌一覧.xlsx" & vbTab & place.Root))

            Using wb As New XLWorkbook(Path.Combine(place.Root, "日誌一覧.xlsx"))
                Dim ws = wb.Worksheet(1)
                Assert.Equal("12月", ws.Name)
                Assert.Equal("日付", ws.Cell("A1").GetString())
                Assert.Equal("救急外来 3名", ws.Cell("B2").GetString())
                Assert.Equal(2, ws.LastRowUsed().RowNumber())
            End Using

            ' A grid as wide as the template (60 columns) keeps its last column.
            Dim names() As String = Enumerable.Range(1, 60).Select(Function(i) "項目" & i).ToArray()
            Assert.Equal("OK", New ClassOutput().Excel_OutputPWJ("DataOutputPWJ_Silent", "Meiryo UI", 10, NewGrid(names, names), 1, "日誌", "12月",
                                                                  optData2:="日誌一覧60.xlsx" & vbTab & place.Root))
            Using wb As New XLWorkbook(Path.Combine(place.Root, "日誌一覧60.xlsx"))
                Assert.Equal("項目60", wb.Worksheet(1).Cell(2, 60).GetString())
            End Using
            Assert.Empty(replies.Messages)
        End Using
    End Sub

    ' Excel_OutputPWJ: asks for the file (no Excel window to activate) and saves there.
    <Fact>
    Public Sub ExcelOutputPWJAsksForTheFileAndSavesThere()
        Using place As New TestPlace, replies As New Replies()
            Dim target As String = Path.Combine(place.Root, "日誌.xlsx")
            Directory.CreateDirectory(Path.Combine(place.DataDir, "Output"))   ' the output folder data/create-db.sh makes
            replies.SaveAs = target
            Dim grid As DataGridView = NewGrid({"日付", "日誌"}, {"2026/12/15", "救急外来 5名"})

            Assert.Equal("OK", New ClassOutput().Excel_OutputPWJ("DataOutputPWJ", "Meiryo UI", 10, grid, 1, "日誌", "12月"))

            Using wb As New XLWorkbook(target)
                Assert.Equal("救急外来 5名", wb.Worksheet(1).Cell("B2").GetString())
            End Using
        End Using
    End Sub

    ' Error path: the silent output without its template is NG, no message.
    <Fact>
    Public Sub ExcelOutputPWJSilentWithoutTheTemplateIsNGWithoutAMessage()
        Using place As New TestPlace, replies As New Replies()
            File.Delete(Path.Combine(place.DataDir, "Excel", "一覧表タイトルなし.xlsx"))
            Dim grid As DataGridView = NewGrid({"日付"}, {"2026/12/14"})

            Assert.Equal("NG", New ClassOutput().Excel_OutputPWJ("DataOutputPWJ_Silent", "Meiryo UI", 10, grid, 1, "日誌", "12月"))
            Assert.Empty(replies.Messages)
        End Using
    End Sub

    ' CSV_Output silent: Shift_JIS lines, and OK as its result.
    <Fact>
    Public Sub CsvOutputSilentWritesShiftJisLinesToTheFolder()
        Using place As New TestPlace
            Dim grid As DataGridView = NewGrid({"氏名", "内線"}, {"春山　一郎", "7101"}, {"夏川　二郎", "7102,7150"})

            Assert.Equal("OK", New ClassOutput().CSV_Output("人事Silent", grid, "名簿.csv", place.Root))

            ' A field with a comma is quoted, so it stays one field.
            Assert.Equal({"氏名,内線", "春山　一郎,7101", "夏川　二郎,""7102,7150"""},
                         File.ReadAllLines(Path.Combine(place.Root, "名簿.csv"), Encoding.GetEncoding("Shift_JIS")))
        End Using
    End Sub

    ' Error path: an empty grid writes no file.
    <Fact>
    Public Sub CsvOutputSilentOfAnEmptyGridIsNG()
        Using place As New TestPlace
            Assert.Equal("NG", New ClassOutput().CSV_Output("人事Silent", NewGrid({"氏名"}), "空.csv", place.Root))
            Assert.False(File.Exists(Path.Combine(place.Root, "空.csv")))
        End Using
    End Sub

    ' ---- helpers ------------------------------------------------------------------------------

    ''' <summary>The first shift column: its header holds a line break (shift name, then 日直／当直).</summary>
    Private Shared Function FirstShiftColumn(grid As DataGridView) As Integer
        Return grid.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.HeaderText.Contains(vbCrLf)).Index
    End Function

    ''' <summary>Every cell of the grid's first columns, read from the sheet from (row, col) on.</summary>
    Private Shared Sub AssertSameCells(grid As DataGridView, ws As IXLWorksheet, row As Integer, col As Integer, columns As Integer)
        Dim filled As Integer = 0
        For r As Integer = 0 To grid.Rows.Count - 1
            For c As Integer = 0 To columns - 1
                Dim expected As String = Trim(CStr(grid.Rows(r).Cells(c).Value)).Replace(vbCrLf, vbLf)   ' a cell keeps LF alone
                Assert.Equal(expected, ws.Cell(row + r, col + c).GetString())
                If expected.Length > 2 Then filled += 1
            Next
        Next
        Assert.True(filled > 0, "the grid holds names")
    End Sub

    Private Shared Function NewGrid(headers() As String, ParamArray rows()() As String) As DataGridView
        Dim grid As New DataGridView With {.AllowUserToAddRows = False}
        For Each h As String In headers
            grid.Columns.Add(h, h)
        Next
        For Each r() As String In rows
            grid.Rows.Add(r)
        Next
        Return grid
    End Function

    ''' <summary>The colours of a pasted window's picture over a rectangle of the screen.</summary>
    Private Shared Function PastedColors(image As Stream, form As Form, onScreen As Rectangle) As List(Of Integer)
        Using img As New Bitmap(image)
            Return (From y In Enumerable.Range(onScreen.Top, onScreen.Height) From x In Enumerable.Range(onScreen.Left, onScreen.Width)
                    Select img.GetPixel(x - form.Left, y - form.Top).ToArgb()).Distinct().ToList()
        End Using
    End Function

    ''' <summary>Shows the form, runs its Excel button's handler and opens the workbook the stand-in wrote.</summary>
    Private Shared Function ExportFrom(form As Form, template As String) As XLWorkbook
        form.Show()
        CallHandler(form, "Btn_Excel_Click", Nothing, EventArgs.Empty)
        Return New XLWorkbook(ShownCopy(template))
    End Function

    ''' <summary>The workbook the stand-in wrote when the export showed or printed it.</summary>
    Private Shared Function ShownCopy(template As String) As String
        Dim files() As String = Directory.GetFiles(Path.Combine(Environment.CurrentDirectory, "Output"), template & "_*.xlsx")
        Assert.Single(files)
        Return files(0)
    End Function

End Class
