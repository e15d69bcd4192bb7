' Handles assigning people in the shift input form. It covers three pieces: a right-click menu on
' the person list grid GridSub, writing a person from a GridSub row into the selected schedule
' cell of GridMain, and a phone-number picker panel. GridMain_Plot takes the code, name and phone
' from GridSub and TantouList, writes the name into GridMain, and swaps the old and new values in
' PersonDisp. It then saves and logs the change and moves per-person counts. When HasPasteWithTel
' is set, it fills TelSetInfo and calls GridTel_Disp, which needs GridTel_Init to have built
' GridTel's two columns first; clicking a listed number hides the panel and passes the number to
' GridTel_Fix.
Imports DevClassLib.ClassConst
Imports DevClassLib.ClassName
Imports DevClassLib.ClassCommon

Partial Public Class PersonWorkInput : Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the context menu for a right-click on a GridSub data row; right-clicks on the header
    ''' row (RowIndex -1) do nothing.
    ''' </summary>
    Private Sub GridSub_CellMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridSub.CellMouseClick
        ' Any button other than right clears GridSub's current cell, so no person row stays
        ' highlighted after a left click.
        If e.Button = MouseButtons.Right Then
            If e.RowIndex >= 0 Then
                ' Selects the clicked cell first, so that the row the menu acts on is the one
                ' under the mouse, not a stale selection.
                GridSub(e.ColumnIndex, e.RowIndex).Selected = True
                ' The menu is rebuilt on every click because which items are enabled depends on
                ' the clicked row and the current TantouList_Cnt.
                MenuSub.Items.Clear()
                MenuSub.Items.Add("担当者追加")
                MenuSub.Items.Add("担当者修正")
                MenuSub.Items.Add("新規入力")
                MenuSub.Items.Add(New ToolStripSeparator)
                MenuSub.Items.Add("プロパティ")
                ' Rows at or beyond TantouList_Cnt hold no listed person, so the item just added
                ' (always the last one, hence Count - 1) is disabled for them.
                If e.RowIndex >= TantouList_Cnt Then
                    MenuSub.Items(MenuSub.Items.Count - 1).Enabled = False
                End If
                MenuSub.Items.Add(New ToolStripSeparator)
                MenuSub.Items.Add("削除")
                ' The same row test disables the single delete item that was just added.
                If e.RowIndex >= TantouList_Cnt Then
                    MenuSub.Items(MenuSub.Items.Count - 1).Enabled = False
                End If
                MenuSub.Items.Add("一括削除")
                ' The bulk delete item stays enabled on any row, even a blank one, as long as at
                ' least one person is listed.
                If TantouList_Cnt <= 0 Then
                    MenuSub.Items(MenuSub.Items.Count - 1).Enabled = False
                End If
                MenuSub.Show(Cursor.Position)
            End If
        Else
            Me.GridSub.CurrentCell = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Writes the person on GridSub row rowIndex into the single selected GridMain cell, using one
    ''' of three grid layouts: a daily list when Ini_InputMode is 1, or a month calendar with 3 or 4
    ''' rows per week depending on ChkCalendarSeparate. After a successful write, the cursor moves
    ''' to the next slot, unless the phone panel is opened instead.
    ''' </summary>
    Private Sub GridMain_Plot(ByVal rowIndex As Integer, ByVal colIndex As Integer)

        Dim IsWaiting As String = ""
        ' Gives up at once while IsInputWaiting reports True; IsWaiting is only a buffer for that
        ' call.
        If IsInputWaiting(IsWaiting, True) Then
            Exit Sub
        End If

        ' Only SelectedCells(0) is used below, so at least one selected GridMain cell is required.
        If Me.GridMain.SelectedCells.Count < 1 Then
            Exit Sub
        End If
        If rowIndex < 0 Then
            Exit Sub
        End If
        ' A negative TantouCol_Code means GridSub has no code column to read the person from.
        If TantouCol_Code < 0 Then
            Exit Sub
        End If

        Dim isDefaultCancel As Boolean = False
        Dim personCode As String = StrNVL(GridSub(TantouCol_Code, rowIndex).Value).Trim
        Dim personName As String = ""
        Dim personTel As String = ""
        ' A blank code (for example an empty GridSub row) does not abort. It sets isDefaultCancel,
        ' which skips the write but still lets the cursor advance to the next slot.
        If personCode = "" Then
            isDefaultCancel = True
        Else
            ' A code that is not found in TantouList aborts the whole plot, with no write and no
            ' cursor move.
            Dim idx As Integer = GetTantouIndex(personCode, "")
            If idx < 0 Then
                Exit Sub
            End If
            personName = TantouList(idx).TantouName
            personTel = TantouList(idx).TelNo
        End If

        ' A person with no phone of their own gets R_SelectedCommonTel, but only when a common
        ' phone R_CommonTel is set.
        If R_CommonTel <> "" AndAlso personTel = "" Then
            personTel = R_SelectedCommonTel
        End If

        ' linkDiv is "1" for the first work band (WorkTitle1 and the Col1_* arrays) and "2" for
        ' the second (WorkTitle2 and Col2_*). It is passed to Save_ChangeRec, LogWrite,
        ' PersonRec_SummaryAdd and GridSub_RefreshCnt.
        Dim linkDiv As String = ""

        ' The _b variables keep the values that were in the PersonDisp slot before overwriting,
        ' for the log, for the change colour and for decrementing the previous person's count.
        Dim personCode_b As String = ""
        Dim personName_b As String = ""
        Dim personTel_b As String = ""
        Dim wkUpd As Boolean = False

        Dim sel As DataGridViewCell = Me.GridMain.SelectedCells(0)
        Dim rowIdx As Integer = sel.RowIndex
        Dim colIdx As Integer = sel.ColumnIndex

        ' In the daily layout the grid has two side-by-side halves. Columns 4 to 7 use the date in
        ' column 8, and columns 13 to 16 use the date in column 17. Within each half, the first
        ' two slot columns belong to band 1 and the last two to band 2. Any other column is
        ' ignored.
        If Ini_InputMode = 1 Then '日別カレンダータイプ時

            Select Case colIdx
                Case 4 To 7, 13 To 16

                    ' The date cell for the row must hold a parseable date; rows without one (for
                    ' example padding rows) are left untouched.
                    Dim wkStr As String = StrNVL(Me.GridMain(If(colIdx < 13, 8, 17), rowIdx).Value)
                    If IsDate(wkStr) Then
                        Dim dayIdx As Integer
                        Dim calendarDate As Date
                        Dim dispData As String
                        Dim chkData_From As String
                        Dim chkData_To As String
                        Dim lnkIdx As Integer

                        If isDefaultCancel = False Then
                            ' Columns 4, 5, 13 and 14 belong to WorkTitle1 and the rest to
                            ' WorkTitle2. Putting anyone into the band named WorkTitleNonTarget is
                            ' refused with a message.
                            If colIdx >= 4 AndAlso colIdx <= 5 OrElse colIdx >= 13 AndAlso colIdx <= 14 Then
                                dispData = Me.WorkTitle1
                            Else
                                dispData = Me.WorkTitle2
                            End If
                            If dispData = Me.WorkTitleNonTarget Then
                                MessageBox.Show("勤務帯名称が「" & WorkTitleNonTarget & "」のエリアには登録できません。",
                                                "担当者セット", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                            chkData_From = StrNVL(Me.GridMain(colIdx, rowIdx).Value).Trim
                            ' Overwriting a different non-empty name asks for confirmation, and
                            ' Cancel, the default button, aborts. Overwriting the same name, or an
                            ' empty cell, does not ask.
                            If chkData_From <> "" Then
                                If personName <> chkData_From Then '変更がある
                                    If MessageBox.Show(
                                        "「" & chkData_From & "」から「" & personName & "」に変更します。",
                                        "担当者セット" & " " & CDate(wkStr).ToString("yyyy/MM/dd"),
                                        MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation,
                                        MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then
                                        Exit Sub
                                    End If
                                End If
                            End If

                            ' Each band has two slot columns that pair with each other: 4 with 5
                            ' and 6 with 7, and likewise 13 with 14 and 15 with 16. The partner
                            ' cell is checked so the same person is not placed in both slots of
                            ' one band without confirmation.
                            Select Case colIdx
                                Case 4, 6, 13, 15
                                    chkData_To = StrNVL(Me.GridMain(colIdx + 1, rowIdx).Value).Trim
                                Case Else
                                    chkData_To = StrNVL(Me.GridMain(colIdx - 1, rowIdx).Value).Trim
                            End Select

                            If chkData_To <> "" Then
                                If personName = chkData_To Then '月表示時:同一人がすでに入力済み
                                    If MessageBox.Show(
                                        "「" & personName & "」は既に登録済みです。このまま登録しますか？",
                                        "担当者セット" & " " & CDate(wkStr).ToString("yyyy/MM/dd"),
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation,
                                        MessageBoxDefaultButton.Button2) = DialogResult.No Then
                                        Exit Sub
                                    End If
                                End If
                            End If
                            Me.GridMain(colIdx, rowIdx).Value = personName
                            calendarDate = CDate(wkStr)
                            ' PersonDisp's first index is 0 in this layout, and the day index is
                            ' the day of month minus one; for example, the 15th gives dayIdx 14.
                            dayIdx = calendarDate.Day - 1
                            With PersonDisp(0, dayIdx)
                                Select Case colIdx
                                    ' The first slot column of a band maps to lnkIdx 0 and the
                                    ' second to lnkIdx 1. The logged slot number is 1 + lnkIdx.
                                    Case 4, 13
                                        lnkIdx = 0
                                        personCode_b = .Col1_Code(lnkIdx)
                                        personName_b = .Col1_Name(lnkIdx)
                                        personTel_b = .Col1_Tel(lnkIdx)
                                        .Col1_Code(lnkIdx) = personCode
                                        .Col1_Name(lnkIdx) = personName
                                        .Col1_Tel(lnkIdx) = personTel
                                        ' The update flag is set only when a different, non-empty
                                        ' code is replaced. For example, A replaced by B gives
                                        ' True, while empty replaced by B, or A replaced by A,
                                        ' gives False. The same flag picks Color_Upd or
                                        ' Color_Normal for the cell text.
                                        wkUpd = CBool(personCode_b <> "" AndAlso personCode_b <> personCode)
                                        .Col1_UpdFlg(lnkIdx) = wkUpd
                                        linkDiv = "1"
                                    Case 5, 14
                                        lnkIdx = 1
                                        personCode_b = .Col1_Code(lnkIdx)
                                        personName_b = .Col1_Name(lnkIdx)
                                        personTel_b = .Col1_Tel(lnkIdx)
                                        .Col1_Code(lnkIdx) = personCode
                                        .Col1_Name(lnkIdx) = personName
                                        .Col1_Tel(lnkIdx) = personTel
                                        wkUpd = CBool(personCode_b <> "" AndAlso personCode_b <> personCode)
                                        .Col1_UpdFlg(lnkIdx) = wkUpd
                                        linkDiv = "1"
                                    Case 6, 15
                                        lnkIdx = 0
                                        personCode_b = .Col2_Code(lnkIdx)
                                        personName_b = .Col2_Name(lnkIdx)
                                        personTel_b = .Col2_Tel(lnkIdx)
                                        .Col2_Code(lnkIdx) = personCode
                                        .Col2_Name(lnkIdx) = personName
                                        .Col2_Tel(lnkIdx) = personTel
                                        wkUpd = CBool(personCode_b <> "" AndAlso personCode_b <> personCode)
                                        .Col2_UpdFlg(lnkIdx) = wkUpd
                                        linkDiv = "2"
                                    Case Else
                                        lnkIdx = 1
                                        personCode_b = .Col2_Code(lnkIdx)
                                        personName_b = .Col2_Name(lnkIdx)
                                        personTel_b = .Col2_Tel(lnkIdx)
                                        .Col2_Code(lnkIdx) = personCode
                                        .Col2_Name(lnkIdx) = personName
                                        .Col2_Tel(lnkIdx) = personTel
                                        wkUpd = CBool(personCode_b <> "" AndAlso personCode_b <> personCode)
                                        .Col2_UpdFlg(lnkIdx) = wkUpd
                                        linkDiv = "2"
                                End Select
                                Me.GridMain(colIdx, rowIdx).Style.ForeColor = If(wkUpd, Me.Color_Upd, Me.Color_Normal)
                                Call Save_ChangeRec(0, linkDiv, dayIdx)
                                LogWrite("U", "Plot", linkDiv, calendarDate, CStr(1 + lnkIdx),
                                         personCode, personName, personTel,
                                         personCode_b, personName_b, personTel_b)
                                ' The previous person's count for this band goes down by one
                                ' before the new person's goes up. Re-plotting the same person
                                ' therefore nets zero, and a previously empty slot only adds one.
                                If personCode_b <> "" Then
                                    PersonRec_SummaryAdd(
                                        personCode_b, linkDiv, -1)
                                    GridSub_RefreshCnt(personCode_b, linkDiv)
                                End If
                                PersonRec_SummaryAdd(
                                    personCode, linkDiv, 1)
                                GridSub_RefreshCnt(personCode, linkDiv)

                                ' With HasPasteWithTel, the slot's coordinates and the default
                                ' phone are stored in TelSetInfo for the phone picker. The method
                                ' returns here, so the cursor is not advanced.
                                If HasPasteWithTel Then
                                    With TelSetInfo
                                        .PD_Idx = 0
                                        .Day_Idx = dayIdx
                                        .Data_Idx = lnkIdx
                                        .LinkDiv = linkDiv
                                        .CalendarDate = calendarDate
                                        .TargetRow = rowIdx
                                        .TargetCol = colIdx
                                        .TargetName = personName
                                        .DefaultTel = personTel
                                    End With
                                    Call GridTel_Disp(rowIdx, colIdx)
                                    Exit Sub
                                End If

                            End With

                        End If

                        '次スポットへ
                        Dim Posi_X As Integer = rowIdx + 1
                        Dim Posi_Y As Integer = colIdx

                        ' Past row 14 in the left half, the cursor wraps to row 0 of the right
                        ' half by adding half of BodyCols02 to the column.
                        If Posi_X = 15 AndAlso colIdx < 13 Then
                            Posi_X = 0
                            Posi_Y = CInt(colIdx + BodyCols02 / 2)
                        Else
                            ' On the last row, or when the next row has no date, the cursor stays
                            ' on the current cell.
                            If Posi_X >= Me.GridMain.RowCount Then
                                Posi_X = rowIdx
                            Else
                                wkStr = StrNVL(Me.GridMain(If(colIdx < 13, 8, 17), Posi_X).Value)
                                If wkStr = "" Then
                                    Posi_X = rowIdx
                                End If
                            End If
                        End If
                        ' Any failure to set CurrentCell (for example a column outside the grid)
                        ' is ignored, so the plot still counts as done.
                        Try
                            Me.GridMain.CurrentCell = Me.GridMain(Posi_Y, Posi_X)    '次の枠へ（Mono は Selected だけでは前のセルの選択が残る）
                        Catch ex As Exception
                        End Try

                    End If

            End Select

        Else

            Dim mode As Integer
            If Me.ChkCalendarSeparate.Checked Then

                ' In the separated calendar each week takes 3 rows. Row 0 of each group is not a
                ' slot, while rows 1 and 2 are the first and second slot. Columns 0 to 6 are the
                ' days for WorkTitle1, and columns 7 to 13 are the same days for WorkTitle2.
                Select Case rowIdx Mod 3

                    Case 1, 2

                        If isDefaultCancel = False Then

                            ' allcalendarDay is a 1-based day number counted from
                            ' CalendarStartDay. For example, with CalendarFirstWeek 1, week 0 and
                            ' column 0 give 0 + 0 - 1 + 2 = 1, which is CalendarStartDay itself.
                            ' With CalendarFirstWeek 3, the same cell gives -1, two days before
                            ' the start.
                            Dim calendarWeek As Integer = rowIdx \ 3
                            Dim calendarDay As Integer = colIdx Mod 7
                            Dim allcalendarDay As Integer =
                                calendarWeek * 7 + calendarDay - Me.CalendarFirstWeek + 2
                            Dim calendarDate As Date =
                                Me.CalendarStartDay.AddDays(allcalendarDay - 1)

                            Dim lnkIdx As Integer
                            Dim dispData As String = If(colIdx < 7, Me.WorkTitle1, Me.WorkTitle2)
                            If dispData = Me.WorkTitleNonTarget Then
                                MessageBox.Show("勤務帯名称が「" & WorkTitleNonTarget & "」のエリアには登録できません。",
                                                "担当者セット", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                            Dim chkData_From As String = StrNVL(Me.GridMain(colIdx, rowIdx).Value).Trim
                            ' AndAlso short-circuits, so the confirmation box is shown only when
                            ' the cell already holds a different non-empty name.
                            If chkData_From <> "" AndAlso
                                personName <> chkData_From AndAlso
                                MessageBox.Show(
                                        "「" & chkData_From & "」から「" & personName & "」に変更します。",
                                        "担当者セット" & " " & calendarDate.ToString("yyyy/MM/dd"),
                                        MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation,
                                        MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then
                                Exit Sub
                            End If
                            Dim chkData_To As String
                            ' The partner slot of the same day is the row below for the first slot
                            ' row and the row above for the second.
                            If rowIdx Mod 3 = 1 Then
                                chkData_To = StrNVL(Me.GridMain(colIdx, rowIdx + 1).Value).Trim
                            Else
                                chkData_To = StrNVL(Me.GridMain(colIdx, rowIdx - 1).Value).Trim
                            End If
                            If chkData_To <> "" AndAlso
                                personName = chkData_To AndAlso
                                MessageBox.Show(
                                        "「" & personName & "」は既に登録済みです。このまま登録しますか？",
                                        "担当者セット" & " " & calendarDate.ToString("yyyy/MM/dd"),
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation,
                                        MessageBoxDefaultButton.Button2) = DialogResult.No Then
                                Exit Sub
                            End If
                            Me.GridMain(colIdx, rowIdx).Value = personName
                            Dim dayIdx As Integer
                            ' Days from 1 to CalendarDayCount go to PersonDisp(0, ...) with dayIdx
                            ' allcalendarDay - 1. Days before the start (0 or less) use mode 2,
                            ' and days after the range use mode 1. Both of these take dayIdx from
                            ' the actual calendar date's day of month.
                            If allcalendarDay >= 1 AndAlso allcalendarDay <= CalendarDayCount Then
                                mode = 0
                                dayIdx = allcalendarDay - 1
                            Else
                                If allcalendarDay <= 0 Then
                                    mode = 2
                                Else
                                    mode = 1
                                End If
                                dayIdx = calendarDate.Day - 1
                            End If
                            With PersonDisp(mode, dayIdx)
                                If colIdx < 7 Then
                                    ' The first slot row (row Mod 3 = 1) is lnkIdx 0 and the
                                    ' second is lnkIdx 1, for either band.
                                    lnkIdx = If(rowIdx Mod 3 = 1, 0, 1)
                                    personCode_b = .Col1_Code(lnkIdx)
                                    personName_b = .Col1_Name(lnkIdx)
                                    personTel_b = .Col1_Tel(lnkIdx)
                                    .Col1_Code(lnkIdx) = personCode
                                    .Col1_Name(lnkIdx) = personName
                                    .Col1_Tel(lnkIdx) = personTel
                                    wkUpd = CBool(personCode_b <> "" AndAlso personCode_b <> personCode)
                                    .Col1_UpdFlg(lnkIdx) = wkUpd
                                    linkDiv = "1"
                                Else
                                    lnkIdx = If(rowIdx Mod 3 = 1, 0, 1)
                                    personCode_b = .Col2_Code(lnkIdx)
                                    personName_b = .Col2_Name(lnkIdx)
                                    personTel_b = .Col2_Tel(lnkIdx)
                                    .Col2_Code(lnkIdx) = personCode
                                    .Col2_Name(lnkIdx) = personName
                                    .Col2_Tel(lnkIdx) = personTel
                                    wkUpd = CBool(personCode_b <> "" AndAlso personCode_b <> personCode)
                                    .Col2_UpdFlg(lnkIdx) = wkUpd
                                    linkDiv = "2"
                                End If
                                Me.GridMain(colIdx, rowIdx).Style.ForeColor = If(wkUpd, Me.Color_Upd, Me.Color_Normal)
                                ' Unlike the daily layout, the mode chosen above is passed through
                                ' to Save_ChangeRec and to TelSetInfo.PD_Idx, so changes on days
                                ' outside the range go to their own PersonDisp section.
                                Call Save_ChangeRec(mode, linkDiv, dayIdx)
                                LogWrite("U", "Plot", linkDiv, calendarDate, CStr(1 + lnkIdx),
                                         personCode, personName, personTel,
                                         personCode_b, personName_b, personTel_b)
                                If personCode_b <> "" Then
                                    PersonRec_SummaryAdd(
                                        personCode_b, linkDiv, -1)
                                    GridSub_RefreshCnt(personCode_b, linkDiv)
                                End If
                                PersonRec_SummaryAdd(
                                    personCode, linkDiv, 1)
                                GridSub_RefreshCnt(personCode, linkDiv)

                                If HasPasteWithTel Then
                                    With TelSetInfo
                                        .PD_Idx = mode
                                        .Day_Idx = dayIdx
                                        .Data_Idx = lnkIdx
                                        .LinkDiv = linkDiv
                                        .CalendarDate = calendarDate
                                        .TargetRow = rowIdx
                                        .TargetCol = colIdx
                                        .TargetName = personName
                                        .DefaultTel = personTel
                                    End With
                                    Call GridTel_Disp(rowIdx, colIdx)
                                    Exit Sub
                                End If

                            End With

                        End If

                        ' The cursor moves one column right along the same row, staying within the
                        ' band half. Stepping past column 6 goes to column 0, and stepping past
                        ' column 13 goes to column 7, three rows down (the next week). This only
                        ' happens if that row exists; otherwise the cursor stays. For example,
                        ' column 6 on row 1 moves to column 0 on row 4.
                        Dim Posi_X As Integer = rowIdx
                        Dim Posi_Y As Integer = colIdx + 1
                        If Posi_Y = 14 Then
                            If Posi_X + 3 < Me.GridMain.RowCount Then
                                Posi_Y = 7
                                Posi_X = Posi_X + 3
                            Else
                                Posi_Y = colIdx
                            End If
                        ElseIf Posi_Y = 7 Then
                            If Posi_X + 3 < Me.GridMain.RowCount Then
                                Posi_Y = 0
                                Posi_X = Posi_X + 3
                            Else
                                Posi_Y = colIdx
                            End If
                        End If
                        Try
                            Me.GridMain.CurrentCell = Me.GridMain(Posi_Y, Posi_X)    '次の枠へ（Mono は Selected だけでは前のセルの選択が残る）
                        Catch ex As Exception
                        End Try

                End Select

            Else

                ' In the combined calendar each week takes 4 rows, and rows 2 and 3 of each group
                ' are the two slots. Each day has two adjacent columns: even columns are
                ' WorkTitle1 and odd columns WorkTitle2. For example, column 5 is day 2, band 2.
                Select Case rowIdx Mod 4

                    Case 2, 3

                        If isDefaultCancel = False Then

                            Dim calendarWeek As Integer = rowIdx \ 4
                            ' Two columns per day, so integer division by 2 gives the weekday
                            ' column; the day-number arithmetic is otherwise the same as in the
                            ' separated layout.
                            Dim calendarDay As Integer = colIdx \ 2
                            Dim allcalendarDay As Integer =
                                calendarWeek * 7 + calendarDay - Me.CalendarFirstWeek + 2
                            Dim calendarDate As Date =
                                Me.CalendarStartDay.AddDays(allcalendarDay - 1)

                            Dim lnkIdx As Integer
                            Dim dispData As String = If(colIdx Mod 2 = 0, Me.WorkTitle1, Me.WorkTitle2)
                            If dispData = Me.WorkTitleNonTarget Then
                                MessageBox.Show("勤務帯名称が「" & WorkTitleNonTarget & "」のエリアには登録できません。",
                                                "担当者セット", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                            Dim chkData_From As String = StrNVL(Me.GridMain(colIdx, rowIdx).Value).Trim
                            If chkData_From <> "" AndAlso
                                personName <> chkData_From AndAlso
                                MessageBox.Show(
                                            "「" & chkData_From & "」から「" & personName & "」に変更します。",
                                            "担当者セット" & " " & calendarDate.ToString("yyyy/MM/dd"),
                                            MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation,
                                            MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then
                                Exit Sub
                            End If
                            Dim chkData_To As String
                            ' The partner slot of the same day and band is the row below for slot
                            ' row 2 and the row above for slot row 3.
                            If rowIdx Mod 4 = 2 Then
                                chkData_To = StrNVL(Me.GridMain(colIdx, rowIdx + 1).Value).Trim
                            Else
                                chkData_To = StrNVL(Me.GridMain(colIdx, rowIdx - 1).Value).Trim
                            End If
                            If chkData_To <> "" AndAlso
                                personName = chkData_To AndAlso
                                MessageBox.Show(
                                            "「" & personName & "」は既に登録済みです。このまま登録しますか？",
                                            "担当者セット" & " " & calendarDate.ToString("yyyy/MM/dd"),
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation,
                                            MessageBoxDefaultButton.Button2) = DialogResult.No Then
                                Exit Sub
                            End If
                            Me.GridMain(colIdx, rowIdx).Value = personName
                            Dim dayIdx As Integer
                            If allcalendarDay >= 1 AndAlso allcalendarDay <= CalendarDayCount Then
                                mode = 0
                                dayIdx = allcalendarDay - 1
                            Else
                                If allcalendarDay <= 0 Then
                                    mode = 2
                                Else
                                    mode = 1
                                End If
                                dayIdx = calendarDate.Day - 1
                            End If
                            With PersonDisp(mode, dayIdx)
                                ' Even columns map to band 1 (Col1_*) and odd columns to band 2
                                ' (Col2_*). Slot row 2 gives lnkIdx 0 and slot row 3 gives lnkIdx
                                ' 1.
                                If colIdx Mod 2 = 0 Then
                                    lnkIdx = If(rowIdx Mod 4 = 2, 0, 1)
                                    personCode_b = .Col1_Code(lnkIdx)
                                    personName_b = .Col1_Name(lnkIdx)
                                    personTel_b = .Col1_Tel(lnkIdx)
                                    .Col1_Code(lnkIdx) = personCode
                                    .Col1_Name(lnkIdx) = personName
                                    .Col1_Tel(lnkIdx) = personTel
                                    wkUpd = CBool(personCode_b <> "" AndAlso personCode_b <> personCode)
                                    .Col1_UpdFlg(lnkIdx) = wkUpd
                                    linkDiv = "1"
                                Else
                                    lnkIdx = If(rowIdx Mod 4 = 2, 0, 1)
                                    personCode_b = .Col2_Code(lnkIdx)
                                    personName_b = .Col2_Name(lnkIdx)
                                    personTel_b = .Col2_Tel(lnkIdx)
                                    .Col2_Code(lnkIdx) = personCode
                                    .Col2_Name(lnkIdx) = personName
                                    .Col2_Tel(lnkIdx) = personTel
                                    wkUpd = CBool(personCode_b <> "" AndAlso personCode_b <> personCode)
                                    .Col2_UpdFlg(lnkIdx) = wkUpd
                                    linkDiv = "2"
                                End If
                                Me.GridMain(colIdx, rowIdx).Style.ForeColor = If(wkUpd, Me.Color_Upd, Me.Color_Normal)
                                Call Save_ChangeRec(mode, linkDiv, dayIdx)
                                LogWrite("U", "Plot", linkDiv, calendarDate, CStr(1 + lnkIdx),
                                         personCode, personName, personTel,
                                         personCode_b, personName_b, personTel_b)
                                If personCode_b <> "" Then
                                    PersonRec_SummaryAdd(
                                        personCode_b, linkDiv, -1)
                                    GridSub_RefreshCnt(personCode_b, linkDiv)
                                End If
                                PersonRec_SummaryAdd(
                                        personCode, linkDiv, 1)
                                GridSub_RefreshCnt(personCode, linkDiv)

                                If HasPasteWithTel Then
                                    With TelSetInfo
                                        .PD_Idx = mode
                                        .Day_Idx = dayIdx
                                        .Data_Idx = lnkIdx
                                        .LinkDiv = linkDiv
                                        .CalendarDate = calendarDate
                                        .TargetRow = rowIdx
                                        .TargetCol = colIdx
                                        .TargetName = personName
                                        .DefaultTel = personTel
                                    End With
                                    Call GridTel_Disp(rowIdx, colIdx)
                                    Exit Sub
                                End If

                            End With

                        End If


                        ' The cursor jumps two columns right to the same band on the next day.
                        ' Past column 13 it wraps with Mod 14 onto the next week's rows, four rows
                        ' down. For example, column 13 becomes 15 and then column 1, and column 12
                        ' becomes column 0. On the last week the cursor stays put.
                        Dim Posi_X As Integer = rowIdx
                        Dim Posi_Y As Integer = colIdx + 2
                        If Posi_Y >= 14 Then
                            If Posi_X + 4 < Me.GridMain.RowCount Then
                                Posi_Y = Posi_Y Mod 14
                                Posi_X = Posi_X + 4
                            Else
                                Posi_Y = colIdx
                            End If
                        End If
                        Try
                            Me.GridMain.CurrentCell = Me.GridMain(Posi_Y, Posi_X)    '次の枠へ（Mono は Selected だけでは前のセルの選択が残る）
                        Catch ex As Exception
                        End Try

                End Select
            End If

        End If


    End Sub


    ''' <summary>
    ''' Sets up GridTel as a read-only, single-row picker with a narrow number column and a phone
    ''' column. GridTel_Disp relies on these two columns existing.
    ''' </summary>
    Private Sub GridTel_Init()
        With Me.GridTel
            .AllowUserToDeleteRows = False
            .Columns.Clear()
            .Rows.Clear()
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .RowHeadersWidth = 52
            .EnableHeadersVisualStyles = False
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            .Font = New System.Drawing.Font("Meiryo UI", 11)
            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .ImeMode = ImeMode.Off
            .ReadOnly = True
            .RowHeadersVisible = False
            .DefaultCellStyle.BackColor = Color.White
            ' Column 0 shows the circled slot number and column 1 the phone text that
            ' GridTel_CellMouseClick reads back.
            .ColumnCount = 2
            With .Columns(0)
                .HeaderText = ""
                .Width = 30
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            With .Columns(1)
                .HeaderText = "電話番号"
                .Width = 138
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            ' Sorting is switched off so the rows keep the order of their source slots.
            For Each dataColumn As DataGridViewColumn In .Columns
                dataColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End With
    End Sub

    ''' <summary>
    ''' Fills GridTel with the phone entries stored in TargetShiftName.yobiTbl, then opens PnlTel
    ''' next to the GridMain cell described by targetRow and targetCol. The title uses TelSetInfo,
    ''' so TelSetInfo must be filled before this is called.
    ''' </summary>
    Private Sub GridTel_Disp(targetRow As Integer, targetCol As Integer, Optional mode As String = "")

        ' The 20 circled numbers match the 20 source slots checked below: character k labels slot
        ' k.
        Dim telStr As String = "①②③④⑤⑥⑦⑧⑨⑩⑪⑫⑬⑭⑮⑯⑰⑱⑲⑳"
        Try
            ' The panel sits 2 pixels to the right of the target cell's visible rectangle. If that
            ' lookup throws, the panel keeps its previous position.
            Dim baseRect As Rectangle = Me.GridMain.GetCellDisplayRectangle(targetCol, targetRow, False)
            Me.PnlTel.Left = Me.GridMain.Left + baseRect.X + baseRect.Width + 2
            Me.PnlTel.Top = Me.GridMain.Top + baseRect.Y + 2
        Catch ex As Exception
        End Try

        ' The label shows the target name and Day_Idx + 1, the day of month, such as 15 for
        ' Day_Idx 14.
        Me.LblTelGuide.Text = Me.TelSetInfo.TargetName & " (" & CStr(1 + Me.TelSetInfo.Day_Idx) & " 日)"

        ' The grid is hidden while it is refilled and shown again once the panel is sized.
        Me.GridTel.Hide()
        Me.GridTel.Rows.Clear()
        Me.GridTel.RowCount = 20
        Dim wkTel As String
        Dim cnt As Integer = 0
        For k As Integer = 0 To Me.GridTel.RowCount - 1

            ' Slots 11 to 30 of yobiTbl are read, and only the text before the first "|" is kept.
            wkTel = GetSplitData(0, Me.TargetShiftName.yobiTbl(11 + k), "|").Trim
            ' Empty slots are skipped, so cnt packs the rows while k keeps the original slot
            ' number. For example, if slot 11 is empty and slot 12 is not, row 0 shows ② with slot
            ' 12's number.
            If wkTel <> "" Then
                Me.GridTel.Rows(cnt).Height = 24
                Me.GridTel(0, cnt).Value = telStr.Substring(k, 1)
                Me.GridTel(1, cnt).Value = wkTel
                cnt += 1
            End If

        Next
        ' The 20 pre-created rows are cut down to the number actually filled.
        Me.GridTel.RowCount = cnt
        Dim row_cnt As Integer = Me.GridTel.RowCount
        ' The panel is sized for at least 5 and at most 14 rows, plus one header row and 32
        ' pixels. For example, 3 numbers give 24 * 6 + 32 = 176, and 20 numbers give 24 * 15 + 32
        ' = 392; the grid scrolls for the rest.
        If row_cnt > 14 Then
            row_cnt = 14
        ElseIf row_cnt < 5 Then
            row_cnt = 5
        End If
        Me.PnlTel.Height = 24 * (1 + row_cnt) + 32
        ' If the panel would run past the form's right or bottom edge, it is pulled back inside
        ' the client area.
        If Me.PnlTel.Right > Me.ClientRectangle.Width Then
            Me.PnlTel.Left = Me.ClientRectangle.Width - Me.PnlTel.Width
        End If
        If Me.PnlTel.Bottom > Me.ClientRectangle.Height Then
            Me.PnlTel.Top = Me.ClientRectangle.Height - Me.PnlTel.Height
        End If
        Me.GridTel.Show()
        Me.PnlTel.BringToFront()
        Me.PnlTel.Show()
        ' Clearing the current cell means no number looks preselected, so a choice takes an
        ' explicit click.
        Me.GridTel.CurrentCell = Nothing

    End Sub

    ''' <summary>
    ''' A click on a number row closes the phone picker and passes the chosen number to GridTel_Fix.
    ''' Right-clicks and header clicks are ignored.
    ''' </summary>
    Private Sub GridTel_CellMouseClick(
        sender As Object,
        e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridTel.CellMouseClick
        If e.Button = MouseButtons.Right Then
        Else
            If e.RowIndex >= 0 Then
                ' Column 1 holds the phone text; the circled number in column 0 is not passed on.
                Dim telNo As String = StrNVL(Me.GridTel(1, e.RowIndex).Value)
                Me.PnlTel.Hide()
                Me.GridTel_Fix(telNo)
            End If
        End If

    End Sub
End Class
