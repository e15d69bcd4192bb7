' Connects the staff grid (GridSub) to the twelve LblWork area labels of the shift screen. A left
' press on an entry row below the staff list plots that person into the selected label, and a
' press on a staff row starts a drag. Right-click menus add, edit or remove staff or clear an
' area. Each label index maps to one of three consecutive days, one of two work bands and one of
' two slots. Plotting or clearing writes that slot of PersonDisp, records it with Save_ChangeRec,
' journals it with LogWrite and adjusts the per-person counts shown in the grid.
' SelectedLabelIndex is the shared cursor: label clicks set it, PnlMain_Plot uses and advances it,
' and -1 means no area is selected.
Option Explicit On

Imports DevClassLib.ClassCommon
Imports DevClassLib

Partial Public Class PersonWorkInput3D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 担当者一覧の件数表示を更新する
    ''' </summary>
    ''' <param name="code">件数を更新したい担当者のコードを指定する</param>
    ''' <param name="div">件数を更新したい勤務帯を指定する
    '''   1 *または空の場合勤務帯1
    '''   2 勤務帯2
    ''' </param>
    ''' <remarks></remarks>
    Private Sub GridSub_RefreshCnt(ByVal code As String, Optional div As String = "")
        ' Row wIdx of GridSub corresponds to TantouList(wIdx), so the grid row is found by
        ' matching the code, stopping at the first match; an unknown code changes nothing.
        For wIdx = 0 To TantouList_Cnt - 1
            If TantouList(wIdx).TantouCode = code Then
                ' An empty div refreshes both bands, and "1" or "2" refreshes only that one; any
                ' other value refreshes neither. A column index below zero means that count column
                ' is not shown, so it is skipped.
                If div = "1" OrElse div = "" Then
                    If TantouCol_Work1 >= 0 Then
                        ' A count of zero shows as a blank cell rather than "0": Work1Cnt 0 gives
                        ' "", and 3 gives "3".
                        GridSub(TantouCol_Work1, wIdx).Value = If(TantouList(wIdx).Work1Cnt = 0, "", CStr(TantouList(wIdx).Work1Cnt))
                    End If
                End If
                If div = "2" OrElse div = "" Then
                    If TantouCol_Work2 >= 0 Then
                        GridSub(TantouCol_Work2, wIdx).Value = If(TantouList(wIdx).Work2Cnt = 0, "", CStr(TantouList(wIdx).Work2Cnt))
                    End If
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' 右クリックメニュー表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridSub_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridSub.CellMouseClick
        If e.Button <> MouseButtons.Right Then
            ' 右クリック以外の場合、クリックされた時点でCurrentCellがクリアされていないので、クリアする。
            GridSub.CurrentCell = Nothing
            Exit Sub
        End If
        ' Header-row clicks (RowIndex -1) get no menu; the clicked cell is selected so the menu
        ' actions work on it.
        If e.RowIndex < 0 Then Exit Sub
        GridSub(e.ColumnIndex, e.RowIndex).Selected = True
        ' The menu is rebuilt on every right click, and MenuSub_ItemClicked dispatches on these
        ' exact item texts, so a renamed item must be renamed there too.
        MenuSub.Items.Clear()
        MenuSub.Items.Add("担当者追加")
        MenuSub.Items.Add("担当者修正")
        MenuSub.Items.Add("新規入力")
        MenuSub.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        MenuSub.Items.Add("プロパティ")
        If e.RowIndex >= TantouList_Cnt Then
            ' 選択されたセルが入力の場合、選択は無効にする
            MenuSub.Items(MenuSub.Items.Count - 1).Enabled = False
        End If
        MenuSub.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        MenuSub.Items.Add("削除")
        If e.RowIndex >= TantouList_Cnt Then
            ' 選択されたセルが入力の場合、選択は無効にする
            MenuSub.Items(MenuSub.Items.Count - 1).Enabled = False
        End If
        ' Bulk delete depends only on whether any staff exist, not on which row was clicked.
        MenuSub.Items.Add("一括削除")
        If TantouList_Cnt <= 0 Then
            ' 担当者がいない場合は変更、削除は無効にする
            MenuSub.Items(MenuSub.Items.Count - 1).Enabled = False
        End If
        MenuSub.Show(Cursor.Position)
    End Sub

    ''' <summary>
    ''' The person is read from the code column of rowIndex, not from colIndex, so every column of a
    ''' row plots the same person.
    ''' </summary>
    Private Sub PnlMain_Plot(
        rowIndex As Integer, colIndex As Integer
    )
        ' 選択されたラベルに担当者をプロット

        Dim wMsg$ = ""
        If IsInputWaiting(wMsg, True) Then
            Exit Sub
        End If
        ' A plot needs a selected area, a real row and a visible code column.
        If SelectedLabelIndex < 0 OrElse rowIndex < 0 OrElse TantouCol_Code < 0 Then
            Exit Sub
        End If

        Dim flgEmpty As Boolean = False

        Dim wPastePersonCode As String = StrNVL(GridSub(TantouCol_Code, rowIndex).Value).Trim()
        Dim wPastePersonName As String = ""
        Dim wPastePersonTel As String = ""
        ' A blank code cell writes nothing and jumps to Proc_Next, which only advances the
        ' selection.
        If wPastePersonCode = "" Then
            flgEmpty = True
        Else
            ' 担当者名取得
            Dim wTPIdx = GetTantouIndex(wPastePersonCode)
            ' The code must exist in TantouList, because the name and phone written to the slot
            ' come from that entry.
            If wTPIdx < 0 Then
                ' ありえない！
                Exit Sub
            End If
            wPastePersonName = TantouList(wTPIdx).TantouName
            wPastePersonTel = TantouList(wTPIdx).TelNo
        End If

        ' For example, a person with no TelNo gets the common phone chosen by RBtnTel_Click, but
        ' only while R_CommonTel is non-empty.
        If R_CommonTel <> "" AndAlso wPastePersonTel = "" Then
            ' 電話共通選択がある場合、共通電話をデフォルトにセットする
            ' 個人データの電話がない場合のみ
            wPastePersonTel = R_SelectedCommonTel
        End If

        Dim wLinkDiv$ = "" ' SELECT文に指定する共有データ識別
        Dim wDayIdx% = 0
        Dim wCalendarDate As Date = TargetDate
        ' Labels 0-3 are TargetDate, 4-7 the next day and 8-11 the day after. wDayIdx is the first
        ' index of PersonDisp: 0 for TargetDate's month, and 1 when the date rolls into the next
        ' month. For example, TargetDate January 31 with label 5 gives February 1, so wDayIdx is 1
        ' and wMday is 0.
        If SelectedLabelIndex >= 4 AndAlso SelectedLabelIndex < 8 Then
            ' 翌日
            wCalendarDate = TargetDate.AddDays(1)
            If wCalendarDate.Month <> TargetDate.Month Then
                ' 実装日 - 日配列の添え字とする
                wDayIdx = 1
            End If
        ElseIf SelectedLabelIndex >= 8 Then
            ' 明後日
            wCalendarDate = TargetDate.AddDays(2)
            If wCalendarDate.Month <> TargetDate.Month Then
                wDayIdx = 1
            End If
        End If

        If flgEmpty Then
            GoTo Proc_Next
        End If

        ' wMday is the zero-based day of the month, e.g. the 16th gives 15.
        Dim wMday = wCalendarDate.Day - 1
        Dim wWorkTitle$ = If(SelectedLabelIndex <= 1, WorkTitle1, WorkTitle2)
        ' Within each group of four labels, offsets 0 and 1 are work band 1 and offsets 2 and 3
        ' are work band 2, so labels 0, 1, 4, 5, 8 and 9 take WorkTitle1.
        Select Case SelectedLabelIndex
            ' 勤務帯1 / 振替の勤務帯1 / 指名の勤務帯名称1
            ' 勤務帯1の場合は指定された勤務帯名称1に合わせる（指名の場合）
            Case 0, 1, 4, 5, 8, 9
                wWorkTitle = WorkTitle1
            Case Else
                wWorkTitle = WorkTitle2
        End Select
        ' The check happens before any data or label changes, so a rejected area stays untouched.
        If wWorkTitle = WorkTitleNonTarget Then
            ' 勤務帯名称が「 」の場合はエリアに登録不可とする
            MessageBox.Show($"勤務帯名称が「{WorkTitleNonTarget}」のエリアには登録できません。", "担当者セット",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim wExistPerson1$ ' 転記前の担当者名
        Dim wTargetPerson$ ' 複数の時の対象者

        ' 既存の担当者
        Select Case SelectedLabelIndex
            ' Offset 0 or 2 reads slot 0 and offset 1 or 3 reads slot 1 of Col1 or Col2; the same
            ' mapping is used for the write below.
            Case 0, 4, 8
                wExistPerson1 = PersonDisp(wDayIdx, wMday).Col1_Name(0).Trim()
            Case 1, 5, 9
                wExistPerson1 = PersonDisp(wDayIdx, wMday).Col1_Name(1).Trim()
            Case 2, 6, 10
                wExistPerson1 = PersonDisp(wDayIdx, wMday).Col2_Name(0).Trim()
            Case 3, 7, 11
                wExistPerson1 = PersonDisp(wDayIdx, wMday).Col2_Name(1).Trim()
            Case Else
                Exit Sub
        End Select
        ' 上書き確認する場合（空欄でなく、同姓同名でない場合）
        If wExistPerson1 <> "" AndAlso wPastePersonName <> wExistPerson1 Then
            ' Cancel is the default button and leaves both the data and the label unchanged.
            If MessageBox.Show($"「{wExistPerson1}」から「{wPastePersonName}」に変更します。",
                "担当者セット " & wCalendarDate.ToString("yyyy/MM/dd"),
                MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) =
                Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If

        ' 複数のデータがある場合、貼り付け先を設定する
        Select Case SelectedLabelIndex
            ' This reads the other slot of the same band (slot 1 when writing slot 0, and the
            ' reverse), so the check below warns when one person would fill both slots of a band
            ' on the same day.
            Case 0, 4, 8
                wTargetPerson = PersonDisp(wDayIdx, wMday).Col1_Code(1)
            Case 1, 5, 9
                wTargetPerson = PersonDisp(wDayIdx, wMday).Col1_Code(0)
            Case 2, 6, 10
                wTargetPerson = PersonDisp(wDayIdx, wMday).Col2_Code(1)
            Case 3, 7, 11
                wTargetPerson = PersonDisp(wDayIdx, wMday).Col2_Code(0)
            Case Else
                Exit Sub
        End Select
        If wTargetPerson <> "" AndAlso wPastePersonCode = wTargetPerson Then
            ' 既に入っている
            If MessageBox.Show($"「{wPastePersonName}」は既に登録済みです。このまま登録しますか？",
                    "担当者セット " & wCalendarDate.ToString("yyyy/MM/dd"),
                    MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) =
                    Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        ' 転記されたことをラベルに設定
        LabelTable(SelectedLabelIndex).Text = wPastePersonName & Delimiter_Name & wPastePersonTel

        ' These keep the slot's previous code, name and phone for the journal entry and for
        ' decrementing the old person's count.
        Dim wBackUpDate1$ = ""
        Dim wBackUpDate2$ = ""
        Dim wBackUpDate3$ = ""
        Dim flgUpdRev As Boolean = False
        Dim wDataNo% ' パラメータ用データ位置
        With PersonDisp(wDayIdx, wMday)
            Select Case SelectedLabelIndex
                Case 0, 4, 8    ' 勤務帯1以外
                    wDataNo = 0
                    wBackUpDate1 = .Col1_Code(wDataNo)
                    wBackUpDate2 = .Col1_Name(wDataNo)
                    wBackUpDate3 = .Col1_Tel(wDataNo)
                    .Col1_Code(wDataNo) = wPastePersonCode
                    .Col1_Name(wDataNo) = wPastePersonName
                    .Col1_Tel(wDataNo) = wPastePersonTel
                    ' flgUpdRev marks a replacement: it is true only when the slot held a code and
                    ' that code differs from the new one. "A01" replaced by "B02" gives True,
                    ' while an empty slot or re-plotting "A01" gives False.
                    flgUpdRev = wBackUpDate1 <> "" AndAlso wBackUpDate1 <> wPastePersonCode
                    .Col1_UpdFlg(wDataNo) = flgUpdRev
                    ' wLinkDiv "1" or "2" names the band for Save_ChangeRec, the journal and the
                    ' count updates.
                    wLinkDiv = "1"
                Case 1, 5, 9
                    wDataNo = 1
                    wBackUpDate1 = .Col1_Code(wDataNo)
                    wBackUpDate2 = .Col1_Name(wDataNo)
                    wBackUpDate3 = .Col1_Tel(wDataNo)
                    .Col1_Code(wDataNo) = wPastePersonCode
                    .Col1_Name(wDataNo) = wPastePersonName
                    .Col1_Tel(wDataNo) = wPastePersonTel
                    flgUpdRev = wBackUpDate1 <> "" AndAlso wBackUpDate1 <> wPastePersonCode
                    .Col1_UpdFlg(wDataNo) = flgUpdRev
                    wLinkDiv = "1"
                Case 2, 6, 10
                    wDataNo = 0
                    wBackUpDate1 = .Col2_Code(wDataNo)
                    wBackUpDate2 = .Col2_Name(wDataNo)
                    wBackUpDate3 = .Col2_Tel(wDataNo)
                    .Col2_Code(wDataNo) = wPastePersonCode
                    .Col2_Name(wDataNo) = wPastePersonName
                    .Col2_Tel(wDataNo) = wPastePersonTel
                    flgUpdRev = wBackUpDate1 <> "" AndAlso wBackUpDate1 <> wPastePersonCode
                    .Col2_UpdFlg(wDataNo) = flgUpdRev
                    wLinkDiv = "2"
                Case Else
                    wDataNo = 1
                    wBackUpDate1 = .Col2_Code(wDataNo)
                    wBackUpDate2 = .Col2_Name(wDataNo)
                    wBackUpDate3 = .Col2_Tel(wDataNo)
                    .Col2_Code(wDataNo) = wPastePersonCode
                    .Col2_Name(wDataNo) = wPastePersonName
                    .Col2_Tel(wDataNo) = wPastePersonTel
                    flgUpdRev = wBackUpDate1 <> "" AndAlso wBackUpDate1 <> wPastePersonCode
                    .Col2_UpdFlg(wDataNo) = flgUpdRev
                    wLinkDiv = "2"
            End Select
        End With

        ' The flag sets the colour now, and through UpdateFlgTbl it sets the colour again whenever
        ' LabelSelect redraws this label.
        LabelTable(SelectedLabelIndex).ForeColor = If(flgUpdRev, Color_Upd_Reverse, Color_Fore2)
        UpdateFlgTbl(SelectedLabelIndex) = flgUpdRev

        ' 更新レコードとして登録
        Save_ChangeRec(wDayIdx, wLinkDiv, wMday)

        ' dataNo is one-based in the journal: slot 0 logs 1 and slot 1 logs 2.
        LogWrite(jnlDiv:="U", inputType:="Plot", linkDiv:=wLinkDiv, paraDate:=wCalendarDate, dataNo:=1 + wDataNo,
                 newCode:=wPastePersonCode, newName:=wPastePersonName, newTel:=wPastePersonTel,
                 bakCode:=wBackUpDate1, bakName:=wBackUpDate2, bakTel:=wBackUpDate3)

        ' The count moves from the old person to the new one; re-plotting the same code gives -1
        ' then +1, so that count is unchanged.
        If wBackUpDate1 <> "" Then
            ' 旧作業者の件数をマイナス
            Call PersonRec_SummaryAdd(wBackUpDate1, wLinkDiv, -1)
            ' 画面
            Call GridSub_RefreshCnt(wBackUpDate1, wLinkDiv)
        End If
        ' 新規作業者の件数をプラス
        Call PersonRec_SummaryAdd(wPastePersonCode, wLinkDiv, 1)
        ' 画面
        Call GridSub_RefreshCnt(wPastePersonCode, wLinkDiv)

        ' TelSetInfo gives the phone grid the exact slot to update. Returning here skips
        ' PnlMain_NextLabel, so the selection stays on the plotted label.
        If HasPasteWithTel Then
            ' 電話付きコピーフラグが点灯している場合、電話を開く
            With TelSetInfo
                .PD_Idx = wDayIdx
                .Day_Idx = wMday
                .Data_Idx = wDataNo
                .LinkDiv = wLinkDiv
                .CalendarDate = wCalendarDate
                .TargetRow = SelectedLabelIndex
                .TargetCol = 0
                .TargetName = wPastePersonName
                .DefaultTel = wPastePersonTel
            End With

            Call GridTel_Disp(SelectedLabelIndex, "")
            Exit Sub
        End If

' Reached after a plot without the phone step, or after a blank code.
Proc_Next:
        ' 次のエリアにカーソルを移動
        Call PnlMain_NextLabel()

    End Sub

    ''' <summary>
    ''' 選択されたエリアから次のエリアを選択状態とする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PnlMain_NextLabel()


        ' Slot 0 moves to slot 1 of the same band (0→1, 2→3, … 10→11). Slot 1 moves to slot 0 of
        ' the same band on the next day (1→4, 3→6, 5→8, 7→10). Labels 9 and 11, and -1, have no
        ' successor and stay where they are.
        Dim wLabelIdx% = SelectedLabelIndex ' 開始時のラベル位置
        Select Case SelectedLabelIndex
            ' 対象エリアが勤務帯1,2以外の場合は勤務帯1,2まで移動
            Case 0, 2, 4, 6, 8, 10
                SelectedLabelIndex += 1
            Case 1, 3, 5, 7
                SelectedLabelIndex += 3
        End Select

        ' Both labels are redrawn only when the selection actually moved.
        If wLabelIdx <> SelectedLabelIndex Then
            Call LabelSelect(wLabelIdx, False)
            Call LabelSelect(SelectedLabelIndex, True)
        End If

    End Sub

    ''' <summary>
    ''' 指定されたラベルを選択状態にする
    ''' </summary>
    ''' <param name="lblIdx">指定したいラベルのインデックス</param>
    ''' <remarks></remarks>
    Private Sub LabelSelect(ByVal lblIdx As Integer, ByVal flgSelect As Boolean)
        ' Any exception while colouring is swallowed, and the label keeps whatever colours it had.
        Try

            ' An out-of-range index, including -1 for "nothing selected", is ignored, so callers
            ' can pass SelectedLabelIndex without checking it.
            If lblIdx < 0 OrElse lblIdx >= LabelTable.Length Then
                Exit Sub
            End If
            ' There are four colour pairs: selected or not, each with a replaced or normal
            ' foreground taken from UpdateFlgTbl.
            If flgSelect Then
                ' エリア選択
                LabelTable(lblIdx).BackColor = Color_Back2
                LabelTable(lblIdx).ForeColor = If(UpdateFlgTbl(lblIdx), Color_Upd_Reverse, Color_Fore2)
            Else
                ' 選択解除
                LabelTable(lblIdx).BackColor = Color_Back1
                LabelTable(lblIdx).ForeColor = If(UpdateFlgTbl(lblIdx), Color_Upd, Color_Fore1)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' 指定されたエリアの内容をクリア（削除）する
    ''' </summary>
    ''' <param name="targetIndex">クリアしたいエリアのインデックス</param>
    ''' <remarks></remarks>
    Private Sub PnlMain_Delete(targetIndex As Integer)

        ' 削除処理
        If targetIndex < 0 OrElse targetIndex >= LabelTable.Length Then
            ' targetIndex only limits the range and chooses which label text is blanked. The date
            ' and slot below come from SelectedLabelIndex, which LblWork_MouseClick sets to the
            ' same label whose tag reaches this method.
            Exit Sub
        End If

        Dim wMsg$ = ""
        If IsInputWaiting(wMsg, True) Then
            Exit Sub
        End If

        ' 画面データクリア
        LabelTable(targetIndex).Text = ""

        ' DBパラメータ設定
        Dim wDayIdx% = 0
        ' This uses the same label-to-date mapping as PnlMain_Plot, so a delete and a plot on the
        ' same label hit the same PersonDisp cell.
        Dim wCalendarDate As Date = TargetDate
        If SelectedLabelIndex >= 4 AndAlso SelectedLabelIndex < 8 Then
            ' 翌日
            wCalendarDate = TargetDate.AddDays(1)
            If wCalendarDate.Month <> TargetDate.Month Then
                ' 実装日 - 日配列の添え字とする
                wDayIdx = 1
            End If
        ElseIf SelectedLabelIndex >= 8 Then
            ' 明後日
            wCalendarDate = TargetDate.AddDays(2)
            If wCalendarDate.Month <> TargetDate.Month Then
                wDayIdx = 1
            End If
        End If

        Dim wMday = wCalendarDate.Day - 1
        Dim wLinkDiv$ = ""
        Dim wBackUpDate1$ = ""
        Dim wBackUpDate2$ = ""
        Dim wBackUpDate3$ = ""
        Dim wDataNo%
        ' The slot's code, name, phone and update flag are all reset; the previous values are kept
        ' first for the journal.
        With PersonDisp(wDayIdx, wMday)
            Select Case SelectedLabelIndex
                Case 0, 4, 8    ' 勤務帯1以外
                    wDataNo = 0
                    wBackUpDate1 = .Col1_Code(wDataNo)
                    wBackUpDate2 = .Col1_Name(wDataNo)
                    wBackUpDate3 = .Col1_Tel(wDataNo)
                    .Col1_Code(wDataNo) = ""
                    .Col1_Name(wDataNo) = ""
                    .Col1_Tel(wDataNo) = ""
                    .Col1_UpdFlg(wDataNo) = False
                    wLinkDiv = "1"
                Case 1, 5, 9
                    wDataNo = 1
                    wBackUpDate1 = .Col1_Code(wDataNo)
                    wBackUpDate2 = .Col1_Name(wDataNo)
                    wBackUpDate3 = .Col1_Tel(wDataNo)
                    .Col1_Code(wDataNo) = ""
                    .Col1_Name(wDataNo) = ""
                    .Col1_Tel(wDataNo) = ""
                    .Col1_UpdFlg(wDataNo) = False
                    wLinkDiv = "1"
                Case 2, 6, 10
                    wDataNo = 0
                    wBackUpDate1 = .Col2_Code(wDataNo)
                    wBackUpDate2 = .Col2_Name(wDataNo)
                    wBackUpDate3 = .Col2_Tel(wDataNo)
                    .Col2_Code(wDataNo) = ""
                    .Col2_Name(wDataNo) = ""
                    .Col2_Tel(wDataNo) = ""
                    .Col2_UpdFlg(wDataNo) = False
                    wLinkDiv = "2"
                Case Else
                    wDataNo = 1
                    wBackUpDate1 = .Col2_Code(wDataNo)
                    wBackUpDate2 = .Col2_Name(wDataNo)
                    wBackUpDate3 = .Col2_Tel(wDataNo)
                    .Col2_Code(wDataNo) = ""
                    .Col2_Name(wDataNo) = ""
                    .Col2_Tel(wDataNo) = ""
                    .Col2_UpdFlg(wDataNo) = False
                    wLinkDiv = "2"
            End Select
        End With

        ' 更新レコードとして登録
        Call Save_ChangeRec(wDayIdx, wLinkDiv, wMday)

        ' 履歴保存
        Call LogWrite(jnlDiv:="C", inputType:="Delete",
                      linkDiv:=wLinkDiv, paraDate:=wCalendarDate, dataNo:=1 + wDataNo,
                      newCode:="", newName:="", newTel:="",
                      bakCode:=wBackUpDate1, bakName:=wBackUpDate2, bakTel:=wBackUpDate3)

        ' Only a slot that held a code decrements anyone's count, so clearing an empty area leaves
        ' the counts alone.
        If wBackUpDate1 <> "" Then
            ' 作業者の件数をマイナス
            Call PersonRec_SummaryAdd(wBackUpDate1, wLinkDiv, -1)
            ' 画面
            Call GridSub_RefreshCnt(wBackUpDate1, wLinkDiv)
        End If

    End Sub

    ''' <summary>
    ''' Actions are chosen by the clicked item's text, which must match the texts added in
    ''' GridSub_CellMouseClick.
    ''' </summary>
    Private Sub MenuSub_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuSub.ItemClicked
        MenuSub.Hide()
        Dim SelectedMenu = e.ClickedItem.Text
        Select Case SelectedMenu
            Case "担当者追加"
                ' Any previously opened dialog is closed before a new one is assigned. That way
                ' the field NotifyProcess reads refers to the dialog that just opened.
                cInputPhoneDialog?.Close()
                cInputPhoneDialog = New InputPhoneDialog("担当者選択3D", R_UserCode, "", "")
                cInputPhoneDialog.Show()

                Try
                    ' Setting TopMost and clearing it again brings the new dialog to the front
                    ' without keeping it above other windows; any failure is ignored.
                    cInputPhoneDialog.TopMost = True
                    cInputPhoneDialog.TopMost = False
                Catch ex As Exception

                End Try

            Case "担当者修正"
                Call TantouList_Edit()
            Case "新規入力"
                cPersonWorkPersonEdit?.Close()
                cPersonWorkPersonEdit = New PersonWorkPersonEdit("担当者入力3D", R_UserCode, "", "")
                cPersonWorkPersonEdit.Show()
            Case "削除"
                ' The argument selects single or bulk removal in TantouList_Delete, matching the
                ' two menu items.
                Call TantouList_Delete("")
            Case "一括削除"
                Call TantouList_Delete("All")
            Case "プロパティ"
                Call TantouList_Property()
        End Select

    End Sub

    ''' <summary>
    ''' 担当者の配列位置を取得する
    ''' </summary>
    ''' <param name="targetText">検索したい担当者の文字列</param>
    ''' <param name="mode">検索する項目の種類を指定する
    '''   Code *または省略 社員コードで検索
    '''   Name 姓名で検索（見つからない場合は短縮名で検索）
    ''' </param>
    ''' <returns>取得結果
    '''   >=0 配列位置
    '''   -1 見つからない
    ''' </returns>
    ''' <remarks></remarks>
    Private Function GetTantouIndex(ByVal targetText As String, Optional mode As String = "") As Integer

        ' The mode is compared case-insensitively; an unrecognised mode skips every search and
        ' returns -1. Each search returns the first match in list order.
        Select Case mode.ToLower()
            Case "code", ""
                ' 社員コードで検索
                For wIdx = 0 To TantouList_Cnt - 1
                    If TantouList(wIdx).TantouCode = targetText Then
                        Return wIdx
                    End If
                Next
            ' The full name is checked against every entry before any short name is tried, then
            ' ShortName1, 2 and 3 in turn. So a full-name match on a later row wins over a
            ' short-name match on an earlier row.
            Case "name"
                ' 姓名で検索
                For wIdx = 0 To TantouList_Cnt - 1
                    If TantouList(wIdx).TantouName = targetText Then
                        Return wIdx
                    End If
                Next

                ' 短縮名で検索
                For wIdx = 0 To TantouList_Cnt - 1
                    If TantouList(wIdx).ShortName1 = targetText Then
                        Return wIdx
                    End If
                Next
                For wIdx = 0 To TantouList_Cnt - 1
                    If TantouList(wIdx).ShortName2 = targetText Then
                        Return wIdx
                    End If
                Next
                For wIdx = 0 To TantouList_Cnt - 1
                    If TantouList(wIdx).ShortName3 = targetText Then
                        Return wIdx
                    End If
                Next
        End Select

        ' 見つからない
        Return -1
    End Function

    ''' <summary>
    ''' "AddPerson" returns "OK" or "NG" from TantouList_Add, and "RedispPerson" redraws the grid.
    ''' An unknown command, or a sending dialog that is no longer held, returns "".
    ''' </summary>
    Public Overloads Function NotifyProcess(senderName As String, sendCommand As String, Optional sendValue As Integer = -1, Optional sendOption As String = "") As String
        Dim wResult = ""

        Select Case sendCommand
            Case "AddPerson"
                ' 追加命令
                Dim wName As New ClassName.TYPE_Name
                Dim wPhoneRec As New ClassPhone.Type_Phone
                Dim wClassName As New ClassName

                wClassName.NameClear(wName)

                ' 受け渡しデータ作成
                Select Case senderName
                    ' senderName chooses which dialog's ResultPhoneRec is read; any sender other
                    ' than PersonWorkPersonEdit reads the InputPhoneDialog.
                    Case "PersonWorkPersonEdit"
                        If cPersonWorkPersonEdit Is Nothing Then Return wResult
                        wPhoneRec = cPersonWorkPersonEdit.ResultPhoneRec
                    Case Else
                        If cInputPhoneDialog Is Nothing Then Return wResult
                        wPhoneRec = cInputPhoneDialog.ResultPhoneRec
                End Select

                ' 本体データより作成
                Dim wPhoneBook As String = wPhoneRec.M01_PhoneBook
                Dim wPrefix As String = GetSplitData("Prefix", sendOption, "|")
                With wName
                    .M09_namecode = wPhoneRec.M01_JCode.Trim()
                    ' The full name is stored before the prefix trim below, so only the three
                    ' short names are built from the trimmed text.
                    .M09_namename = wPhoneBook
                    If wPrefix <> "" Then wPhoneBook = wPhoneBook.TrimStart(wPrefix)
                    .M09_shortname1 = CreateShortName(wPhoneBook, 1)
                    .M09_shortname2 = CreateShortName(wPhoneBook, 2)
                    .M09_shortname3 = CreateShortName(wPhoneBook, 3)
                    .M09_yobi1 = wPhoneRec.M01_Depart
                    .M09_yobi2 = wPhoneRec.M01_Occupation
                    .M09_yobi3 = wPhoneRec.M01_PhsInPhone
                    .M09_yobi4 = wPhoneRec.M01_PhsOutPhone
                    .M09_yobi5 = wPhoneRec.M01_KanaName
                End With ' wName

                wResult = If(TantouList_Add(wName, "NoRedisp"), "OK", "NG")
            Case "RedispPerson"
                ' 再表示命令
                Call GridSub_ReDisp()
        End Select

        Return wResult

    End Function

    ''' <summary>
    ''' エリアがクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LblWork_Click(sender As Object, e As EventArgs) Handles _
        LblWork1_1.Click, LblWork1_2.Click, LblWork2_1.Click, LblWork2_2.Click,
        LblWork3_1.Click, LblWork3_2.Click, LblWork4_1.Click, LblWork4_2.Click,
        LblWork5_1.Click, LblWork5_2.Click, LblWork6_1.Click, LblWork6_2.Click

        ' Clicks that carry no MouseEventArgs, and buttons other than left, are ignored here;
        ' right clicks are handled by LblWork_MouseClick.
        Dim wE = TryCast(e, MouseEventArgs)
        If wE Is Nothing OrElse wE.Button <> MouseButtons.Left Then Exit Sub

        Dim wMsg$ = ""
        If Not IsInputWaiting(wMsg, True) Then
            ' Each label's Tag holds its index in LabelTable; Val turns a non-numeric tag into 0.
            Dim wLblIdx = CInt(Val(sender.tag))
            If wLblIdx < 0 OrElse wLblIdx >= LabelTable.Length Then
                Exit Sub
            End If
            ' Clicking the already selected label again deselects it.
            If wLblIdx = SelectedLabelIndex Then
                Call LblWork_SelectCancel()
                Exit Sub
            End If

            Call LabelSelect(SelectedLabelIndex, False)
            Call LabelSelect(wLblIdx, True)
            SelectedLabelIndex = wLblIdx
        End If
    End Sub

    Private Sub LblWork_MouseClick(sender As Object, e As MouseEventArgs) Handles _
        LblWork6_1.MouseClick, LblWork6_2.MouseClick,
        LblWork5_1.MouseClick, LblWork5_2.MouseClick,
        LblWork4_1.MouseClick, LblWork4_2.MouseClick,
        LblWork3_1.MouseClick, LblWork3_2.MouseClick,
        LblWork2_1.MouseClick, LblWork2_2.MouseClick,
        LblWork1_1.MouseClick, LblWork1_2.MouseClick

        If e.Button <> MouseButtons.Right Then Exit Sub

        Dim wMsg$ = ""
        If IsInputWaiting(wMsg, True) Then
            Exit Sub
        End If

        ' Unlike the left-click path, there is no range check here; LabelSelect ignores an
        ' out-of-range index.
        Dim wLblIdx = CInt(Val(sender.tag))
        Call LabelSelect(SelectedLabelIndex, False)
        Call LabelSelect(wLblIdx, True)
        SelectedLabelIndex = wLblIdx

        ' The Tag carries the label index to MenuMain_ItemClicked, which passes it on to
        ' PnlMain_Delete.
        MenuMain.Tag = sender.tag
        MenuMain.Items.Clear()
        MenuMain.Items.Add("削除")
        MenuMain.Show(Cursor.Position)

    End Sub

    Private Sub MenuMain_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuMain.ItemClicked
        MenuMain.Hide()

        Dim SelectedMenu = e.ClickedItem.Text
        Select Case SelectedMenu
            Case "削除"
                Call PnlMain_Delete(Val(StrNVL(MenuMain.Tag)))
        End Select
    End Sub

    ''' <summary>
    ''' 選択されたエリアの選択解除
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LblWork_SelectCancel()

        Dim wMsg$ = ""
        If IsInputWaiting(wMsg, True) Then
            Exit Sub
        End If

        ' Deselecting also clears the status text; afterwards SelectedLabelIndex -1 makes
        ' PnlMain_Plot and PnlMain_NextLabel do nothing.
        StatusMessage.Text = ""
        Call LabelSelect(SelectedLabelIndex, False)
        SelectedLabelIndex = -1

    End Sub

    ''' <summary>
    ''' Clicks on the background panel or the form itself drop the current area selection.
    ''' </summary>
    Private Sub PnlBase_Click(sender As Object, e As EventArgs) Handles PnlBase.Click
        Call LblWork_SelectCancel()
    End Sub
    ''' <summary>
    ''' 全体クリック
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Me_Click(sender As Object, e As EventArgs) Handles Me.Click
        Call LblWork_SelectCancel()
    End Sub

    ''' <summary>
    ''' 選択された共通電話位置を変更する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RBtnTel_Click(sender As Object, e As EventArgs) Handles RBtnTel1.Click, RBtnTel2.Click, RBtnTel3.Click
        ' 選択された共通電話位置を保持
        Try
            ' The stored phone is the default PnlMain_Plot uses for a person with no phone of
            ' their own. Any exception, such as an index past the end of CommonTel, is swallowed
            ' and leaves the previous choice in place.
            If RBtnTel1.Checked Then
                R_SelectedCommonTel = CommonTel(0)
            ElseIf RBtnTel2.Checked Then
                R_SelectedCommonTel = CommonTel(1)
            ElseIf RBtnTel3.Checked Then
                R_SelectedCommonTel = CommonTel(2)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Function LogWrite(
        jnlDiv As String, ' 入力区分
        inputType As String, ' 入力種別を示す文字列
        linkDiv As String,
        paraDate As Date, ' 複数月を指定できない（必ず単一月）
        dataNo As String,
        newCode$, newName$, newTel$,
        bakCode$, bakName$, bakTel$
    ) As Boolean
        Dim wResult As Boolean = False
        ' Returns True without writing when logging is off or when nothing changed. It returns
        ' False only when building or inserting the record throws; the callers shown ignore the
        ' result.
        If Not LogActive Then
            Return True
        End If

        If newCode = bakCode AndAlso newName = bakName AndAlso newTel = bakTel Then
            ' 新旧が完全に同じだったら記録しない
            Return True
        End If

        Dim cLogCls As New ClassPwJournal
        Dim wLogParam As New ClassPwJournal.Type_PwJournal
        Try
            ' 履歴保存
            Call cLogCls.JournalClear(wLogParam)

            Dim wToDay As Date = Now().Date
            ' パラメータのセット
            wLogParam.M20_JnlRecordKey = cLogCls.GetNewRecordKey(8)
            wLogParam.M20_JnlDiv = jnlDiv
            wLogParam.M20_JnlDate = wToDay.ToString("yyyy/MM/dd")
            wLogParam.M20_TargetTable = "PersonWork"

            ' The record is keyed by shift code, year-month and band, which is why paraDate must
            ' lie in a single month.
            wLogParam.M20_RecordKey1 = R_ShiftCode ' シフト記号
            wLogParam.M20_RecordKey2 = paraDate.ToString("yyyy/MM") ' 年月
            wLogParam.M20_RecordKey3 = linkDiv '  行区分

            wLogParam.M20_InputUser = R_UserCode
            ' inputType may carry "type|sub", split into two fields; "Plot" gives type "Plot" and
            ' an empty subtype.
            If InStr(inputType, "|") <> 0 Then
                wLogParam.M20_InputType = GetSplitData(0, inputType, "|")
                wLogParam.M20_InputTypeSub = GetSplitData(1, inputType, "|")
            Else
                wLogParam.M20_InputType = inputType
                wLogParam.M20_InputTypeSub = ""
            End If
            wLogParam.M20_InputForm = Me.Name

            wLogParam.M20_TargetDate = paraDate.ToString("yyyy/MM/dd")
            ' The field name is "workday" plus the day of the month without padding, e.g. February
            ' 1 gives "workday1".
            wLogParam.M20_TargetField = "workday" & paraDate.Day

            wLogParam.M20_DataNo = dataNo

            wLogParam.M20_Value1 = newCode
            wLogParam.M20_Value2 = newName
            wLogParam.M20_Value3 = newTel

            wLogParam.M20_Before1 = bakCode
            wLogParam.M20_Before2 = bakName
            wLogParam.M20_Before3 = bakTel

            ' The audit fields record the current time, the operating-system user and the host
            ' name.
            wLogParam.M20_AddDate = Now().ToString("yyyy/MM/dd HH:mm:ss")
            wLogParam.M20_AddId = Environment.UserName
            wLogParam.M20_AddTerminal = System.Net.Dns.GetHostName()

            ' 記録
            Call cLogCls.JournalInsert(wLogParam)
            wResult = True
        Catch ex As Exception
            wResult = False
        Finally
            cLogCls = Nothing
        End Try

        Return wResult

    End Function

    ''' <summary>
    ''' ドラッグアンドドロップのために項目をセット
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridSub_MouseDown(sender As Object, e As MouseEventArgs) Handles GridSub.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub

        Dim wGrid As DataGridView = DirectCast(sender, DataGridView)
        Dim wHitTest = wGrid.HitTest(e.X, e.Y)
        Dim wRowIdx As Integer = wHitTest.RowIndex
        Dim wColIdx As Integer = wHitTest.ColumnIndex
        ' Rows at or past TantouList_Cnt are entry rows, where a left press plots straight into
        ' the selected area. Header cells and empty space do nothing.
        If wRowIdx < 0 OrElse wRowIdx >= TantouList_Cnt OrElse wColIdx < 0 Then
            If wRowIdx >= TantouList_Cnt Then
                ' 入力エリアの場合、代入
                Call PnlMain_Plot(wRowIdx, wColIdx)
            End If
            Exit Sub
        End If

        Dim wSelectedRow As Integer = -1
        ' 選択記録のリセット
        Dim wDragStr$
        Try
            wSelectedRow = wRowIdx
            wGrid(wColIdx, wRowIdx).Selected = True
        Catch ex As Exception
        End Try

        If wSelectedRow = -1 Then Exit Sub

        ' 選択解除後に選択するから
        wDragStr = "#UpDown|" & CStr(wSelectedRow) & "|" & TantouList(wSelectedRow).TantouName
        wGrid.DoDragDrop(wDragStr, DragDropEffects.Move)


    End Sub

End Class
