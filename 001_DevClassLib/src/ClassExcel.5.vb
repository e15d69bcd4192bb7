' Fills a copy of an Excel template with schedule or log data and then saves it and shows it in
' Excel, in a mode chosen by a short code. Excel_PersonWork picks the template and output name for
' the mode, asks the user whether to save or only display, checks that the template is not locked,
' and opens it in a hidden Excel instance. The instance and the active sheet are kept in the class
' fields objExcel, objWorkBooks, objWorkBook and objSheet. The per-mode methods, including
' Excel_PersonWork1D here, write into objSheet through those fields, so they are valid only
' between the Open call and the cleanup in Finally.
Partial Public Class ClassExcel

    ' <param name="Proc">処理モード</param>
    ' <param name="XslDir">Excel設定mdb,各種ファイルのパス</param>
    ' <param name="TargetDate">処理する日付 yyyy/mm/dd形式</param>
    ' <param name="DataGridView">DataGridView</param>
    ' <param name="JustDispCnt">一覧に表示する件数</param>
    ' <param name="rShiftName">日当直のシフトNumber</param>
    ' <param name="FontName">フォント名</param>
    ' <param name="FontSize">フォントサイズ</param>
    ' <param name="DataGridViewT">１日表示での担当者３人分のDataGridView</param>
    ' <param name="rShiftName2">１日表示での１人目のシフト</param>
    ' <returns>OK:成功 NG:失敗</returns>
    Public Function Excel_PersonWork(ByVal Proc As String, ByVal XslDir As String, _
                                     ByVal TargetDate As String, _
                                     Optional ByVal DataGridView As DataGridView = Nothing, _
                                     Optional ByVal JustDispCnt As Integer = -1, _
                                     Optional ByVal rShiftName() As String = Nothing, _
                                     Optional ByVal FontName As String = "Meiryo UI", _
                                     Optional ByVal FontSize As Integer = 10, _
                                     Optional ByVal DataGridViewT() As DataGridView = Nothing, _
                                     Optional ByVal rShiftName2() As String = Nothing, _
                                     Optional ByVal rShiftName3() As String = Nothing, _
                                     Optional ByVal DepGrid_Col As Integer = 5, _
                                     Optional ByVal Label_Hizuke As Label = Nothing, _
                                     Optional ByVal Lbl_Rescue As Label = Nothing, _
                                     Optional ByVal Lbl_Holiday As Label = Nothing, _
                                     Optional ByVal ToNityoku As String = "当直", _
                                     Optional ByVal SheetsNo As Integer = 1, _
                                     Optional ByVal ReportType As String = "日勤",
                                     Optional ByVal SleepTime As Integer = 0) As String
        ' Starts as "NG", so every early Exit Function returns "NG". This covers an unknown mode,
        ' a missing or locked template, and cancelling the first dialog.
        Excel_PersonWork = "NG"
        Dim OpenXls As String
        Dim XslFile As String = ""
        Dim SaveXls As String
        Dim MsgTitle As String
        ' Each mode code ("1D", "3D", "1M", "1DR", "SR") maps to its own dialog title, template
        ' file and output name. For "1DR" and "SR", SheetsNo also changes the name: 1 adds
        ' ToNityoku plus a hard-copy suffix, 2 adds only ToNityoku, and any other value leaves
        ' just the date.
        Select Case Proc
            Case "1D"
                MsgTitle = "１日表示 「Excel出力」"
                XslFile = "１日表示.xlsx" '元のEXCELファイル
                SaveXls = "１日表示日当直表(" & TargetDate & ").xlsx" '出力時のファイル名
            Case "3D"
                MsgTitle = "３日表示 「Excel出力」"
                XslFile = "３日表示.xlsx" '元のEXCELファイル
                SaveXls = "３日表示日当直表(" & TargetDate & ").xlsx" '出力時のファイル名
            Case "1M"
                MsgTitle = "１か月表示 「Excel出力」"
                XslFile = "１か月表示.xlsx" '元のEXCELファイル
                SaveXls = "１か月表示日当直表(" & TargetDate & ").xlsx" '出力時のファイル名
            Case "1DR"
                MsgTitle = "日当直日誌  表示 「Excel出力」"
                XslFile = "日当直日誌.xlsx" '元のEXCELファイル
                Select Case SheetsNo
                    Case 1
                        SaveXls = "日当直日誌(" & TargetDate & ")" & ToNityoku & "ﾊｰﾄﾞｺﾋﾟｰ.xlsx" '出力時のファイル名
                    Case 2
                        SaveXls = "日当直日誌(" & TargetDate & ")" & ToNityoku & ".xlsx" '出力時のファイル名
                    Case Else
                        SaveXls = "日当直日誌(" & TargetDate & ").xlsx" '出力時のファイル名
                End Select
            Case "SR"
                MsgTitle = "日誌検索 「Excel出力」"
                XslFile = "日誌検索.xlsx" '元のEXCELファイル
                Select Case SheetsNo
                    Case 1
                        SaveXls = "日誌検索(" & TargetDate & ")" & ToNityoku & "ﾊｰﾄﾞｺﾋﾟｰ.xlsx" '出力時のファイル名
                    Case 2
                        SaveXls = "日誌検索(" & TargetDate & ")" & ToNityoku & ".xlsx" '出力時のファイル名
                    Case Else
                        SaveXls = "日誌検索(" & TargetDate & ").xlsx" '出力時のファイル名
                End Select
            Case Else
                MsgBox("該当する処理はありません。" & vbCrLf & "処理を中止します。", vbOKOnly, "処理結果")
                Exit Function
        End Select
        ' TargetDate is documented as yyyy/mm/dd, so the raw name holds '/' characters. The name
        ' is passed through MakeValidFileName with "_" before it is offered as a file name.
        SaveXls = ClassCommon.MakeValidFileName(SaveXls, "_")
        Dim MessageDialog As MessageDialog = New MessageDialog("この処理はExcelを起動して【" & XslFile & "】にデータを出力します。" & vbCrLf, _
                                                               MsgTitle, _
                                                               "設定した出力先に出力する", _
                                                               "出力先を設定しないで表示のみ行う", _
                                                               "", _
                                                               "1", _
                                                               -1, _
                                                               -1, _
                                                               "", _
                                                               "")
        MessageDialog.ShowDialog()
        Dim select_No As Integer = MessageDialog.ResultNo
        Dim Answer As String = MessageDialog.Result
        MessageDialog.Dispose()

        ' A ResultNo of 0 skips all Excel work and leaves the result "NG". A value of 1 later
        ' leads to the save flow, and any other non-zero value only displays the workbook.
        If select_No <> 0 Then
            Cursor.Current = Cursors.WaitCursor
            Dim ProcResult As String = "OK"
            Dim ObjSheetTitle As String = ""
            ' XslDir is used as a settings key, not a path. The template folder is the "資料先Path"
            ' setting joined to the setting that XslDir names.
            OpenXls = ClassCommon.GetDefault("資料先Path") & ClassCommon.GetDefault(XslDir)
            ' B Excel操作時は全角を使えない
            Dim XlsPath As System.IO.FileInfo = New System.IO.FileInfo(OpenXls & "\" & XslFile) '絶対パスに変換してインスタンスを取得
            Dim XlsFullPath As String = System.IO.Path.Combine(XlsPath.DirectoryName, XlsPath.Name)
            ' E Excel操作時は全角を使えない
            If XlsPath.Exists = False Then
                MsgBox(XslFile & "がありません。" & vbCrLf & "処理を中止します。", vbOKOnly, "処理結果")
                Exit Function
            End If
            ' Renaming the template to ".BK" and back fails while another process holds the file
            ' open. The failure is reported as "in use by another user", and nothing is opened.
            Try
                XlsPath.MoveTo(OpenXls & "\" & XslFile & ".BK")
                XlsPath.MoveTo(OpenXls & "\" & XslFile)
                XlsFullPath = System.IO.Path.Combine(XlsPath.DirectoryName, XlsFullPath)
            Catch ex As Exception
                MessageBox.Show(XlsPath.Name & "は他のユーザーが使用中です。", "処理結果", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End Try
            Try
                ' A new, hidden Excel instance is started through late binding. DisplayAlerts is
                ' off, so later calls such as SaveAs over an existing file run without prompts.
                objExcel = CreateObject("Excel.Application")
                XlsFullPath = System.IO.Path.GetFullPath(XlsFullPath)
                objExcel.Visible = False
                objExcel.DisplayAlerts = False
                objWorkBooks = objExcel.Workbooks
                objWorkBook = objWorkBooks.Open(XlsFullPath)
                ' SheetsNo selects the sheet to fill. ClearContents removes old values but keeps
                ' the template's formatting, so the mode method writes onto a clean, formatted
                ' sheet.
                objSheet = objWorkBook.Sheets(SheetsNo)
                objWorkBook.Sheets(SheetsNo).cells.ClearContents
                objSheet.activate

                ' The mode method fills objSheet through the shared fields. The template file on
                ' disk is written out only through SaveAs under a new name, never saved in place.
                Select Case Proc
                    Case "1D"
                        Excel_PersonWork1D()
                    Case "1M"
                        Excel_PersonWork1M(TargetDate, DataGridView, JustDispCnt, rShiftName, FontName, FontSize, SleepTime)
                    Case "3D"
                        Excel_PersonWork3D(TargetDate, JustDispCnt, rShiftName, FontName, FontSize, DataGridViewT, rShiftName2, rShiftName3, DepGrid_Col, SleepTime)
                    Case "1DR"
                        Excel_PersonWork1DR(TargetDate, JustDispCnt, FontName, FontSize, DataGridViewT, Label_Hizuke, Lbl_Rescue, Lbl_Holiday, ToNityoku, SheetsNo, ReportType, SleepTime)
                    Case "SR"
                        Excel_PersonWorkSR(TargetDate, DataGridView, JustDispCnt, FontName, FontSize, ToNityoku, SheetsNo, ReportType, SleepTime)
                    Case Else
                        MsgBox("該当する処理はありません。" & vbCrLf & "処理を中止します。", vbOKOnly, "処理結果")
                        Exit Function
                End Select
                Cursor.Current = Cursors.Default
                If ProcResult = "OK" Then
                    If select_No = 1 Then
                        Dim XslOutPath As String = ClassCommon.GetDefault("XslOutPath")

                        ' Answer 1 starts the save dialog in the configured output folder under
                        ' "資料先Path". Any other answer starts it on the user's desktop.
                        If Answer = 1 Then
                            OpenXls = ClassCommon.GetDefault("資料先Path") & XslOutPath
                        Else
                            OpenXls = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                        End If
                        Dim TmpXlsFullName As String = SaveXls
                        ' B Excel操作時は全角を使えない
                        Dim ViewXls As String = System.IO.Path.GetFullPath(OpenXls & "\" & SaveXls) '絶対パスに変換してインスタンスを取得
                        ' E Excel操作時は全角を使えない
                        Dim xlsFlePathName As String = ""
                        ' If the dialog is cancelled or throws, xlsFlePathName stays empty, and
                        ' the workbook is then only displayed under the template name.
                        Try
                            Using SaveFileDialog As New System.Windows.Forms.SaveFileDialog
                                SaveFileDialog.Title = "名前を付けて保存"
                                SaveFileDialog.Filter = "Excelファイル|*.xlsx"
                                SaveFileDialog.FileName = TmpXlsFullName
                                SaveFileDialog.InitialDirectory = System.IO.Path.GetFullPath(OpenXls)
                                If SaveFileDialog.ShowDialog() = DialogResult.OK Then
                                    xlsFlePathName = SaveFileDialog.FileName
                                End If
                            End Using
                        Catch ex As Exception
                        End Try
                        If Trim(xlsFlePathName) <> "" Then
                            Dim ViewFleInfo As System.IO.FileInfo = New System.IO.FileInfo(xlsFlePathName)
                            Dim xlsFleName As String = ViewFleInfo.Name
                            ' For a new file, SaveAs writes it directly. For an existing file, the
                            ' same rename round-trip first tests whether it is open elsewhere. If
                            ' it is, SaveAs is skipped and the title falls back to the template
                            ' name for AppActivate.
                            If ViewFleInfo.Exists = False Then
                                objWorkBook.saveas(xlsFlePathName)
                                ObjSheetTitle = ViewFleInfo.Name
                            Else
                                Try
                                    ViewFleInfo.MoveTo(ViewFleInfo.DirectoryName & "\" & _
                                                       ViewFleInfo.Name & ".BK")
                                    ViewFleInfo.MoveTo(ViewFleInfo.DirectoryName & "\" & xlsFleName)
                                    objWorkBook.saveas(xlsFlePathName)
                                    ObjSheetTitle = xlsFleName
                                Catch ex As Exception
                                    '他のユーザーが使用中のため、保存できませんでした。
                                    ObjSheetTitle = XslFile
                                    MessageBox.Show("【" & ViewFleInfo.Name & "】は" & vbCrLf & _
                                                    "他のユーザーが使用中のため保存できませんでした。" & vbCrLf & _
                                                    "【" & XslFile & "】のファイル名で表示のみ行います。", _
                                                    "処理結果", _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Warning)
                                End Try
                            End If
                        Else
                            ObjSheetTitle = XslFile
                            MessageBox.Show("【名前を付けて保存】はキャンセルされました。" & vbCrLf & _
                                            "【" & XslFile & "】のファイル名で表示のみ行います。", _
                                            "処理結果", _
                                            MessageBoxButtons.OK, _
                                            MessageBoxIcon.Warning)
                        End If
                    Else
                        ObjSheetTitle = XslFile
                    End If
                    ' Excel is made visible only after filling and saving, so the user never sees
                    ' the sheet being built.
                    objExcel.Visible = True
                    ' AppActivate matches the window title, which carries the workbook name. This
                    ' must therefore be the saved file name, or the template name when nothing was
                    ' saved. With no such window (no Excel process) there is nothing to bring forward.
                    Try : AppActivate(ObjSheetTitle) : Catch ex As ArgumentException : End Try
                    ' Sheet 1 and cell A1 are selected regardless of SheetsNo, so the workbook
                    ' opens at the top of its first sheet.
                    objSheet = objWorkBook.Sheets(1)
                    objSheet.activate
                    objSheet.Cells(1, 1).Select()
                End If
            Catch ex As Exception
                MsgBox(ex.Message, vbOKOnly, "Excel")
                ProcResult = "ERR"
            Finally
                ' COM references are released from child to parent so that no workbook or sheet
                ' wrapper keeps the Excel process alive.
                If IsNothing(objWorkBook) = False Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objWorkBook) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBook)
                    objWorkBook = Nothing
                End If
                If IsNothing(objWorkBooks) = False Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objWorkBooks) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBooks)
                    objWorkBooks = Nothing
                End If
                If IsNothing(objSheet) = False Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objSheet) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objSheet)
                    objSheet = Nothing
                End If
                ' On success Excel is only released, not quit, so the visible workbook stays open
                ' for the user. After an exception Quit closes the hidden instance so no stray
                ' Excel process remains.
                If ProcResult = "OK" Then
                    If IsNothing(objExcel) = False Then
                        If System.Runtime.InteropServices.Marshal.IsComObject(objExcel) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
                        objExcel = Nothing
                    End If
                Else
                    If IsNothing(objExcel) = False Then
                        objExcel.Quit()
                        If System.Runtime.InteropServices.Marshal.IsComObject(objExcel) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
                        objExcel = Nothing
                    End If
                End If
                ' Forces the released COM wrappers to be finalized now rather than at some later
                ' collection.
                GC.Collect()

            End Try
            Cursor.Current = Cursors.Default
            ' "OK" is returned only when the Excel work ran without an exception. A cancelled save
            ' dialog still counts as "OK" because the workbook is displayed.
            If ProcResult = "OK" Then
                Excel_PersonWork = "OK"
            End If
        End If
    End Function

    ''' <summary>
    ''' Pastes the clipboard contents into A1 of the active sheet and shrinks the pasted shape to
    ''' 65% of its original size. For example, a picture 1000 points wide becomes 650. Paste leaves
    ''' the pasted shape as Excel's Selection, which is why ShapeRange is read from
    ''' objExcel.Selection right afterwards. The True argument scales from the original size, so
    ''' repeated calls do not compound the shrink.
    ''' </summary>
    Private Sub Excel_PersonWork1D()

        objSheet.Activate()
        objSheet.Range("A1").Select
        objSheet.Paste
        objExcel.Selection.ShapeRange.ScaleWidth(0.65, True)
        objExcel.Selection.ShapeRange.ScaleHeight(0.65, True)
    End Sub
End Class
