' Handles the grid's context menu and pastes tab-separated clipboard text of staff names into the
' schedule grid. The menu handler acts on the caption of the clicked item and sends it to copy,
' the paste variants, delete, resize, redisplay, the week-start toggle or phone-number editing.
' GridMain_Paste splits the clipboard into lines and cells and maps each target cell to a day and
' a slot in PersonDisp. It looks up the name's code, name and phone in TantouList and writes both
' the grid cell and the record. It then calls Save_ChangeRec, LogWrite, PersonRec_SummaryAdd and
' GridSub_RefreshCnt, so the per-person counts follow both the replaced and the new person.
' Ini_InputMode and ChkCalendarSeparate choose one of three grid layouts, each with its own row
' and column arithmetic.
Imports DevClassLib.CommonClass

Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form

    '----- 選択されたコンテキストメニューによる処理 -----
    Private Sub MenuMain_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuMain.ItemClicked
        ' The menu is closed first so it does not stay over the grid while dialogs run.
        MenuMain.Hide()

        ' Dispatch is by caption text, so renaming a menu item without changing its Case string
        ' makes that item do nothing.
        Select Case e.ClickedItem.Text
            Case "コピー"
                ' The grid is given focus before its selected cells are read into a clipboard data
                ' object.
                GridMain.Focus()
                ' Mono の DataGridView は Ctrl+C でクリップボードへ写さないため、選択セルの内容を直接渡す
                Clipboard.SetDataObject(GridMain.GetClipboardContent())
            Case "貼り付け"
                ' The plain paste uses the default empty mode, which runs the normal name-paste
                ' path below.
                Call GridMain_Paste()
            Case "貼り付け (縦横変換)"
            Case "貼り付け (電話番号付)"
                ' The mode string "WithTel" is passed so the phone-aware paste routine can tell
                ' its variant apart.
                Call GridMain_PasteWithTel("WithTel")
            Case "貼り付け (定型カレンダー)"
                Call GridMain_PasteCalendar("")
            Case "貼り付け (縦データ)"
                ' The direction of the month data is passed as a one-character string, "縦" here
                ' and "横" in the next case.
                Call GridMain_PasteMonth("縦")
            Case "貼り付け (横データ)"
                Call GridMain_PasteMonth("横")
            Case "削除"
                Call GridMain_Delete("")
            Case "一括削除"
                ' "Month" selects bulk deletion, while the empty string in the previous case
                ' deletes only the selection.
                Call GridMain_Delete("Month")
            Case "全削除（当月）"
            Case "全選択"
            Case "標準サイズ"
                ' A maximized window does not visibly take a new Size, so it is restored to Normal
                ' first and then laid out again by Form_Resize.
                If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
                Me.Size = New Size(Form_StartWidth, Form_StartHeight)
                Call Form_Resize()
            Case "再表示"
                Call TargetDate_Change(0)
            Case "開始曜日切替"
                ' The flag is flipped before GridMain_Init so the grid is rebuilt with the new
                ' first weekday, and only then refilled by GridMain_ReDisp; reversing the order
                ' would refill the old layout.
                IsMondayStart = Not IsMondayStart
                Call GridMain_Init()
                Call GridMain_ReDisp()
            Case "番号変更"
                Call CommonTel_Edit()
        End Select
    End Sub

    '----- 表への貼り付け処理 -----
    Private Sub GridMain_Paste(Optional ByVal mode As String = "")
        ' Despite its name, e holds the caption used for every message box in this routine, not
        ' event arguments.
        Dim e As String = "担当者貼り付け"
        Dim msg As String = ""

        ' When IsInputWaiting reports a pending input state, the paste stops before the clipboard
        ' or the grid is touched.
        If IsInputWaiting(msg, True) Then Exit Sub

        Dim clipExists As Boolean
        Dim startC As Integer = -1, startR As Integer = -1
        Dim c, r As Integer

        ' The paste is anchored at the top-left selected cell; with no selection the user is told
        ' to pick a target and nothing changes.
        If Not GetLeftTopCellIndex(startC, startR) Then
            MessageBox.Show("貼り付け先のセルを選択してください。", e, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' A clipboard without text ends the paste silently.
        If Not Clipboard.ContainsText Then Exit Sub

        ' Line breaks are normalized in two steps, CRLF to LF and then every LF to CRLF, so
        ' "a\r\nb\nc" becomes "a\r\nb\r\nc". Splitting on CR alone then leaves an LF at the start
        ' of each following line, which the StartsWith(vbLf) checks strip later.
        Dim clipText As String = Clipboard.GetText.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        Dim clipLines As String() = clipText.Split(CChar(vbCr))
        ' A jagged array holds one array of tab-separated cells per clipboard line.
        Dim clipLinesArrays(clipLines.Length - 1)() As String
        For i As Integer = 0 To clipLines.Length - 1
            clipLinesArrays(i) = clipLines(i).Split(CChar(vbTab))
        Next

        clipExists = True
        ' clipExists marks a multi-cell paste. A single value such as a bare name gives one line
        ' with one cell and becomes False, which makes problems show dialogs at once. Text ending
        ' in a newline, such as "name\r\n", splits into two lines and counts as multi-cell.
        If clipLinesArrays.Length = 1 AndAlso clipLinesArrays(0).Length = 1 Then clipExists = False

        msg = mode
        If msg = "VHConv" Then
            MessageBox.Show("この機能は開発中のため現在使用できません。", mode, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' strCols grows one entry at a time with ReDim Preserve to collect names that end up in
        ' both slots of a pair; nextColIndx is its length. DateExceptCount counts cells skipped
        ' because their band cannot be filled.
        Dim strCols() As String = Nothing : Dim nextColIndx As Integer = 0
        Dim DateExceptCount As Integer = 0
        Dim strCells As String = Nothing
        Dim tnKb, tnName, tantouNext, TelNo As String
        Dim tantouIndx As Integer
        Dim dayIndx As Integer
        Dim kw As String
        Dim GridInfo As String

        Dim ArrayIndx As Integer
        Dim PreDecCode, PreDecName, PreDecTel As String
        Dim FlgUpd As Boolean
        Dim col_num As String = ""

        ' Clipboard rows beyond the last grid row are dropped, and in each branch cells beyond the
        ' last column are dropped too.
        For i As Integer = 0 To clipLinesArrays.Length - 1
            r = startR + i
            If r >= GridMain.RowCount Then Exit For

            ' In list mode each grid row is one date. Columns 4 to 7 belong to the date in column
            ' 8 and columns 13 to 16 to the date in column 17, so a row carries two dates side by
            ' side.
            If Ini_InputMode = 1 Then
                For j As Integer = 0 To clipLinesArrays(i).Length - 1
                    c = startC + j
                    If c >= GridMain.ColumnCount Then Exit For

                    strCells = clipLinesArrays(i)(j)

                    ' The LF left over from the split is removed. An empty single cell on the
                    ' final line is the trailing newline of the clipboard text, so the row loop
                    ' ends there.
                    If strCells.StartsWith(vbLf) Then
                        strCells = strCells.Substring(1)
                        If strCells = "" AndAlso clipLinesArrays(i).Length = 1 AndAlso i = clipLinesArrays.Length - 1 Then Exit For
                    End If
                    ' Only the eight slot columns are written; pasted values that land on any
                    ' other column are ignored.
                    Select Case c
                        Case 4, 5, 6, 7, 13, 14, 15, 16
                            ' A slot is filled only when its row has a date and the pasted cell is
                            ' not empty.
                            GridInfo = StrNVL(GridMain.Item(If(c < 13, 8, 17), r).Value)
                            If GridInfo <> "" AndAlso strCells <> "" Then
                                Select Case c
                                    ' Columns 4, 5, 13 and 14 are the two slots of band 1, and 6,
                                    ' 7, 15 and 16 the two slots of band 2.
                                    Case 4, 5, 13, 14
                                        kw = WorkTitle1
                                    Case Else
                                        kw = WorkTitle2
                                End Select

                                ' A band titled WorkTitleNonTarget takes no entries. A multi-cell
                                ' paste counts the skip and goes on, while a single-cell paste
                                ' shows a message and stops.
                                If kw = WorkTitleNonTarget Then
                                    If clipExists Then
                                        DateExceptCount += 1
                                        Continue For
                                    Else
                                        MessageBox.Show("勤務帯名称が「" & WorkTitleNonTarget & "」のエリアには登録できません。", e, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Exit Sub
                                    End If
                                End If

                                '貼り付け元データのコード取得
                                tantouIndx = GetTantouIndex(strCells, "name")
                                ' A name not found in TantouList is written with the "#未登録:"
                                ' prefix. The record, the log and the counts are left untouched
                                ' for that cell.
                                If tantouIndx = -1 Then
                                    GridMain(c, r).Value = "#未登録:" & strCells
                                    Continue For
                                Else
                                    tnKb = TantouList(tantouIndx).TantouCode
                                    tnName = TantouList(tantouIndx).TantouName
                                    TelNo = TantouList(tantouIndx).TelNo
                                End If
                                ' When a common number is configured, a person with no phone of
                                ' their own gets the selected common number.
                                If R_CommonTel <> "" AndAlso TelNo = "" Then TelNo = R_SelectedCommonTel

                                '貼り付け先データか比較用データ取得
                                Select Case c
                                    ' Slots come in pairs, 4/5, 6/7, 13/14 and 15/16, so the
                                    ' partner cell is the one to the right of a first slot or to
                                    ' the left of a second slot. It is compared so the same person
                                    ' is not entered twice for one band.
                                    Case 4, 6, 13, 15
                                        tantouNext = StrNVL(GridMain.Item(c + 1, r).Value).Trim
                                    Case Else
                                        tantouNext = StrNVL(GridMain.Item(c - 1, r).Value).Trim
                                End Select


                                ' A duplicate is only collected for the final warning in
                                ' multi-cell mode. A single paste asks first and defaults to No,
                                ' and No abandons the paste.
                                If tantouNext <> "" AndAlso tnName = tantouNext Then
                                    If clipExists Then
                                        ReDim Preserve strCols(nextColIndx)
                                        strCols(nextColIndx) = tantouNext
                                        nextColIndx += 1
                                    Else
                                        If MessageBox.Show("「" & tnName & "」は既に登録済みです。このまま登録しますか？", e, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                                            Exit Sub
                                        End If
                                    End If
                                End If
                                GridMain(c, r).Value = tnName

                                ' The day of month of the row's date gives the day index, and the
                                ' first index 0 addresses the days of the displayed range.
                                dayIndx = CDate(GridInfo).Day - 1

                                With PersonDisp(0, dayIndx)
                                    PreDecCode = "" : PreDecName = "" : PreDecTel = ""
                                    FlgUpd = False

                                    ' Every case saves the previous code, name and phone, then
                                    ' writes the new ones. The update flag is set only when a
                                    ' different person was already there; an empty slot or the
                                    ' same code gives False.
                                    Select Case c
                                        Case 4, 13
                                            ArrayIndx = 0
                                            PreDecCode = .Col1_Code(ArrayIndx) : PreDecName = .Col1_Name(ArrayIndx) : PreDecTel = .Col1_Tel(ArrayIndx)
                                            .Col1_Code(ArrayIndx) = tnKb : .Col1_Name(ArrayIndx) = tnName : .Col1_Tel(ArrayIndx) = TelNo
                                            FlgUpd = (PreDecCode <> "" AndAlso PreDecCode <> tnKb)
                                            .Col1_UpdFlg(ArrayIndx) = FlgUpd

                                            col_num = "1"
                                        Case 5, 14
                                            ArrayIndx = 1
                                            PreDecCode = .Col1_Code(ArrayIndx) : PreDecName = .Col1_Name(ArrayIndx) : PreDecTel = .Col1_Tel(ArrayIndx)
                                            .Col1_Code(ArrayIndx) = tnKb : .Col1_Name(ArrayIndx) = tnName : .Col1_Tel(ArrayIndx) = TelNo
                                            FlgUpd = (PreDecCode <> "" AndAlso PreDecCode <> tnKb)
                                            .Col1_UpdFlg(ArrayIndx) = FlgUpd

                                            col_num = "1"
                                        Case 6, 15
                                            ArrayIndx = 0
                                            PreDecCode = .Col2_Code(ArrayIndx) : PreDecName = .Col2_Name(ArrayIndx) : PreDecTel = .Col2_Tel(ArrayIndx)
                                            .Col2_Code(ArrayIndx) = tnKb : .Col2_Name(ArrayIndx) = tnName : .Col2_Tel(ArrayIndx) = TelNo
                                            FlgUpd = (PreDecCode <> "" AndAlso PreDecCode <> tnKb)
                                            .Col2_UpdFlg(ArrayIndx) = FlgUpd

                                            col_num = "2"
                                        Case 7, 16
                                            ArrayIndx = 1
                                            PreDecCode = .Col2_Code(ArrayIndx) : PreDecName = .Col2_Name(ArrayIndx) : PreDecTel = .Col2_Tel(ArrayIndx)
                                            .Col2_Code(ArrayIndx) = tnKb : .Col2_Name(ArrayIndx) = tnName : .Col2_Tel(ArrayIndx) = TelNo
                                            FlgUpd = (PreDecCode <> "" AndAlso PreDecCode <> tnKb)
                                            .Col2_UpdFlg(ArrayIndx) = FlgUpd

                                            col_num = "2"
                                    End Select

                                    ' The cell color follows the update flag, so replacing a
                                    ' different person stands out.
                                    GridMain(c, r).Style.ForeColor = If(FlgUpd, Color_Upd, Color_Normal)
                                    ' Save_ChangeRec receives the same range index, band and day
                                    ' as the record that was just changed.
                                    Call Save_ChangeRec(0, col_num, dayIndx)

                                    ' The log gets the slot as 1 or 2, together with the new and
                                    ' the previous code, name and phone.
                                    Call LogWrite("U", "Paste", col_num, CDate(GridInfo), CStr(1 + ArrayIndx), tnKb, tnName, TelNo, PreDecCode, PreDecName, PreDecTel)

                                    ' In a single-line If, both colon-joined calls depend on the
                                    ' condition. The replaced person's count goes down before the
                                    ' new person's goes up, so re-pasting the same code leaves the
                                    ' count unchanged after -1 then +1.
                                    If PreDecCode <> "" Then Call PersonRec_SummaryAdd(PreDecCode, col_num, -1) : Call GridSub_RefreshCnt(PreDecCode, col_num)
                                    Call PersonRec_SummaryAdd(tnKb, col_num, 1)
                                    Call GridSub_RefreshCnt(tnKb, col_num)
                                End With
                            End If
                    End Select
                Next
            Else
                ' In calendar mode, checked means separate mode with three grid rows per week, and
                ' unchecked means four rows per week with two columns per day.
                Select Case ChkCalendarSeparate.Checked
                    Case True
                        ' Rows with r Mod 3 = 0 hold no slots and are skipped, as are their
                        ' clipboard cells. Rows with remainder 1 are slot 0 and rows with
                        ' remainder 2 are slot 1.
                        Dim r_mod As Integer = r Mod 3
                        Select Case r_mod
                            Case 1, 2
                                For j As Integer = 0 To clipLinesArrays(i).Length - 1
                                    c = startC + j
                                    If c >= GridMain.ColumnCount Then Exit For

                                    strCells = clipLinesArrays(i)(j)

                                    If strCells.StartsWith(vbLf) Then
                                        strCells = strCells.Substring(1)
                                        If strCells = "" AndAlso clipLinesArrays(i).Length = 1 AndAlso i = clipLinesArrays.Length - 1 Then Exit For
                                    End If
                                    ' Hidden columns and empty values are skipped. Columns below 7
                                    ' are band 1 and the rest band 2, with c Mod 7 giving the
                                    ' weekday position.
                                    If GridMain.Columns(c).Visible AndAlso strCells <> "" Then
                                        If c < 7 Then
                                            kw = WorkTitle1
                                        Else
                                            kw = WorkTitle2
                                        End If

                                        If kw = WorkTitleNonTarget Then
                                            If clipExists Then
                                                DateExceptCount += 1
                                                Continue For
                                            Else
                                                MessageBox.Show("勤務帯名称が「" & WorkTitleNonTarget & "」のエリアには登録できません。", e, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Exit Sub
                                            End If
                                        End If

                                        '貼り付け元データのコード取得
                                        tantouIndx = GetTantouIndex(strCells, "name")
                                        ' An unknown name is marked in the cell only, exactly as
                                        ' in list mode.
                                        If tantouIndx = -1 Then
                                            GridMain(c, r).Value = "#未登録:" & strCells
                                            Continue For
                                        Else
                                            tnKb = TantouList(tantouIndx).TantouCode
                                            tnName = TantouList(tantouIndx).TantouName
                                            TelNo = TantouList(tantouIndx).TelNo
                                        End If
                                        If R_CommonTel <> "" AndAlso TelNo = "" Then TelNo = R_SelectedCommonTel

                                        '貼り付け先データか比較用データ取得
                                        If r Mod 3 = 1 Then
                                            tantouNext = StrNVL(GridMain.Item(c, r + 1).Value).Trim
                                        Else
                                            tantouNext = StrNVL(GridMain.Item(c, r - 1).Value).Trim
                                        End If
                                        If tantouNext <> "" AndAlso tnName = tantouNext Then
                                            If clipExists Then
                                                ReDim Preserve strCols(nextColIndx)
                                                strCols(nextColIndx) = tantouNext
                                                nextColIndx += 1
                                            Else
                                                If MessageBox.Show("「" & tnName & "」は既に登録済みです。このまま登録しますか？", e, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                                                    Exit Sub
                                                End If
                                            End If
                                        End If
                                        GridMain(c, r).Value = tnName

                                        ' For example, r = 4 and c = 9 with CalendarFirstWeek = 3
                                        ' give sr = 1, sc = 2 and dayNum = 7 + 2 - 3 + 2 = 8, so
                                        ' the date is CalendarStartDay plus 7 days.
                                        Dim sr As Integer = CInt(r \ 3)
                                        Dim sc As Integer = c Mod 7
                                        Dim dayNum As Integer = sr * 7 + sc - CalendarFirstWeek + 2
                                        Dim kwDate As Date = CalendarStartDay.AddDays(dayNum - 1)

                                        Dim firstNBDayIndx As Integer
                                        ' Day numbers from 1 to CalendarDayCount use range index 0
                                        ' and dayNum - 1. Cells before the range, such as r = 1, c
                                        ' = 0 with CalendarFirstWeek = 3 giving dayNum -1, use
                                        ' index 2, and cells after it use index 1. Outside the
                                        ' range the day index comes from the computed date's day
                                        ' of month.
                                        If dayNum >= 1 AndAlso dayNum <= CalendarDayCount Then
                                            firstNBDayIndx = 0
                                            dayIndx = dayNum - 1
                                        Else
                                            firstNBDayIndx = If(dayNum <= 0, 2, 1)
                                            dayIndx = kwDate.Day - 1
                                        End If

                                        With PersonDisp(firstNBDayIndx, dayIndx)
                                            PreDecCode = "" : PreDecName = "" : PreDecTel = ""
                                            FlgUpd = False

                                            '1行目判定
                                            If c < 7 Then
                                                ' The slot follows the row within the week block,
                                                ' not the column.
                                                ArrayIndx = If(r Mod 3 = 1, 0, 1)
                                                PreDecCode = .Col1_Code(ArrayIndx) : PreDecName = .Col1_Name(ArrayIndx) : PreDecTel = .Col1_Tel(ArrayIndx)
                                                .Col1_Code(ArrayIndx) = tnKb : .Col1_Name(ArrayIndx) = tnName : .Col1_Tel(ArrayIndx) = TelNo
                                                FlgUpd = (PreDecCode <> "" AndAlso PreDecCode <> tnKb)
                                                .Col1_UpdFlg(ArrayIndx) = FlgUpd
                                                col_num = "1"
                                            Else
                                                ArrayIndx = If(r Mod 3 = 1, 0, 1)
                                                PreDecCode = .Col2_Code(ArrayIndx) : PreDecName = .Col2_Name(ArrayIndx) : PreDecTel = .Col2_Tel(ArrayIndx)
                                                .Col2_Code(ArrayIndx) = tnKb : .Col2_Name(ArrayIndx) = tnName : .Col2_Tel(ArrayIndx) = TelNo
                                                FlgUpd = (PreDecCode <> "" AndAlso PreDecCode <> tnKb)
                                                .Col2_UpdFlg(ArrayIndx) = FlgUpd
                                                col_num = "2"
                                            End If

                                            GridMain(c, r).Style.ForeColor = If(FlgUpd, Color_Upd, Color_Normal)
                                            ' The range index found above is passed on so changes
                                            ' to spill-over days are saved against the right
                                            ' block.
                                            Call Save_ChangeRec(firstNBDayIndx, col_num, dayIndx)

                                            ' kwDate is logged here, because the calendar cell has
                                            ' no date column to read.
                                            Call LogWrite("U", "Paste", col_num, kwDate, CStr(1 + ArrayIndx), tnKb, tnName, TelNo, PreDecCode, PreDecName, PreDecTel)

                                            If PreDecCode <> "" Then
                                                '置き換え前の人の勤務数をマイナス
                                                Call PersonRec_SummaryAdd(PreDecCode, col_num, -1)
                                                Call GridSub_RefreshCnt(PreDecCode, col_num)
                                            End If
                                            '貼り付ける人の勤務数をプラス
                                            Call PersonRec_SummaryAdd(tnKb, col_num, 1)
                                            Call GridSub_RefreshCnt(tnKb, col_num)
                                        End With
                                    End If
                                Next
                        End Select
                    Case False
                        ' Rows with r Mod 4 equal to 2 or 3 hold slots 0 and 1; rows with
                        ' remainder 0 or 1 are skipped along with their clipboard cells.
                        Select Case r Mod 4
                            Case 2, 3
                                For j As Integer = 0 To clipLinesArrays(i).Length - 1
                                    c = startC + j
                                    If c >= GridMain.ColumnCount Then Exit For

                                    strCells = clipLinesArrays(i)(j)

                                    If strCells.StartsWith(vbLf) Then
                                        strCells = strCells.Substring(1)
                                        If strCells = "" AndAlso clipLinesArrays(i).Length = 1 AndAlso i = clipLinesArrays.Length - 1 Then Exit For
                                    End If
                                    ' Even columns are band 1 and odd columns band 2 of the same
                                    ' day.
                                    If GridMain.Columns(c).Visible AndAlso strCells <> "" Then
                                        If c Mod 2 = 0 Then
                                            kw = WorkTitle1
                                        Else
                                            kw = WorkTitle2
                                        End If

                                        If kw = WorkTitleNonTarget Then
                                            If clipExists Then
                                                DateExceptCount += 1
                                                Continue For
                                            Else
                                                MessageBox.Show("勤務帯名称が「" & WorkTitleNonTarget & "」のエリアには登録できません。", e, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Exit Sub
                                            End If
                                        End If

                                        '貼り付け元データのコード取得
                                        tantouIndx = GetTantouIndex(strCells, "name")
                                        If tantouIndx = -1 Then
                                            GridMain(c, r).Value = "#未登録:" & strCells
                                            Continue For
                                        Else
                                            tnKb = TantouList(tantouIndx).TantouCode
                                            tnName = TantouList(tantouIndx).TantouName
                                            TelNo = TantouList(tantouIndx).TelNo
                                        End If
                                        If R_CommonTel <> "" AndAlso TelNo = "" Then TelNo = R_SelectedCommonTel

                                        '貼り付け先データ取得
                                        If r Mod 4 = 2 Then
                                            tantouNext = StrNVL(GridMain.Item(c, r + 1).Value).Trim
                                        Else
                                            tantouNext = StrNVL(GridMain.Item(c, r - 1).Value).Trim
                                        End If
                                        If tantouNext <> "" AndAlso tnName = tantouNext Then
                                            If clipExists Then
                                                ReDim Preserve strCols(nextColIndx)
                                                strCols(nextColIndx) = tantouNext
                                                nextColIndx += 1
                                            Else
                                                If MessageBox.Show("「" & tnName & "」は既に登録済みです。このまま登録しますか？", e, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                                                    Exit Sub
                                                End If
                                            End If
                                        End If
                                        GridMain(c, r).Value = tnName

                                        ' For example, r = 6 and c = 5 with CalendarFirstWeek = 1
                                        ' give sr = 1, sc = 2 and dayNum = 7 + 2 - 1 + 2 = 10.
                                        Dim sr As Integer = CInt(r \ 4)
                                        Dim sc As Integer = CInt(c \ 2)
                                        Dim dayNum As Integer = sr * 7 + sc - CalendarFirstWeek + 2
                                        Dim kwDate As Date = CalendarStartDay.AddDays(dayNum - 1)

                                        Dim firstNBDayIndx As Integer
                                        ' Range selection follows the same rule as in separate
                                        ' mode: 0 inside the range, 2 before it and 1 after it.
                                        If dayNum >= 1 AndAlso dayNum <= CalendarDayCount Then
                                            firstNBDayIndx = 0
                                            dayIndx = dayNum - 1
                                        Else
                                            firstNBDayIndx = If(dayNum <= 0, 2, 1)
                                            dayIndx = kwDate.Day - 1
                                        End If

                                        With PersonDisp(firstNBDayIndx, dayIndx)
                                            PreDecCode = "" : PreDecName = "" : PreDecTel = ""
                                            FlgUpd = False

                                            '1行目判定
                                            If c Mod 2 = 0 Then
                                                ' r Mod 4 = 2 is slot 0 and r Mod 4 = 3 is slot 1,
                                                ' for either band.
                                                ArrayIndx = If(r Mod 4 = 2, 0, 1)
                                                PreDecCode = .Col1_Code(ArrayIndx) : PreDecName = .Col1_Name(ArrayIndx) : PreDecTel = .Col1_Tel(ArrayIndx)
                                                .Col1_Code(ArrayIndx) = tnKb : .Col1_Name(ArrayIndx) = tnName : .Col1_Tel(ArrayIndx) = TelNo
                                                FlgUpd = (PreDecCode <> "" AndAlso PreDecCode <> tnKb)
                                                .Col1_UpdFlg(ArrayIndx) = FlgUpd
                                                col_num = "1"
                                            Else
                                                ArrayIndx = If(r Mod 4 = 2, 0, 1)
                                                PreDecCode = .Col2_Code(ArrayIndx) : PreDecName = .Col2_Name(ArrayIndx) : PreDecTel = .Col2_Tel(ArrayIndx)
                                                .Col2_Code(ArrayIndx) = tnKb : .Col2_Name(ArrayIndx) = tnName : .Col2_Tel(ArrayIndx) = TelNo
                                                FlgUpd = (PreDecCode <> "" AndAlso PreDecCode <> tnKb)
                                                .Col2_UpdFlg(ArrayIndx) = FlgUpd
                                                col_num = "2"
                                            End If

                                            GridMain(c, r).Style.ForeColor = If(FlgUpd, Color_Upd, Color_Normal)
                                            ' The save, the log and the count updates run in the
                                            ' same order as in the other two layouts.
                                            Call Save_ChangeRec(firstNBDayIndx, col_num, dayIndx)

                                            Call LogWrite("U", "Paste", col_num, kwDate, CStr(1 + ArrayIndx), tnKb, tnName, TelNo, PreDecCode, PreDecName, PreDecTel)

                                            If PreDecCode <> "" Then
                                                '置き換え前の人の勤務数をマイナス
                                                Call PersonRec_SummaryAdd(PreDecCode, col_num, -1)
                                                Call GridSub_RefreshCnt(PreDecCode, col_num)
                                            End If
                                            '貼り付ける人の勤務数をプラス
                                            Call PersonRec_SummaryAdd(tnKb, col_num, 1)
                                            Call GridSub_RefreshCnt(tnKb, col_num)
                                        End With
                                    End If
                                Next
                        End Select
                End Select
            End If
        Next

        ' Only multi-cell pastes reach these summaries, because single-cell problems were handled
        ' by dialogs on the spot.
        If clipExists Then
            If nextColIndx > 0 Then
                ' strCols is read only when nextColIndx is above zero, which means it has been
                ' allocated. Distinct lists each duplicated name once, even if several pairs
                ' matched.
                MessageBox.Show("データ貼り付けにより担当者の重複が発生している可能性があります。確認してください。" & vbCrLf & "対象の担当者：" & String.Join(", ", strCols.Distinct()), e, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' The skip count covers every cell dropped in a band that cannot take entries, across
            ' all rows of the paste.
            If DateExceptCount > 0 Then
                MessageBox.Show("勤務帯名称が「" & WorkTitleNonTarget & "」のエリアには登録できません。" & vbCrLf & "スキップした件数：" & CStr(DateExceptCount), e, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If

    End Sub

End Class
