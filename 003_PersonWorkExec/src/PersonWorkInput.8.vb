' Handles two edits on the monthly staff-assignment grid GridMain: pasting staff names with phone
' codes from the clipboard, and deleting assignments one slot at a time or for a whole month. Both
' edits work on PersonDisp, the per-day store of staff code, name, phone and update flag. Each day
' has slot arrays for work band "1" (Col1_*) and band "2" (Col2_*). The first PersonDisp index is
' 0 for the target month; the calendar delete uses 1 for days after it and 2 for days before it.
' After editing, the code saves through Save_ChangeRec or PersonRec_Delete/PersonRec_Create, logs
' through LogSpool or LogWrite, and refreshes the grids with GridMain_ReDisp and GridSub_ReDisp.
' Grid positions become day and slot indexes according to the layout chosen by Ini_InputMode and
' ChkCalendarSeparate.
Imports DevClassLib

Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form


    ' タイトル情報

    Private Sub GridMain_PasteWithTel(Optional mode As String = "WithTel")
        ' Stops before anything is read or changed if IsInputWaiting reports a pending input.
        If IsInputWaiting("", True) = True Then
            Return
        End If
        Dim Title As String = "担当者貼り付け(電話番号付き)"

        Dim C As Integer = -1
        Dim R As Integer = -1
        ' The anchor is the smallest selected column and the smallest selected row, so a
        ' multi-cell selection pastes from its top-left corner.
        If GetLeftTopCellIndex(C, R) = False Then
            MessageBox.Show("貼り付け先のセル(時間帯)を選択してください。", Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' The anchor column decides the work band: every cell of the paste goes into this band's
        ' slots, whatever columns the clipboard spans.
        Dim LinkDiv As String = GetLinkDiv(C)

        Dim WorkTitleName As String = If(LinkDiv = "1", WorkTitle1, WorkTitle2)

        If WorkTitleName = WorkTitleNonTarget Then
            MessageBox.Show("勤務帯名称が「" & WorkTitleNonTarget & "」のエリアには登録できません。", Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If Clipboard.ContainsText() = True Then
            ' Both CRLF and bare LF endings become CRLF, and the split is on CR alone, so every
            ' line after the first keeps a leading LF; the steps below strip or allow for it.
            Dim sTextLines() As String = Clipboard.GetText().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf).Split(Chr(13))

            ' Jagged array: TextLines(row)(day), with the tab-separated cells of each clipboard
            ' line.
            Dim TextLines(sTextLines.Length - 1)() As String

            For i As Integer = 0 To sTextLines.Length - 1
                TextLines(i) = sTextLines(i).Split(Chr(9))
            Next

            Dim DataGyou As Integer = TextLines.Length

            ' A trailing line break leaves a last element holding only LF. For example,
            ' "A<TAB>B<CR><LF>①<TAB>②<CR><LF>" splits into "A<TAB>B", "<LF>①<TAB>②" and "<LF>", so
            ' DataGyou drops from 3 to 2.
            If TextLines(TextLines.Length - 1).Length = 1 Then
                If TextLines(TextLines.Length - 1)(0) = vbLf Then
                    DataGyou -= 1
                End If
            End If

            ' The data must have at least one name row followed by one phone row. A single row is
            ' rejected and shown, joined by commas, so the user can see what was copied.
            If DataGyou < 2 Then
                MessageBox.Show("コピー元は電話番号付きデータではありません。正しい形式のデータをコピーしてから再度実行してください。" & vbCrLf & vbCrLf & _
                                          "【コピー元先頭行】" & vbCrLf & String.Join(",", TextLines(0)), Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim TelCodeOK As Boolean = False

            ' The number of days pasted is the cell count of the first row only. Later rows that
            ' are shorter are read as empty cells in the paste loop.
            Dim DataKeta As Integer = TextLines(0).Length
            Dim TelCode As String

            ' Only the odd rows, which hold phone codes, are scanned. The scan stops at the first
            ' circled number found, which sets TelCodeOK.
            For r1 As Integer = 0 To DataGyou - 1
                If r1 Mod 2 = 1 Then
                    For c1 As Integer = 0 To TextLines(r1).Length - 1
                        TelCode = TextLines(r1)(c1).Trim()

                        ' The circled numbers 1 to 50 lie in three separate character runs, so
                        ' each run is tested as its own range. Trim also removes the leading LF on
                        ' a line's first cell.
                        If (TelCode >= "①" AndAlso TelCode <= "⑳") OrElse
                           (TelCode >= "㉑" AndAlso TelCode <= "㉟") OrElse
                           (TelCode >= "㊱" AndAlso TelCode <= "㊿") Then
                            TelCodeOK = True
                            Exit For
                        End If
                    Next
                End If
                If TelCodeOK = True Then
                    Exit For
                End If
            Next

            ' If no circled number is found, the user chooses between cancelling and continuing.
            ' When continuing, blank phone cells take the staff member's registered phone further
            ' down.
            If TelCodeOK = False Then
                If MessageBox.Show("コピー元に電話番号情報（①～）が含まれていません。自動取得の電話番号を利用して続行しますか？" & vbCrLf & vbCrLf & _
                                   "【コピー元先頭行】" & vbCrLf & String.Join(",", TextLines(0)), Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' Column 8 holds the date for the left half of the grid and column 17 for the right
            ' half. A row with no valid date cannot be a paste target.
            Dim vValue = StrNVL(GridMain.Item(If(C < 13, 8, 17), R).Value)

            Dim StartDay As Integer = 0

            If IsDate(vValue) = False Then
                MessageBox.Show("この位置には貼り付けできません。", Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Zero-based day index. For example, an anchor dated on the 5th gives StartDay 4, and
            ' PersonDisp(0, 4) is the first day written.
            StartDay = CDate(vValue).Day - 1

            Dim msg As String

            Dim ModeWk As String = mode

            ' Staff per day is DataGyou \ 2, so with 5 rows only 2 name/phone pairs are used and
            ' the odd last row is ignored.
            If ModeWk = "WithTel" Then

                msg = "担当者データ（電話番号付き）を貼り付けます。" & vbCrLf & _
                       "よろしいですか？" & vbCrLf & vbCrLf & _
                        "時間帯：【" & WorkTitleName & "】" & vbCrLf & _
                        "開始位置：" & 1 + StartDay & "日～" & vbCrLf & _
                        "データ日数：" & DataKeta & vbCrLf & _
                        "1日当たりの人数：" & DataGyou \ 2 & vbCrLf & _
                        "電話番号指定：" & If(TelCodeOK, "あり(①～)", "自動")

                ' Example: StartDay 25 with 10 days of data in a 30-day month gives 35 > 30. The
                ' warning is added, and the paste loop stops once w_Day reaches 30.
                If StartDay + DataKeta > CalendarDayCount Then
                    msg = msg & vbCrLf & vbCrLf & _
                            "※当月の範囲からはみ出た部分は切り捨てます。"
                End If
            Else
                ' Any mode other than "WithTel" changes only the wording of the confirmation; the
                ' paste below runs the same way.
                msg = "1ヶ月分の担当者データ（電話番号付き）を貼り付けます。" & _
                       "貼り付け開始位置は、当月の1日からとなります。" & _
                       "よろしいですか？" & vbCrLf & vbCrLf & _
                        "時間帯：【" & If(LinkDiv = "1", WorkTitle1, WorkTitle2) & "】" & vbCrLf & _
                        "データ行数：" & DataGyou & vbCrLf & _
                        "データ桁数(日数)：" & DataKeta & vbCrLf & _
                        "電話番号指定：" & If(TelCodeOK, "あり(①～)", "自動")

                If DataKeta > CalendarDayCount Then
                    msg = msg & vbCrLf & vbCrLf & _
                            "※元データの日数超過分は自動的に切り捨てます。"
                End If
            End If

            Dim CellColor As Color = Color.Yellow
            Dim W_C As Integer
            Dim W_R As Integer
            Dim W_C_1 As Integer
            Dim W_C_2 As Integer

            ' In the list layout, the cells that will be overwritten are painted yellow before the
            ' confirmation, so the user can see the target area.
            If Me.Ini_InputMode = 1 Then
                For CalDay As Integer = 1 To CalendarDayCount
                    ' Covers days StartDay+1 through StartDay+DataKeta. For example, StartDay 4
                    ' with 3 data days marks days 5, 6 and 7.
                    If CalDay >= 1 + StartDay AndAlso CalDay < 1 + StartDay + DataKeta Then
                        ' Days 1–15 use rows 0–14 of the left half (columns 4/5 for band 1, 6/7
                        ' for band 2).
                        If CalDay <= 15 Then
                            W_R = CalDay - 1
                            If LinkDiv = "1" Then
                                W_C_1 = 4
                                W_C_2 = 5
                            Else
                                W_C_1 = 6
                                W_C_2 = 7
                            End If
                        Else
                            ' Days from 16 use the right half starting again at row 0. For
                            ' example, day 20 is row 4, in columns 13/14 for band 1 or 15/16 for
                            ' band 2.
                            W_R = CalDay - 16

                            If LinkDiv = "1" Then
                                W_C_1 = 13
                                W_C_2 = 14
                            Else
                                W_C_1 = 15
                                W_C_2 = 16
                            End If
                        End If

                        Dim w_Day As Integer = CalDay

                        CalendarStartDay.AddDays(w_Day - 1)

                        GridMain.Item(W_C_1, W_R).Style.BackColor = CellColor
                        GridMain.Item(W_C_2, W_R).Style.BackColor = CellColor
                    End If
                Next
            End If

            If MessageBox.Show(msg, Title, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then

                ' Starts an empty log spool. Each changed slot adds an "U" entry, and the spool is
                ' written once at the end, only if something was changed.
                LogSpool("Clear")

                ' Counts the slots actually written. It decides whether the spool is written.
                Dim cn As Integer = 0

                Dim W_Col1 As String
                Dim W_Col2 As String

                Dim w_Day As Integer

                Dim Wk_Save As Boolean

                ' TantouErr and ErrColList grow together with ReDim Preserve and share index
                ' TantouErrMax. ErrColList holds either "day|band|row" or "電話Error".
                Dim TantouErr() As String = Nothing
                Dim TantouErrMax As Integer = 0

                Dim ErrColList() As String = Nothing

                Dim W_PreTantouCode As String = ""
                Dim W_PreTantouName As String = ""
                Dim W_PreTel As String = ""

                Cursor.Current = Cursors.WaitCursor

                Dim DayGyouCnt As Integer = DataGyou \ 2

                ' Outer loop is per day (clipboard column); the inner loop is per name/phone pair
                ' (row pair) for that day.
                For col As Integer = 0 To DataKeta - 1

                    w_Day = StartDay + col

                    ' Stops at the month end, so clipboard columns past the last calendar day are
                    ' dropped.
                    If w_Day >= CalendarDayCount Then
                        Exit For
                    End If

                    For DayGyou As Integer = 0 To DayGyouCnt - 1
                        ' A row shorter than DataKeta, or a missing phone row, raises an index
                        ' error. That cell is then treated as empty and skipped rather than ending
                        ' the paste.
                        Try
                            W_Col1 = TextLines(DayGyou * 2)(col)
                            W_Col2 = TextLines(DayGyou * 2 + 1)(col)
                        Catch ex As Exception
                            W_Col1 = ""
                            W_Col2 = ""
                        End Try

                        ' Removes the LF that the CR split leaves on the first cell of every line
                        ' after the first.
                        If W_Col1.StartsWith(vbLf) Then
                            W_Col1 = W_Col1.Substring(1)
                            If W_Col1 = "" Then
                                If TextLines(col).Length = 1 AndAlso col = TextLines.Length - 1 Then
                                    Exit For
                                End If
                            End If
                        End If

                        If W_Col2.StartsWith(vbLf) Then
                            W_Col2 = W_Col2.Substring(1)
                        End If

                        ' A blank name cell leaves the existing assignment for that day and slot
                        ' unchanged; pasting does not clear slots.
                        If W_Col1 <> "" Then

                            Dim ErrIdx As Integer = GetTantouIndex(W_Col1, "name")

                            ' A name not found in TantouList leaves the slot unchanged. It is
                            ' recorded with a zero-based day, band and pair index so that a marker
                            ' can be placed on the grid later.
                            If ErrIdx = -1 Then
                                ReDim Preserve TantouErr(TantouErrMax)
                                TantouErr(TantouErrMax) = W_Col1

                                ReDim Preserve ErrColList(TantouErrMax)
                                ErrColList(TantouErrMax) = w_Day & "|" & LinkDiv & "|" & DayGyou

                                TantouErrMax += 1
                            Else
                                Dim w_TantouCode As String = TantouList(ErrIdx).TantouCode
                                Dim w_TantouName As String = TantouList(ErrIdx).TantouName

                                Dim w_Tel As String

                                ' No phone code means the staff member's registered phone is used.
                                ' If that is blank and a common phone is configured (R_CommonTel),
                                ' R_SelectedCommonTel is used instead.
                                If W_Col2 = "" Then
                                    w_Tel = TantouList(ErrIdx).TelNo

                                    If R_CommonTel <> "" Then
                                        If w_Tel = "" Then
                                            'シフト名称一覧情報の部門毎共通設定に電話番号設定がある場合は、
                                            'それを利用する。
                                            w_Tel = R_SelectedCommonTel
                                        End If
                                    End If
                                Else
                                    ' A phone code that converts to nothing is reported with the
                                    ' key "電話Error". That key has no "|" fields, so it gets no
                                    ' grid marker, and the slot is still written with an empty
                                    ' phone.
                                    w_Tel = ConvertTelNumber(W_Col2)

                                    If w_Tel = "" Then
                                        ReDim Preserve TantouErr(TantouErrMax)
                                        TantouErr(TantouErrMax) = "電話変換設定無し:" & W_Col2

                                        ReDim Preserve ErrColList(TantouErrMax)
                                        ErrColList(TantouErrMax) = "電話Error"

                                        TantouErrMax += 1
                                    End If
                                End If

                                With PersonDisp(0, w_Day)
                                    If LinkDiv = "1" Then
                                        ' Pairs beyond the day's slot count are skipped silently
                                        ' and are not counted in cn.
                                        If DayGyou < .Col1_Code.Length Then

                                            W_PreTantouCode = .Col1_Code(DayGyou)
                                            W_PreTantouName = .Col1_Name(DayGyou)
                                            W_PreTel = .Col1_Tel(DayGyou)

                                            .Col1_Code(DayGyou) = w_TantouCode
                                            .Col1_Name(DayGyou) = w_TantouName
                                            .Col1_Tel(DayGyou) = w_Tel

                                            ' The update flag is True only when a different,
                                            ' non-empty code is replaced. Filling an empty slot,
                                            ' or pasting the same code again, gives False.
                                            Wk_Save = W_PreTantouCode <> "" AndAlso W_PreTantouCode <> w_TantouCode

                                            .Col1_UpdFlg(DayGyou) = Wk_Save

                                            ' The log date is 1 + w_Day within the target month.
                                            ' Slot numbers are logged 1-based.
                                            LogSpool("U", "Paste|WithTel", LinkDiv, DateSerial(TargetDate.Year, TargetDate.Month, 1 + w_Day), CStr(1 + DayGyou), w_TantouCode, w_TantouName, w_Tel,
                                                                            W_PreTantouCode, W_PreTantouName, W_PreTel)

                                            cn += 1
                                        End If
                                    Else
                                        If DayGyou < .Col2_Code.Length Then

                                            W_PreTantouCode = .Col2_Code(DayGyou)
                                            W_PreTantouName = .Col2_Name(DayGyou)
                                            W_PreTel = .Col2_Tel(DayGyou)

                                            .Col2_Code(DayGyou) = w_TantouCode
                                            .Col2_Name(DayGyou) = w_TantouName
                                            .Col2_Tel(DayGyou) = w_Tel

                                            Wk_Save = W_PreTantouCode <> "" AndAlso W_PreTantouCode <> w_TantouCode

                                            .Col2_UpdFlg(DayGyou) = Wk_Save

                                            LogSpool("U", "Paste|WithTel", LinkDiv, DateSerial(TargetDate.Year, TargetDate.Month, 1 + w_Day), CStr(1 + DayGyou), w_TantouCode, w_TantouName, w_Tel,
                                                                           W_PreTantouCode, W_PreTantouName, W_PreTel)

                                            cn += 1
                                        End If
                                    End If
                                End With
                            End If
                        End If
                    Next
                Next

                If cn > 0 Then
                    LogSpool("Write")
                End If

                Cursor.Current = Cursors.Default

                ' Saving is done once for the whole paste, with -1 as the day argument, after all
                ' PersonDisp changes.
                Save_ChangeRec(0, LinkDiv, -1)

                GridMain_ReDisp()
                GridSub_ReDisp()

                ' Unregistered-name markers are written after the redisplay, so they land on the
                ' refreshed grid.
                If TantouErrMax > 0 Then
                    For i As Integer = 0 To TantouErrMax - 1
                        W_C = -1

                        Dim ErrCols() As String = ErrColList(i).Split("|")

                        ' Only entries with "day|band|row" keys are placed on the grid. Phone
                        ' errors show only in the message.
                        If ErrCols.Length >= 3 Then
                            Dim ErrDay As Integer = CInt(Val(ErrCols(0)))
                            Dim ErrLinkDiv As String = ErrCols(1)
                            Dim ErrGyou As Integer = CInt(Val(ErrCols(2)))

                            ' The day is zero-based here: 0–14 map to rows 0–14 on the left, and
                            ' 15 or more to row ErrDay-15 on the right. For example, ErrDay 17 is
                            ' row 2.
                            If ErrDay < 15 Then
                                W_R = ErrDay

                                If ErrLinkDiv = "1" Then
                                    W_C_1 = 4
                                    W_C_2 = 5
                                Else
                                    W_C_1 = 6
                                    W_C_2 = 7
                                End If
                            Else
                                W_R = ErrDay - 15

                                If ErrLinkDiv = "1" Then
                                    W_C_1 = 13
                                    W_C_2 = 14
                                Else
                                    W_C_1 = 15
                                    W_C_2 = 16
                                End If
                            End If

                            ' Only pairs 0 and 1 have a grid column. An error in a later pair is
                            ' listed in the message but not marked.
                            If ErrGyou = 0 Then
                                W_C = W_C_1
                            ElseIf ErrGyou = 1 Then
                                W_C = W_C_2
                            End If

                            If W_C <> -1 Then
                                GridMain.Item(W_C, W_R).Value = "#未登録:" & TantouErr(i)
                            End If
                        End If
                    Next

                    ' Distinct lists a name that failed on several days only once.
                    MessageBox.Show("貼り付けできなかった担当者または電話番号が存在します。確認してください。" & vbCrLf & _
                                "対象データ：" & String.Join(", ", TantouErr.Distinct()), Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    MessageBox.Show("貼り付けが正常に完了しました。", Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Return

            End If
            ' Reached only when the confirmation is cancelled, because the OK path returns above.
            ' This removes the yellow preview.
            If Me.Ini_InputMode = 1 Then
                '入力対象色塗りの元に戻す

                For i1 As Integer = 0 To GridMain.RowCount - 1

                    ' Covers the eight slot columns 4–7 and 13–16. Only cells still yellow are
                    ' reset, so other cell colours are kept.
                    For i2 As Integer = 0 To 7
                        Select Case i2
                            Case 0
                                W_C = 4
                            Case 1
                                W_C = 5
                            Case 2
                                W_C = 6
                            Case 3
                                W_C = 7
                            Case 4
                                W_C = 13
                            Case 5
                                W_C = 14
                            Case 6
                                W_C = 15
                            Case Else
                                W_C = 16
                        End Select

                        If GridMain.Item(W_C, i1).Style.BackColor = CellColor Then
                            GridMain.Item(W_C, i1).Style.BackColor = GridMain.DefaultCellStyle.BackColor
                        End If
                    Next
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Maps a phone code to the number stored in TargetShiftName.yobiTbl. The code can be a circled
    ''' number (① is index 0) or a plain number ("1" is index 0), and the result is entry 11+index,
    ''' taking the text before the first "|", trimmed.
    ''' </summary>
    Private Function ConvertTelNumber(ByVal TelCode As String) As String
        Dim Rtc As String = ""

        ' InStr returns a 1-based position. For example, "③" gives 3, which becomes index 2 and
        ' reads yobiTbl(13).
        Dim intTel As Integer = InStr("①②③④⑤⑥⑦⑧⑨⑩⑪⑫⑬⑭⑮⑯⑰⑱⑲⑳㉑㉒㉓㉔㉕㉖㉗㉘㉙㉚㉛㉜㉝㉞㉟㊱㊲㊳㊴㊵㊶㊷㊸㊹㊺㊻㊼㊽㊾㊿", TelCode)
        If intTel > 0 Then
            intTel -= 1
        Else
            ' Numeric text such as "3" also gives index 2. "0", negative numbers and non-numeric
            ' text end as -1 and return "".
            If IsNumeric(TelCode) = True Then
                intTel = Val(TelCode) - 1
            Else
                intTel = -1
            End If
        End If
        If intTel >= 0 Then
            ' Entries are read only up to yobiTbl(49), so codes ① through ㊴ (or 1 through 39) can
            ' resolve. ㊵ and above return "".
            If 11 + intTel < 50 Then
                Rtc = TargetShiftName.yobiTbl(11 + intTel).Split("|")(0).Trim
            End If
        End If
        Return Rtc
    End Function

    ''' <summary>
    ''' Returns False with both indexes -1 when nothing is selected. Otherwise it returns the
    ''' minimum column and minimum row taken separately. For example, cells (2,5) and (4,1) give
    ''' (2,1), which need not itself be a selected cell.
    ''' </summary>
    Private Function GetLeftTopCellIndex(ByRef retColIndex As Integer, ByRef retRowIndex As Integer) As Boolean
        Dim Rtn As Boolean

        If GridMain.SelectedCells.Count = 0 Then
            retColIndex = -1
            retRowIndex = -1
            Rtn = False
        Else
            retColIndex = GridMain.SelectedCells(0).ColumnIndex
            retRowIndex = GridMain.SelectedCells(0).RowIndex

            For i As Integer = 1 To GridMain.SelectedCells.Count - 1
                If retColIndex > GridMain.SelectedCells(i).ColumnIndex Then
                    retColIndex = GridMain.SelectedCells(i).ColumnIndex
                End If
                If retRowIndex > GridMain.SelectedCells(i).RowIndex Then
                    retRowIndex = GridMain.SelectedCells(i).RowIndex
                End If
            Next
            Rtn = True
        End If

        Return Rtn
    End Function

    ''' <summary>
    ''' In "Month" mode, every slot of one work band is cleared for the whole month. In any other
    ''' mode, the single slot under the first selected cell is cleared.
    ''' </summary>
    Private Sub GridMain_Delete(Optional mode As String = "")
        If GridMain.SelectedCells.Count = 0 Then
            Exit Sub
        End If

        If IsInputWaiting("", True) = True Then
            Exit Sub
        End If

        Try
            Dim Column_Index As Integer
            Dim Row_Index As Integer
            Dim intStartDay As Integer
            Dim LinkDiv As String = ""
            Dim sTantouCode As String = ""
            Dim sTantouName As String = ""
            Dim sTantouTel As String = ""
            Dim Cell_List As Integer

            If mode = "Month" Then
                If GridMain.SelectedCells.Count = 0 Then
                    Exit Sub
                End If

                Column_Index = GridMain.SelectedCells(0).ColumnIndex

                ' The band for a month-wide delete comes from the first selected cell's column.
                LinkDiv = GetLinkDiv(Column_Index)

                If MessageBox.Show("当月の担当者設定データのうち、【 " & If(LinkDiv = "1", WorkTitle1, WorkTitle2) & " 】部分を全て削除します。",
                                  "一括削除", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                    Exit Sub
                End If

                ' Each non-empty slot is logged as a "C" entry with its old values before the
                ' records are removed. The spool is written only if at least one entry was added.
                LogSpool("Clear")

                Dim n_br As Integer = 0

                If LinkDiv = "1" Then

                    For day As Integer = 0 To CalendarDayCount - 1

                        With PersonDisp(0, day)
                            For ColNo As Integer = 0 To .Col1_Code.Length - 1 Step 1
                                If .Col1_Code(ColNo) <> "" Then

                                    sTantouCode = .Col1_Code(ColNo)
                                    sTantouName = .Col1_Name(ColNo)
                                    sTantouTel = .Col1_Tel(ColNo)

                                    LogSpool("C", "Delete|All", LinkDiv, DateSerial(TargetDate.Year, TargetDate.Month, 1 + day), CStr(1 + ColNo), "", "", "", sTantouCode, sTantouName, sTantouTel)

                                    n_br += 1
                                End If
                            Next
                        End With
                    Next
                Else
                    For day As Integer = 0 To CalendarDayCount - 1

                        With PersonDisp(0, day)
                            For ColNo As Integer = 0 To .Col1_Code.Length - 1 Step 1
                                If .Col2_Code(ColNo) <> "" Then

                                    sTantouCode = .Col2_Code(ColNo)
                                    sTantouName = .Col2_Name(ColNo)
                                    sTantouTel = .Col2_Tel(ColNo)

                                    LogSpool("C", "Delete|All", LinkDiv, DateSerial(TargetDate.Year, TargetDate.Month, 1 + day), CStr(1 + ColNo), "", "", "", sTantouCode, sTantouName, sTantouTel)

                                    n_br += 1
                                End If
                            Next
                        End With
                    Next
                End If

                If n_br > 0 Then
                    LogSpool("Write")
                End If

                ' The month's records for the band, keyed by "yyyy/MM", are recreated only when
                ' the delete succeeds.
                If PersonRec_Delete(R_ShiftCode, TargetDate.ToString("yyyy/MM"), LinkDiv) = True Then
                    PersonRec_Create(R_ShiftCode, TargetDate.ToString("yyyy/MM"), LinkDiv)
                End If

                GridMain_ReDisp()
                GridSub_ReDisp()

                Exit Sub
            End If


            If GridMain.SelectedCells.Count = 0 Then
                Exit Sub
            End If

            ' Only the first entry of SelectedCells is deleted; any other selected cells are left
            ' as they are.
            Column_Index = GridMain.SelectedCells(0).ColumnIndex
            Row_Index = GridMain.SelectedCells(0).RowIndex

            If Me.Ini_InputMode = 1 Then
                ' List layout: only the slot columns 4–7 and 13–16 can be deleted. Clicks on other
                ' columns do nothing.
                If (Column_Index >= 4 AndAlso Column_Index <= 7) OrElse
                   (Column_Index >= 13 AndAlso Column_Index <= 16) Then

                    ' A row without a date (past the month end) exits before the cell is cleared.
                    Dim vValue = StrNVL(GridMain.Item(If(Column_Index < 13, 8, 17), Row_Index).Value)

                    If vValue = "" Then
                        Exit Sub
                    End If

                    GridMain.Item(Column_Index, Row_Index).Value = ""

                    Dim dtDate As Date = CDate(vValue)

                    intStartDay = dtDate.Day - 1

                    With PersonDisp(0, intStartDay)

                        ' Columns 4/13 and 6/15 are slot 0, and 5/14 and 7/16 are slot 1. Columns
                        ' 4–5 and 13–14 belong to band 1, and 6–7 and 15–16 to band 2.
                        Select Case Column_Index
                            Case 4, 13
                                Cell_List = 0
                                LinkDiv = "1"
                            Case 5, 14
                                Cell_List = 1
                                LinkDiv = "1"
                            Case 6, 15
                                Cell_List = 0
                                LinkDiv = "2"
                            Case Else
                                Cell_List = 1
                                LinkDiv = "2"
                        End Select

                        If LinkDiv = "1" Then
                            sTantouCode = .Col1_Code(Cell_List)
                            sTantouName = .Col1_Name(Cell_List)
                            sTantouTel = .Col1_Tel(Cell_List)

                            ' データを消去する
                            .Col1_Code(Cell_List) = ""
                            .Col1_Name(Cell_List) = ""
                            .Col1_Tel(Cell_List) = ""
                            .Col1_UpdFlg(Cell_List) = False
                        Else
                            sTantouCode = .Col2_Code(Cell_List)
                            sTantouName = .Col2_Name(Cell_List)
                            sTantouTel = .Col2_Tel(Cell_List)

                            ' データを消去する
                            .Col2_Code(Cell_List) = ""
                            .Col2_Name(Cell_List) = ""
                            .Col2_Tel(Cell_List) = ""
                            .Col2_UpdFlg(Cell_List) = False
                        End If

                        ' Unlike the paste, this saves only the one day and writes the log entry
                        ' at once with LogWrite instead of spooling it.
                        Save_ChangeRec(0, LinkDiv, intStartDay)

                        LogWrite("C", "Delete", LinkDiv, CDate(vValue), CStr(1 + Cell_List), "", "", "", sTantouCode, sTantouName, sTantouTel)

                        ' The staff summary count is reduced by one, and the sub grid refreshed,
                        ' only when the slot actually held a code.
                        If sTantouCode <> "" Then
                            PersonRec_SummaryAdd(sTantouCode, LinkDiv, -1)
                            GridSub_RefreshCnt(sTantouCode, LinkDiv)
                        End If
                    End With
                End If
            Else

                If ChkCalendarSeparate.Checked = True Then
                    ' Separate calendar layout: each week takes 3 rows, and only rows with
                    ' remainder 1 or 2 hold slots. Columns 0–6 are band 1 and 7–13 are band 2, one
                    ' per weekday.
                    Dim r1 As Integer = Row_Index Mod 3
                    Dim r1_1 As Integer
                    Dim RowNo As Integer
                    Dim ColNo As Integer
                    Dim dtDate As Date
                    Dim VD_Mode As Integer

                    If r1 = 1 OrElse r1 = 2 Then
                        GridMain.Item(Column_Index, Row_Index).Value = ""

                        r1_1 = Row_Index \ 3
                        RowNo = Column_Index Mod 7

                        ' 1-based day counted from CalendarStartDay. For example, with
                        ' CalendarFirstWeek 3, row 4 (week 1) and column 2 give 7+2-3+2 = 8, so
                        ' the date is CalendarStartDay plus 7 days.
                        ColNo = r1_1 * 7 + RowNo - CalendarFirstWeek + 2

                        dtDate = CalendarStartDay.AddDays(ColNo - 1)

                        If ColNo >= 1 AndAlso ColNo <= CalendarDayCount Then
                            VD_Mode = 0
                            intStartDay = ColNo - 1
                        Else
                            ' Cells outside the month go to PersonDisp set 2 when ColNo ≤ 0 and
                            ' set 1 when past the month end. They are indexed by the day of the
                            ' computed date.
                            VD_Mode = If(ColNo <= 0, 2, 1)
                            intStartDay = dtDate.Day - 1
                        End If

                        With PersonDisp(VD_Mode, intStartDay)

                            If Column_Index < 7 Then
                                ' Remainder 1 is slot 0 and remainder 2 is slot 1.
                                Cell_List = If(Row_Index Mod 3 <> 1, 1, 0)

                                sTantouCode = .Col1_Code(Cell_List)
                                sTantouName = .Col1_Name(Cell_List)
                                sTantouTel = .Col1_Tel(Cell_List)

                                .Col1_Code(Cell_List) = ""
                                .Col1_Name(Cell_List) = ""
                                .Col1_Tel(Cell_List) = ""
                                .Col1_UpdFlg(Cell_List) = False

                                LinkDiv = "1"
                            Else
                                Cell_List = If(Row_Index Mod 3 <> 1, 1, 0)

                                sTantouCode = .Col2_Code(Cell_List)
                                sTantouName = .Col2_Name(Cell_List)
                                sTantouTel = .Col2_Tel(Cell_List)

                                .Col2_Code(Cell_List) = ""
                                .Col2_Name(Cell_List) = ""
                                .Col2_Tel(Cell_List) = ""
                                .Col2_UpdFlg(Cell_List) = False

                                LinkDiv = "2"
                            End If

                            Save_ChangeRec(VD_Mode, LinkDiv, intStartDay)

                            LogWrite("C", "Delete", LinkDiv, dtDate, CStr(1 + Cell_List), "", "", "", sTantouCode, sTantouName, sTantouTel)

                            If sTantouCode <> "" Then
                                PersonRec_SummaryAdd(sTantouCode, LinkDiv, -1)
                                GridSub_RefreshCnt(sTantouCode, LinkDiv)
                            End If
                        End With
                    End If
                Else
                    ' Combined calendar layout: each week takes 4 rows, with slots in rows with
                    ' remainder 2 and 3. Two columns per weekday hold band 1 (even column) and
                    ' band 2 (odd column).
                    Dim r1 As Integer = Row_Index Mod 4
                    Dim r1_1 As Integer
                    Dim RowNo As Integer
                    Dim ColNo As Integer
                    Dim dtDate As Date

                    If r1 = 2 OrElse r1 = 3 Then
                        GridMain.Item(Column_Index, Row_Index).Value = ""

                        r1_1 = Row_Index \ 4
                        ' For example, columns 6 and 7 are both weekday 3; column 6 deletes from
                        ' band 1 and column 7 from band 2.
                        RowNo = Column_Index \ 2

                        ColNo = r1_1 * 7 + RowNo - CalendarFirstWeek + 2

                        dtDate = CalendarStartDay.AddDays(ColNo - 1)

                        Dim VD_Mode As Integer

                        If ColNo >= 1 AndAlso ColNo <= CalendarDayCount Then
                            VD_Mode = 0
                            intStartDay = ColNo - 1
                        Else
                            VD_Mode = If(ColNo <= 0, 2, 1)
                            intStartDay = dtDate.Day - 1
                        End If

                        With PersonDisp(VD_Mode, intStartDay)

                            If Column_Index Mod 2 = 0 Then
                                ' Remainder 2 is slot 0 and remainder 3 is slot 1.
                                Cell_List = If(Row_Index Mod 4 <> 2, 1, 0)

                                sTantouCode = .Col1_Code(Cell_List)
                                sTantouName = .Col1_Name(Cell_List)
                                sTantouTel = .Col1_Tel(Cell_List)

                                .Col1_Code(Cell_List) = ""
                                .Col1_Name(Cell_List) = ""
                                .Col1_Tel(Cell_List) = ""
                                .Col1_UpdFlg(Cell_List) = False

                                LinkDiv = "1"
                            Else
                                Cell_List = If(Row_Index Mod 4 <> 2, 1, 0)

                                sTantouCode = .Col2_Code(Cell_List)
                                sTantouName = .Col2_Name(Cell_List)
                                sTantouTel = .Col2_Tel(Cell_List)

                                .Col2_Code(Cell_List) = ""
                                .Col2_Name(Cell_List) = ""
                                .Col2_Tel(Cell_List) = ""
                                .Col2_UpdFlg(Cell_List) = False

                                LinkDiv = "2"
                            End If

                            Save_ChangeRec(VD_Mode, LinkDiv, intStartDay)

                            LogWrite("C", "Delete", LinkDiv, dtDate, CStr(1 + Cell_List), "", "", "", sTantouCode, sTantouName, sTantouTel)

                            If sTantouCode <> "" Then
                                PersonRec_SummaryAdd(sTantouCode, LinkDiv, -1)
                                GridSub_RefreshCnt(sTantouCode, LinkDiv)
                            End If
                        End With
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure, such as an unparsable date or an index outside the slot arrays, is
            ' shown in a message. Changes already made before the failure stay in place.
            MessageBox.Show(ex.Message, "削除", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' src変数が無いときや空白の時は""を返す
    ''' </summary>
    Private Function StrNVL(ByVal src As Object) As String
        Dim ret As String
        Try
            If src Is Nothing Then
                ret = ""
            Else
                ret = src.ToString
            End If
        Catch ex As Exception
            ' A ToString that throws also gives "", so callers can test the result with = "" or
            ' IsDate without a separate Nothing check.
            ret = ""
        End Try
        Return ret
    End Function
End Class
