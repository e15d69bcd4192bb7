' Turns tab-separated clipboard text of staff names into assignments on the form's grid. One
' method handles the week-calendar layout, another handles day-per-line month data, and a helper
' maps a grid column to work area "1" or "2". Both paste methods follow the same path: guard
' checks, parse the clipboard into a jagged array, show a yellow preview and a confirmation, then
' resolve each name through GetTantouIndex against TantouList and write code, name and phone into
' PersonDisp slots. Each change is recorded through LogSpool between a "Clear" and a "Write" call,
' after which Save_ChangeRec and the two redisplay methods run. Names that cannot be resolved are
' kept with their position, written into the grid as "#未登録:" markers after the redisplay, and
' listed in a warning.
Imports DevClassLib

Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form

    '担当者マスタ

    'カレンダー

    '表示データ

    '勤務帯名称

    '共通連絡先変数（同じ連絡先は何回も入力しない）

    '初期設定 Ini_InputMode
    '0:縦型レイアウト横スクロール可
    '1:全面カレンダー
    '2:カレンダーと縦型を切換えるタイプ
    '3:縦型レイアウト横スクロールなし

#Region " カレンダー貼り付け "
    ''' <summary>
    ''' カレンダー貼り付け結果反映
    ''' </summary>
    ''' <param name="mode"></param>
    ''' <remarks></remarks>
    Private Sub GridMain_PasteCalendar(Optional ByVal mode As String = "")
        '------------------------------------------------------------------------
        '   機能：カレンダー貼り付け結果反映
        '   戻値：
        '   備考：
        '------------------------------------------------------------------------
        Dim WaitTitle As String = ""
        ' Stops before anything else when IsInputWaiting reports True, so in that state no
        ' clipboard parsing, highlighting or dialog happens.
        If (IsInputWaiting(WaitTitle, True) = True) Then Exit Sub

        Dim ProcTitle As String = "担当者貼り付け"

        ' Calendar pasting works only in the split calendar view. It is refused in Ini_InputMode 1
        ' and whenever ChkCalendarSeparate is unchecked, because the column arithmetic below
        ' treats columns 0–6 as area "1" and columns 7 onward as area "2", as GetLinkDiv does for
        ' the split view.
        If Ini_InputMode = 1 OrElse ChkCalendarSeparate.Checked = False Then
            Exit Sub
        End If

        Dim ColStartIndex As Integer = -1
        Dim RowStartIndex As Integer = -1

        ' GetLeftTopCellIndex supplies the top-left selected cell; on False there is no paste
        ' target, so the user is asked to pick a cell.
        If GetLeftTopCellIndex(ColStartIndex, RowStartIndex) = False Then
            MessageBox.Show("貼り付け先のセルを選択してください。", ProcTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The work title shown in the confirmation and checked against WorkTitleNonTarget comes
        ' only from the start column's area.
        Dim LinkDiv As String = GetLinkDiv(ColStartIndex)
        Dim WorkTitle As String = If(LinkDiv = "1", WorkTitle1, WorkTitle2)
        ' An area whose work title equals WorkTitleNonTarget cannot take assignments, so the paste
        ' is rejected before the clipboard is read.
        If WorkTitle = WorkTitleNonTarget Then
            MessageBox.Show("勤務帯名称が「" & WorkTitleNonTarget & "」のエリアには登録できません。", ProcTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim ColIndex As Integer
        Dim RowIndex As Integer

        Dim ColDiff As Integer
        Dim LinkMode As Integer
        Dim WeekDiff As Integer
        Dim WeekCount As Integer
        Dim CalendarDay As Date

        If Clipboard.ContainsText Then
            ' Every line break, CRLF or lone LF, is normalised to CRLF. Splitting on CR then
            ' leaves an LF at the start of each line after the first, which is why the loops below
            ' strip a leading vbLf from the first cell of a line. For example "A", tab, "B", CRLF,
            ' "C" gives lines "A<tab>B" and LF + "C".
            Dim ClpText As String = Clipboard.GetText().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            Dim ClpLines() As String = ClpText.Split(CChar(vbCr))
            ' ClpData(i) holds the tab-separated cells of clipboard line i; lines may differ in
            ' length.
            Dim ClpData(ClpLines.Length - 1)() As String
            For i As Integer = 0 To ClpLines.Length - 1
                ClpData(i) = ClpLines(i).Split(CChar(vbTab))
            Next

            ' Yellow marks the cells that will be overwritten. The same colour is searched for on
            ' cancel to undo the preview, so a cell that was already yellow in those columns is
            ' reset too.
            Dim ColorCaution As Color = Color.Yellow

            ' FirstDay, LastDay and ColCount only feed the confirmation text. WriteNG_RowIndex
            ' counts data that fell outside the grid, outside area "1" or outside the month, and
            ' only whether it is above zero matters.
            Dim FirstDay As Integer = 0
            Dim LastDay As Integer = 0
            Dim WriteNG_RowIndex As Integer = 0
            Dim ColCount As Integer = 0

            'データの蓄積
            For RecIndex As Integer = 0 To ClpData.Length - 1
                '3行ごとにカレンダー生成
                If RecIndex Mod 3 = 0 Then
                    RowIndex = RowStartIndex + RecIndex
                    ' Running past the last grid row ends the preview, and the overflow is counted
                    ' so that the confirmation adds the truncation notice.
                    If RowIndex >= GridMain.RowCount Then
                        WriteNG_RowIndex += 1
                        Exit For
                    End If
                    ' Within a week's three rows, offset 1 is the first person slot and offset 2
                    ' the second. A start row at offset 0 matches neither case, so nothing from
                    ' such a line is used.
                    Select Case RowIndex Mod 3
                        Case 1, 2
                            For ColSub As Integer = 0 To ClpData(RecIndex).Length - 1
                                ColIndex = ColStartIndex + ColSub
                                ' Cells beyond the last grid column drop the rest of the line and
                                ' count as overflow.
                                If ColIndex >= GridMain.ColumnCount Then
                                    WriteNG_RowIndex += 1
                                    Exit For
                                End If

                                ' For area "1" the usable columns end at 6, since columns 7 onward
                                ' belong to area "2"; a line that reaches them is cut there.
                                If LinkDiv = "1" Then
                                    '表示中のデータ
                                    If ColIndex >= 7 Then
                                        WriteNG_RowIndex += 1
                                        Exit For
                                    End If
                                End If
                                Dim RecValue As String = ClpData(RecIndex)(ColSub)
                                ' Only the first cell of a line can carry the leading LF left by
                                ' the split. A last line consisting of just that LF is the empty
                                ' tail of a trailing line break and is skipped.
                                If RecValue.StartsWith(vbLf) Then
                                    RecValue = RecValue.Substring(1)
                                    If RecValue = "" AndAlso ClpData(RecIndex).Length = 1 AndAlso RecIndex = ClpData.Length - 1 Then
                                        Exit For '空行は処理せずに抜ける
                                    End If
                                End If

                                ' Hidden columns are still coloured yellow, but they add nothing
                                ' to the day range or slot number shown in the confirmation.
                                If GridMain.Columns(ColIndex).Visible = True Then
                                    Dim WeekRow As Integer = RowIndex \ 3
                                    ColDiff = ColIndex Mod 7
                                    ' Converts a grid cell to a day of the month: week row times
                                    ' seven plus the weekday column, shifted by CalendarFirstWeek.
                                    ' For example, row 4 gives WeekRow 1 and column 9 gives
                                    ' ColDiff 2; with CalendarFirstWeek 3 the result is 7 + 2 - 3
                                    ' + 2 = 8, the 8th, so WeekCount is 7.
                                    WeekDiff = WeekRow * 7 + ColDiff - CalendarFirstWeek + 2
                                    CalendarDay = CalendarStartDay.AddDays(WeekDiff - 1)
                                    ' Boxes before day 1 or after CalendarDayCount are outside the
                                    ' month; they are counted as overflow and skipped before they
                                    ' are coloured.
                                    If WeekDiff >= 1 AndAlso WeekDiff <= CalendarDayCount Then
                                        LinkMode = 0
                                        WeekCount = WeekDiff - 1
                                    Else
                                        WriteNG_RowIndex += 1
                                        Continue For
                                    End If

                                    If FirstDay = 0 Then FirstDay = WeekDiff
                                    If LastDay < WeekDiff Then LastDay = WeekDiff
                                    ' ColCount takes the slot of the first visible in-month cell,
                                    ' which is 1 or 2 here. It is shown as which person ("n人目") is
                                    ' being pasted.
                                    If ColCount = 0 Then ColCount = CInt(RowIndex Mod 3)
                                End If
                                GridMain.Item(ColIndex, RowIndex).Style.BackColor = ColorCaution
                            Next

                    End Select
                End If
            Next

            ' The confirmation reports the area title, slot and day range; the truncation notice
            ' appears only when the preview found overflow.
            Dim printMsg As String = "カレンダー形式の担当者データを貼り付けます。" & vbCrLf & "よろしいですか？" + vbCrLf + vbCrLf
            printMsg &= "時間帯：【" & WorkTitle & "】" & vbCrLf
            printMsg &= "順番　：" & CStr(ColCount) & "人目" & vbCrLf
            printMsg &= "貼付範囲(黄色のセル)：当月 " & CStr(FirstDay) & " ～ " & CStr(LastDay) & " 日"
            If WriteNG_RowIndex > 0 Then
                printMsg &= vbCrLf + vbCrLf + "※当月の範囲からはみ出た部分は切り捨てます。"
            End If

            Dim Result As Integer = MessageBox.Show(printMsg, ProcTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            ' On cancel, the yellow preview is removed on every row from the seven columns of the
            ' chosen area (0–6 for "1", 7–13 otherwise), and nothing is written.
            If Result <> DialogResult.OK Then
                'カラーの戻し
                For RowIndex = 0 To GridMain.RowCount - 1
                    For ColSub As Integer = 0 To 6
                        ColIndex = If(LinkDiv = "1", 0, 7) + ColSub
                        If GridMain.Item(ColIndex, RowIndex).Style.BackColor = ColorCaution Then
                            GridMain.Item(ColIndex, RowIndex).Style.BackColor = GridMain.DefaultCellStyle.BackColor
                        End If
                    Next
                Next

                Exit Sub
            End If

            Dim TantouCode As String
            Dim TantouName As String
            Dim TelNo As String

            Dim NG_Data() As String = Nothing
            Dim NG_DataIndex As Integer = 0
            Dim NG_Link() As String = Nothing

            Dim ColName As Integer

            Dim OldCode As String
            Dim OldName As String
            Dim OldTel As String
            Dim UpdateFlg As Boolean

            Dim UpdCount As Integer = 0

            Cursor.Current = Cursors.WaitCursor

            ' Starts a fresh set of LogSpool entries. Each update adds a "U" entry, and "Write"
            ' follows only when at least one update happened.
            Call LogSpool("Clear")

            'データ貼り付け
            For RecIndex As Integer = 0 To ClpData.Length - 1
                '3行毎にカレンダー生成
                If RecIndex Mod 3 = 0 Then
                    RowIndex = RowStartIndex + RecIndex
                    If RowIndex >= GridMain.RowCount Then Exit For
                    Select Case RowIndex Mod 3
                        Case 1, 2
                            For ColSub As Integer = 0 To ClpData(RecIndex).Length - 1
                                ColIndex = ColStartIndex + ColSub
                                If ColIndex >= GridMain.ColumnCount Then Exit For

                                If LinkDiv = "1" Then
                                    '表示中のデータ
                                    If ColIndex >= 7 Then Exit For
                                End If

                                Dim RecValue As String = ClpData(RecIndex)(ColSub)
                                If RecValue.StartsWith(vbLf) Then
                                    RecValue = RecValue.Substring(1)
                                    If RecValue = "" AndAlso ClpData(RecIndex).Length = 1 AndAlso RecIndex = ClpData.Length - 1 Then
                                        Exit For '空行は処理せずに抜ける
                                    End If
                                End If

                                ' Hidden columns are skipped entirely while writing, even though
                                ' the preview coloured them.
                                If GridMain.Columns(ColIndex).Visible = True Then
                                    Dim WeekRow As Integer = RowIndex \ 3
                                    ColDiff = ColIndex Mod 7
                                    WeekDiff = WeekRow * 7 + ColDiff - CalendarFirstWeek + 2
                                    CalendarDay = CalendarStartDay.AddDays(WeekDiff - 1)
                                    If WeekDiff >= 1 AndAlso WeekDiff <= CalendarDayCount Then
                                        LinkMode = 0
                                        WeekCount = WeekDiff - 1
                                    Else
                                        Continue For
                                    End If

                                    ' An empty cell clears the slot by setting code, name and
                                    ' phone to "". The month paste instead skips empty cells.
                                    If RecValue = "" Then
                                        TantouCode = ""
                                        TantouName = ""
                                        TelNo = ""
                                    Else
                                        ' A result of -1 means no staff entry matched. The value
                                        ' is then kept in NG_Data, with a "day index|area|slot"
                                        ' key in NG_Link, so it can be marked in the grid later;
                                        ' the slot is 0 for offset-1 rows and 1 for offset-2 rows.
                                        Dim FindIndex As Integer = GetTantouIndex(RecValue, "name")
                                        If FindIndex = -1 Then
                                            ReDim Preserve NG_Data(NG_DataIndex), NG_Link(NG_DataIndex)
                                            NG_Data(NG_DataIndex) = RecValue
                                            NG_Link(NG_DataIndex) = WeekCount & "|" & LinkDiv & "|" & If(RowIndex Mod 3 = 1, 0, 1)
                                            NG_DataIndex += 1
                                            Continue For
                                        Else
                                            TantouCode = TantouList(FindIndex).TantouCode
                                            TantouName = TantouList(FindIndex).TantouName
                                            TelNo = TantouList(FindIndex).TelNo

                                            ' When a common contact number is set and the person
                                            ' has no phone of their own, R_SelectedCommonTel is
                                            ' used instead.
                                            If R_CommonTel <> "" AndAlso TelNo = "" Then
                                                TelNo = R_SelectedCommonTel
                                            End If
                                        End If
                                    End If

                                    ' PersonDisp(0, day index) holds the current month's
                                    ' assignments. LinkMode is 0 on this path, because
                                    ' out-of-month boxes were skipped.
                                    With PersonDisp(LinkMode, WeekCount)
                                        OldCode = ""
                                        OldName = ""
                                        OldTel = ""

                                        UpdateFlg = False
                                        ' The area is taken here from the actual column rather
                                        ' than the start column. LinkDiv is overwritten with it
                                        ' for the log entry and the save calls that follow.
                                        If ColIndex < 7 Then
                                            ColName = If(RowIndex Mod 3 = 1, 0, 1)
                                            OldCode = .Col1_Code(ColName)
                                            OldName = .Col1_Name(ColName)
                                            OldTel = .Col1_Tel(ColName)

                                            .Col1_Code(ColName) = TantouCode
                                            .Col1_Name(ColName) = TantouName
                                            .Col1_Tel(ColName) = TelNo
                                            '更新あり
                                            UpdateFlg = OldCode <> "" AndAlso OldCode <> TantouCode
                                            .Col1_UpdFlg(ColName) = UpdateFlg
                                            LinkDiv = "1"
                                        Else
                                            ColName = If(RowIndex Mod 3 = 1, 0, 1)
                                            OldCode = .Col2_Code(ColName)
                                            OldName = .Col2_Name(ColName)
                                            OldTel = .Col2_Tel(ColName)

                                            .Col2_Code(ColName) = TantouCode
                                            .Col2_Name(ColName) = TantouName
                                            .Col2_Tel(ColName) = TelNo
                                            '更新あり
                                            UpdateFlg = OldCode <> "" AndAlso OldCode <> TantouCode
                                            .Col2_UpdFlg(ColName) = UpdateFlg
                                            LinkDiv = "2"
                                        End If

                                        ' The log date uses TargetDate's year and month with
                                        ' WeekDiff as the day, and the slot is logged one-based.
                                        Call LogSpool("U", "Paste|Cal", LinkDiv, DateSerial(TargetDate.Year, TargetDate.Month, WeekDiff), CStr(1 + ColName), TantouCode, TantouName, TelNo, OldCode, OldName, OldTel)
                                        UpdCount += 1
                                    End With

                                    ' Save_ChangeRec runs once for each written cell with its day
                                    ' index; after the loop it runs again with -1.
                                    Call Save_ChangeRec(LinkMode, LinkDiv, WeekCount)
                                End If
                            Next

                    End Select
                End If
            Next

            If UpdCount > 0 Then Call LogSpool("Write")

            Cursor.Current = Cursors.Default

            ' The final save uses the LinkDiv of the last written cell, or the start area if
            ' nothing was written; then both grids are redrawn.
            Call Save_ChangeRec(0, LinkDiv, -1)
            Call GridMain_ReDisp()

            Call GridSub_ReDisp()

            ' Unresolved names are placed into the grid only after the redraw calls, as "#未登録:"
            ' text in the cell where each was pasted.
            If NG_DataIndex > 0 Then
                Dim Day_WeekIndex As Integer
                Dim Day_LinkDiv As String
                Dim Day_MorningEvening As Integer

                Dim LimitIndex As Integer = NG_DataIndex - 1

                Dim MorningEvening() As String
                For Index As Integer = 0 To LimitIndex
                    Dim Find As Boolean = False
                    MorningEvening = NG_Link(Index).Split(CChar("|"))
                    If MorningEvening.Length >= 3 Then
                        Day_WeekIndex = CInt(Val(MorningEvening(0)))
                        Day_LinkDiv = MorningEvening(1)
                        Day_MorningEvening = CInt(Val(MorningEvening(2)))

                        ' To find the cell for a stored day index, the calendar boxes are walked
                        ' in order and each box's day is computed as in the paste. Boxes before
                        ' the month are skipped, and the first box after the month ends the
                        ' search. For example, with CalendarFirstWeek 3, day index 7 is met at box
                        ' 9, which is row (9 \ 7) * 3 = 3 and column 2 (area "1") or 9 (area "2").
                        For WeekIndex As Integer = 0 To CalendarBoxCount - 1
                            RowIndex = (WeekIndex \ 7) * 3
                            If Day_LinkDiv = "1" Then
                                ColIndex = WeekIndex Mod 7
                            Else
                                ColIndex = 7 + WeekIndex Mod 7
                            End If

                            WeekDiff = WeekIndex - CalendarFirstWeek + 2
                            CalendarDay = CalendarStartDay.AddDays(WeekDiff - 1)
                            If WeekDiff >= 1 AndAlso WeekDiff <= CalendarDayCount Then
                                LinkMode = 0
                                WeekCount = WeekDiff - 1
                            ElseIf WeekDiff <= 0 Then
                                LinkMode = 2
                                WeekCount = CalendarDay.Day - 1
                                Continue For
                            Else
                                LinkMode = 1
                                WeekCount = CalendarDay.Day - 1
                                Exit For
                            End If

                            If WeekCount = Day_WeekIndex Then
                                Find = True
                                Exit For
                            End If
                        Next
                        If Find = True Then
                            ' Row offset 1 plus the stored slot (0 or 1) selects the first or
                            ' second person row of that week, such as row 4 or 5 in the example
                            ' above.
                            GridMain.Item(ColIndex, RowIndex + 1 + Day_MorningEvening).Value = "#未登録:" & NG_Data(Index)
                        End If
                    End If
                Next

                ' Distinct lists each unknown name once, even if it was pasted on several days.
                MessageBox.Show("貼り付けできなかった担当者が存在します。確認してください。" & vbCrLf & "対象データ：" & String.Join(", ", NG_Data.Distinct()), ProcTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show("貼り付けが正常に完了しました。", ProcTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 月単位貼り付け結果反映
    ''' </summary>
    ''' <param name="mode"></param>
    ''' <remarks></remarks>
    Private Sub GridMain_PasteMonth(Optional ByVal mode As String = "")
        '------------------------------------------------------------------------
        '   機能：月単位貼り付け結果反映
        '   戻値：
        '   備考：
        '------------------------------------------------------------------------
        Dim WaitTitle As String = ""
        ' The same waiting guard as the calendar paste; unlike that method, this one runs in any
        ' layout.
        If (IsInputWaiting(WaitTitle, True) = True) Then Exit Sub

        Dim ProcTitle As String = "担当者貼り付け"

        Dim ColStartIndex As Integer = -1
        Dim RowStartIndex As Integer = -1

        If GetLeftTopCellIndex(ColStartIndex, RowStartIndex) = False Then
            MessageBox.Show("貼り付け先のセルを選択してください。", ProcTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim LinkDiv As String = GetLinkDiv(ColStartIndex)
        Dim WorkTitle As String = If(LinkDiv = "1", WorkTitle1, WorkTitle2)
        If WorkTitle = WorkTitleNonTarget Then
            MessageBox.Show("勤務帯名称が「" & WorkTitleNonTarget & "」のエリアには登録できません。", ProcTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If Clipboard.ContainsText Then
            Dim ClpText As String = Clipboard.GetText().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            Dim ClpLines() As String = ClpText.Split(CChar(vbCr))
            Dim ClpData(ClpLines.Length - 1)() As String
            For i As Integer = 0 To ClpLines.Length - 1
                ClpData(i) = ClpLines(i).Split(CChar(vbTab))
            Next
            ' In "横" mode each clipboard line is a slot and each column a day. A trailing line
            ' holding only a line break is dropped first, and the array is then passed through
            ' ClassCommon.Transpose; the loops below read one ClpData row per day.
            If mode = "横" Then
                If ClpData.Length >= 2 AndAlso ClpData(ClpData.Length - 1).Length = 1 AndAlso (ClpData(ClpData.Length - 1)(0) = vbCrLf OrElse
                                                                                               ClpData(ClpData.Length - 1)(0) = vbLf) Then
                    'ExcelからコピーしたままでCRLFが最終行に付いているよう場合は削除
                    ReDim Preserve ClpData(ClpData.Length - 2)
                End If
                ClpData = ClassCommon.Transpose(ClpData)
            End If

            ' DayCount is the number of lines, less one when the last line is only the LF left
            ' from a trailing line break. It feeds the confirmation and the overflow check.
            Dim DayCount As Integer = ClpData.Length
            If ClpData(ClpData.Length - 1).Length = 1 AndAlso ClpData(ClpData.Length - 1)(0) = vbLf Then
                DayCount -= 1
            End If
            ' ClpPerson is the length of the widest line and is shown as people per day; it is not
            ' checked against the number of slots.
            Dim ClpPerson As Integer = 0
            For i As Integer = 0 To ClpData.Length - 1
                Dim ClpP As Integer = ClpData(i).Length
                If ClpP > ClpPerson Then ClpPerson = ClpP
            Next

            Dim saveTitle As String = "Paste|Month"

            ' The start row is read at column 8, or at column 17 when the start column is 13 or
            ' more. For "縦" and "横" this value must be a date, and its day minus one is the first
            ' day index: a date on the 10th gives PasteStartDay 9, so the first clipboard day goes
            ' to PersonDisp(0, 9).
            Dim NowDayValue As String = StrNVL(GridMain.Item(If(ColStartIndex < 13, 8, 17), RowStartIndex).Value)
            Dim PasteStartDay As Integer = 0

            Dim MsgHead As String
            ' With any other mode the paste starts at day 1 whatever row is selected, and
            ' saveTitle stays "Paste|Month".
            If mode = "縦" OrElse mode = "横" Then
                Dim dayFirst As Date
                If IsDate(NowDayValue) = False Then
                    MessageBox.Show("この位置には貼り付けできません。", ProcTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                dayFirst = CDate(NowDayValue)
                PasteStartDay = dayFirst.Day - 1

                MsgHead = "日付が" & If(mode = "縦", "上から下", "左から右") & "方向に並んでいる形式の担当者データを貼り付けます。" & vbCrLf & "よろしいですか？"

                saveTitle = "Paste|" & mode
            Else
                MsgHead = "1ヶ月分の担当者データを貼り付けます。" & vbCrLf & "貼り付け開始位置は、当月の1日からとなります。よろしいですか？"
            End If

            Dim PrintMsg As String = MsgHead & vbCrLf + vbCrLf + "時間帯：【" & WorkTitle & "】" & vbCrLf & "開始位置：" & CStr(1 + PasteStartDay) & "日～" + vbCrLf + "データ日数：" & CStr(DayCount) + vbCrLf + "1日当たりの人数：" & CStr(ClpPerson)
            ' For example, starting on the 26th (PasteStartDay 25) with 10 days and
            ' CalendarDayCount 31 gives 35 > 31, so the notice is added and the write loop stops
            ' after the 31st.
            If PasteStartDay + DayCount > CalendarDayCount Then
                PrintMsg += vbCrLf + vbCrLf + "※当月の範囲からはみ出た部分は切り捨てます。"
            End If

            Dim ColorCaution As Color = Color.Yellow
            Dim WeekCount As Integer

            ' The preview is coloured only in the full calendar layout. There, days 1–15 sit in
            ' rows 0–14 of columns 4–7, and days 16 onward start again at row 0 in columns 13–16,
            ' with two columns per area. For example, day 17 in area "1" colours row 1 of columns
            ' 13 and 14.
            If Ini_InputMode = 1 Then
                For WeekIndex As Integer = 1 To CalendarDayCount
                    If WeekIndex >= 1 + PasteStartDay AndAlso WeekIndex < 1 + PasteStartDay + DayCount Then
                        Dim ColIndex0 As Integer
                        Dim ColIndex1 As Integer
                        If WeekIndex <= 15 Then
                            WeekCount = WeekIndex - 1
                            If LinkDiv = "1" Then
                                ColIndex0 = 4
                                ColIndex1 = 5
                            Else
                                ColIndex0 = 6
                                ColIndex1 = 7
                            End If
                        Else
                            WeekCount = WeekIndex - 16
                            If LinkDiv = "1" Then
                                ColIndex0 = 13
                                ColIndex1 = 14
                            Else
                                ColIndex0 = 15
                                ColIndex1 = 16
                            End If
                        End If

                        Dim LinkMode As Integer = WeekIndex
                        CalendarStartDay.AddDays(LinkMode - 1)

                        GridMain.Item(ColIndex0, WeekCount).Style.BackColor = ColorCaution
                        GridMain.Item(ColIndex1, WeekCount).Style.BackColor = ColorCaution
                    End If
                Next
            End If

            Dim Result As Integer = MessageBox.Show(PrintMsg, ProcTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            If Result <> DialogResult.OK Then
                ' Cancel clears yellow from all eight area columns of the full calendar layout;
                ' the other layouts had nothing coloured.
                If Ini_InputMode = 1 Then
                    'カラーの戻し
                    Dim ResetCol As Integer
                    For ResetRow As Integer = 0 To GridMain.RowCount - 1
                        For ColNo As Integer = 0 To 7
                            Select Case ColNo
                                Case 0 : ResetCol = 4
                                Case 1 : ResetCol = 5
                                Case 2 : ResetCol = 6
                                Case 3 : ResetCol = 7
                                Case 4 : ResetCol = 13
                                Case 5 : ResetCol = 14
                                Case 6 : ResetCol = 15
                                Case Else : ResetCol = 16
                            End Select
                            If GridMain.Item(ResetCol, ResetRow).Style.BackColor = ColorCaution Then
                                GridMain.Item(ResetCol, ResetRow).Style.BackColor = GridMain.DefaultCellStyle.BackColor
                            End If
                        Next
                    Next
                End If
                Exit Sub
            End If

            Dim Updatecount As Integer = 0

            Call LogSpool("Clear")

            Dim ColIndex As Integer
            Dim RowIndex As Integer

            Dim TantouCode As String
            Dim TantouName As String
            Dim TelNo As String

            Dim NG_Data() As String = Nothing
            Dim NG_DataIndex As Integer = 0
            Dim NG_Link() As String = Nothing

            Dim OldCode As String = ""
            Dim OldName As String = ""
            Dim OldTel As String = ""
            Dim UpdateFlg As Boolean

            Cursor.Current = Cursors.WaitCursor

            ' Each line (or transposed column) is one day, counted from PasteStartDay, and a
            ' cell's position within it is the slot number; days past CalendarDayCount are
            ' dropped.
            For RecIndex As Integer = 0 To ClpData.Length - 1
                RowIndex = PasteStartDay + RecIndex
                If RowIndex >= CalendarDayCount Then Exit For
                For ColIndex = 0 To ClpData(RecIndex).Length - 1
                    Dim RecValue As String = ClpData(RecIndex)(ColIndex)
                    If RecValue.StartsWith(vbLf) Then
                        RecValue = RecValue.Substring(1)
                        If RecValue = "" AndAlso ClpData(RecIndex).Length = 1 AndAlso RecIndex = ClpData.Length - 1 Then Exit For
                    End If

                    ' Empty cells leave the existing assignment untouched.
                    If RecValue = "" Then Continue For
                    Dim FindIndex As Integer = GetTantouIndex(RecValue, "name")

                    If FindIndex = -1 Then
                        ReDim Preserve NG_Data(NG_DataIndex), NG_Link(NG_DataIndex)
                        NG_Data(NG_DataIndex) = RecValue
                        ' Here the NG_Link key holds the day index, the area and the zero-based
                        ' slot.
                        NG_Link(NG_DataIndex) = RowIndex & "|" & LinkDiv & "|" & ColIndex
                        NG_DataIndex += 1
                        Continue For
                    Else
                        TantouCode = TantouList(FindIndex).TantouCode
                        TantouName = TantouList(FindIndex).TantouName
                        TelNo = TantouList(FindIndex).TelNo

                        If R_CommonTel <> "" AndAlso TelNo = "" Then
                            TelNo = R_SelectedCommonTel
                        End If
                    End If

                    ' Writes go to the current month (first index 0) at the day index, in area "1"
                    ' or "2" as decided from the start column.
                    With PersonDisp(0, RowIndex)
                        If LinkDiv = "1" Then
                            ' A slot at or beyond the length of that day's Col1 or Col2 arrays is
                            ' ignored silently: no log entry and no count.
                            If ColIndex < .Col1_Code.Length Then
                                OldCode = .Col1_Code(ColIndex)
                                OldName = .Col1_Name(ColIndex)
                                OldTel = .Col1_Tel(ColIndex)
                                .Col1_Code(ColIndex) = TantouCode
                                .Col1_Name(ColIndex) = TantouName
                                .Col1_Tel(ColIndex) = TelNo
                                '更新あり
                                UpdateFlg = OldCode <> "" AndAlso OldCode <> TantouCode
                                .Col1_UpdFlg(ColIndex) = UpdateFlg
                                ' The logged date is the day index plus one within TargetDate's
                                ' month, and saveTitle records which paste direction produced the
                                ' entry.
                                Call LogSpool("U", saveTitle, LinkDiv, DateSerial(TargetDate.Year, TargetDate.Month, 1 + RowIndex), CStr(1 + ColIndex), TantouCode, TantouName, TelNo, OldCode, OldName, OldTel)
                                Updatecount += 1
                            End If
                        Else
                            If ColIndex < .Col2_Code.Length Then
                                OldCode = .Col2_Code(ColIndex)
                                OldName = .Col2_Name(ColIndex)
                                OldTel = .Col2_Tel(ColIndex)
                                .Col2_Code(ColIndex) = TantouCode
                                .Col2_Name(ColIndex) = TantouName
                                .Col2_Tel(ColIndex) = TelNo
                                '更新あり
                                UpdateFlg = OldCode <> "" AndAlso OldCode <> TantouCode
                                .Col2_UpdFlg(ColIndex) = UpdateFlg
                                Call LogSpool("U", saveTitle, LinkDiv, DateSerial(TargetDate.Year, TargetDate.Month, 1 + RowIndex), CStr(1 + ColIndex), TantouCode, TantouName, TelNo, OldCode, OldName, OldTel)
                                Updatecount += 1
                            End If
                        End If
                    End With
                Next
            Next

            If Updatecount > 0 Then Call LogSpool("Write")

            Cursor.Current = Cursors.Default

            ' Unlike the calendar paste, Save_ChangeRec runs only once, with -1, after all days
            ' are written.
            Call Save_ChangeRec(0, LinkDiv, -1)
            Call GridMain_ReDisp()

            Call GridSub_ReDisp()

            If NG_DataIndex > 0 Then
                Dim DayIndex As Integer
                Dim WorkIndex As String
                Dim iRow As Integer

                Dim LimitIndex As Integer = NG_DataIndex - 1

                Dim ColCount1 As Integer
                Dim ColCount2 As Integer

                Dim NG_WorkIndex() As String
                For Index As Integer = 0 To LimitIndex
                    iRow = -1

                    NG_WorkIndex = NG_Link(Index).Split(CChar("|"))
                    If NG_WorkIndex.Length >= 3 Then
                        DayIndex = CInt(Val(NG_WorkIndex(0)))
                        WorkIndex = NG_WorkIndex(1)

                        ' Converts the stored day index back to a cell in the full calendar
                        ' layout. Indexes 0–14 stay on their own row; 15 onward move to row index
                        ' minus 15 in the right-hand columns. For example, day index 20 in area
                        ' "2" lands on row 5, columns 15 and 16.
                        If DayIndex < 15 Then
                            WeekCount = DayIndex
                            If WorkIndex = "1" Then
                                ColCount1 = 4
                                ColCount2 = 5
                            Else
                                ColCount1 = 6
                                ColCount2 = 7
                            End If
                        Else
                            WeekCount = DayIndex - 15
                            If WorkIndex = "1" Then
                                ColCount1 = 13
                                ColCount2 = 14
                            Else
                                ColCount1 = 15
                                ColCount2 = 16
                            End If
                        End If

                        ' iRow holds a column here: slot 0 takes the area's first column and slot
                        ' 1 its second. Any higher slot has no column, so no marker is written for
                        ' it.
                        Select Case CInt(Val(NG_WorkIndex(2)))
                            Case 0
                                iRow = ColCount1
                            Case 1
                                iRow = ColCount2
                        End Select

                        If iRow <> -1 Then
                            GridMain.Item(iRow, WeekCount).Value = "#未登録:" & NG_Data(Index)
                        End If
                    End If
                Next

                MessageBox.Show("貼り付けできなかった担当者が存在します。確認してください。" & vbCrLf & "対象データ：" & String.Join(", ", NG_Data.Distinct()), ProcTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show("貼り付けが正常に完了しました。", ProcTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub
#End Region

#Region " その他 "
    ''' <summary>
    ''' Maps a column to area "1" or "2" according to the layout. In Ini_InputMode 1 only columns 4,
    ''' 5, 13, 14 ("1") and 6, 7, 15, 16 ("2") are recognised, and any other column returns "". With
    ''' the split calendar the boundary is column 7. Otherwise the even columns 0–12 are area "1"
    ''' and every other column is area "2".
    ''' </summary>
    Private Function GetLinkDiv(ByVal colIndex As Integer) As String
        '------------------------------------------------------------------------
        '   機能：左上座標から表示エリア特定
        '   戻値：
        '   備考：
        '------------------------------------------------------------------------
        Dim Tempo As String = ""
        If Ini_InputMode = 1 Then
            Select Case colIndex
                Case 4, 5, 13, 14
                    Tempo = "1"
                Case 6, 7, 15, 16
                    Tempo = "2"
            End Select
        Else
            If ChkCalendarSeparate.Checked = True Then
                If colIndex < 7 Then
                    Tempo = "1"
                Else
                    Tempo = "2"
                End If
            Else
                Select Case colIndex
                    Case 0, 2, 4, 6, 8, 10, 12
                        Tempo = "1"
                    Case Else
                        Tempo = "2"
                End Select
            End If
        End If

        Return Tempo
    End Function

#End Region

End Class
