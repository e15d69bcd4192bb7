Imports System.IO
Imports System.Reflection
Imports System.Text
Imports ClosedXML.Excel
Imports DevClassLib
Imports PersonWorkExec

''' <summary>
''' J18/J19 Excel exports through the Excel stand-in (stubs/Excel): each export is called as its
''' caller calls it and the written workbook (or CSV) is read back. Dialogs are answered by a
''' DialogDriver; "display only" in Excel_PersonWork's dialog makes the stand-in write the shown
''' workbook to Output\&lt;template&gt;_&lt;time&gt;.xlsx under the working folder.
''' </summary>
Public Class ExcelExportTests

    ' ---- ClassExcel library calls (J19) -------------------------------------------------------

    <Fact>
    Public Sub ExcelPrintWritesTheGridUnderItsTitleToTheChosenFile()
        Using place As New TestPlace, drv As New DialogDriver()
            Dim target As String = Path.Combine(place.Root, "詳細一覧.xlsx")
            drv.SaveAs = target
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
        End Using
    End Sub

    <Fact>
    Public Sub LabelPrintFillsTheLabelSheetFromTheDeviceAndTheLabelConfig()
        Using place As New TestPlace, drv As New DialogDriver()
            Dim cfg As New ClassConfig
            cfg.KeyD_Config.M90_configname = "DevArrangeLabelPrint"
            Assert.Equal("OK", cfg.ConfigSelect("14", cfg.KeyD_Config, ""))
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

    <Fact>
    Public Sub UsageGuidePrintLaysTheIconLegendOutFromTheConfig()
        Using place As New TestPlace, drv As New DialogDriver()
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

    <Fact>
    Public Sub GetSheetNameListsTheSheetsOfAWorkbook()
        Using place As New TestPlace
            Dim names() As String = Nothing
            Assert.Equal("OK", New ClassExcel().Get_SheetName(Path.Combine(place.DataDir, "Excel", "日当直日誌.xlsx"), 1, names))
            Assert.Equal({Nothing, "日当直日誌ハードコピー", "日当直日誌縦"}, names)
        End Using
    End Sub

    <Fact>
    Public Sub GetSheetNameOfAMissingFileIsNG()
        Using place As New TestPlace
            Dim names() As String = {"x"}
            Assert.Equal("NG", New ClassExcel().Get_SheetName(Path.Combine(place.Root, "無い.xlsx"), 1, names))
            Assert.Null(names)
        End Using
    End Sub

    <Fact>
    Public Sub ExcelToDt2ReadsEverySheetRowIntoTheTable()
        Using place As New TestPlace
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
        End Using
    End Sub

    ' ---- ClassOutput library calls (J19) ------------------------------------------------------

    <Fact>
    Public Sub ExcelOutputNumbersTheRowsAndSavesWhereTheUserChose()
        Using place As New TestPlace, drv As New DialogDriver()
            Dim target As String = Path.Combine(place.Root, "出力.xlsx")
            drv.SaveAs = target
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

    <Fact>
    Public Sub ExcelOutputPWJSilentSavesToTheGivenNameAndFolder()
        Using place As New TestPlace, drv As New DialogDriver()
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
            Assert.Empty(drv.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ExcelOutputPWJAsksForTheFileAndSavesThere()
        Using place As New TestPlace, drv As New DialogDriver()
            Dim target As String = Path.Combine(place.Root, "日誌.xlsx")
            drv.SaveAs = target
            Dim grid As DataGridView = NewGrid({"日付", "日誌"}, {"2026/12/15", "救急外来 5名"})

            Assert.Equal("OK", New ClassOutput().Excel_OutputPWJ("DataOutputPWJ", "Meiryo UI", 10, grid, 1, "日誌", "12月"))

            Using wb As New XLWorkbook(target)
                Assert.Equal("救急外来 5名", wb.Worksheet(1).Cell("B2").GetString())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ExcelOutputPWJSilentWithoutTheTemplateIsNGWithoutAMessage()
        Using place As New TestPlace, drv As New DialogDriver()
            File.Delete(Path.Combine(place.DataDir, "Excel", "一覧表タイトルなし.xlsx"))
            Dim grid As DataGridView = NewGrid({"日付"}, {"2026/12/14"})

            Assert.Equal("NG", New ClassOutput().Excel_OutputPWJ("DataOutputPWJ_Silent", "Meiryo UI", 10, grid, 1, "日誌", "12月"))
            Assert.Empty(drv.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CsvOutputSilentWritesShiftJisLinesToTheFolder()
        Using place As New TestPlace
            Dim grid As DataGridView = NewGrid({"氏名", "内線"}, {"春山　一郎", "7101"}, {"夏川　二郎", "7102"})

            Assert.Equal("OK", New ClassOutput().CSV_Output("人事Silent", grid, "名簿.csv", place.Root))

            Assert.Equal({"氏名,内線", "春山　一郎,7101", "夏川　二郎,7102"},
                         File.ReadAllLines(Path.Combine(place.Root, "名簿.csv"), Encoding.GetEncoding("Shift_JIS")))
        End Using
    End Sub

    <Fact>
    Public Sub CsvOutputSilentOfAnEmptyGridIsNG()
        Using place As New TestPlace
            Assert.Equal("NG", New ClassOutput().CSV_Output("人事Silent", NewGrid({"氏名"}), "空.csv", place.Root))
            Assert.False(File.Exists(Path.Combine(place.Root, "空.csv")))
        End Using
    End Sub

    ' ---- helpers ------------------------------------------------------------------------------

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

    ''' <summary>The workbook the stand-in wrote when the export showed or printed it.</summary>
    Private Shared Function ShownCopy(template As String) As String
        Dim files() As String = Directory.GetFiles(Path.Combine(Environment.CurrentDirectory, "Output"), template & "_*.xlsx")
        Assert.Single(files)
        Return files(0)
    End Function

    ''' <summary>
    ''' Answers the dialogs an export shows. A WinForms timer ticks inside each modal dialog's
    ''' message loop: MessageDialog gets the next of Choices (1 first button, 2 second, 0 closes
    ''' it unanswered), a message box is recorded in Messages and answered with its first button
    ''' (OK), a save dialog gets SaveAs (or is cancelled when SaveAs is Nothing).
    ''' </summary>
    Friend Class DialogDriver
        Implements IDisposable

        Public ReadOnly Messages As New List(Of String)
        Public SaveAs As String = Nothing
        Private ReadOnly _choices As Queue(Of Integer)
        Private ReadOnly _timer As New Timer With {.Interval = 100}
        Private Shared ReadOnly Any As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

        Public Sub New(ParamArray choices() As Integer)
            _choices = New Queue(Of Integer)(choices)
            AddHandler _timer.Tick, AddressOf Answer
            _timer.Start()
        End Sub

        Private Sub Answer(sender As Object, e As EventArgs)
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If Not f.Visible Then Continue For
                If TypeOf f Is MessageDialog Then
                    Dim d As MessageDialog = DirectCast(f, MessageDialog)
                    Dim choice As Integer = If(_choices.Count > 0, _choices.Dequeue(), 2)
                    If choice = 0 Then
                        d.Close()
                    ElseIf d.Panel2.Visible Then
                        If choice = 1 Then d.BtnFunc3.PerformClick() Else d.BtnFunc4.PerformClick()
                    Else
                        If choice = 1 Then d.BtnFunc1.PerformClick() Else d.BtnFunc2.PerformClick()
                    End If
                ElseIf f.GetType().Name = "MessageBoxForm" Then
                    Messages.Add(CStr(f.GetType().GetField("msgbox_text", Any).GetValue(f)))
                    DirectCast(f.GetType().GetField("buttons", Any).GetValue(f), Button())(0).PerformClick()
                ElseIf f.GetType().Name = "DialogForm" Then
                    Dim dlg As Object = f.GetType().GetField("owner", Any).GetValue(f)
                    If TypeOf dlg Is FileDialog AndAlso SaveAs IsNot Nothing Then
                        DirectCast(GetType(FileDialog).GetField("fileNameComboBox", Any).GetValue(dlg), ComboBox).Text = SaveAs
                        DirectCast(GetType(FileDialog).GetField("openSaveButton", Any).GetValue(dlg), Button).PerformClick()
                    Else
                        f.DialogResult = DialogResult.Cancel
                    End If
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _timer.Stop()
            _timer.Dispose()
        End Sub
    End Class

End Class
