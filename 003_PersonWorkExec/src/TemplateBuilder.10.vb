' Handles the editing events of the template designer form. These cover adding controls by type,
' checking and applying edits made in the property grid, copying, deleting and list-editing the
' selected control, the move lock, and the two draggable bars that mark the template's size. All
' edits act on CtrlArrange(CtrlTargetIndex), the entry for the selected control. A grid edit first
' passes through CellValidating, which can cancel it, and then CellEndEdit, which stores it in
' that entry and, for some rows, applies it to the live control. Grid row numbers are fixed
' property slots that both handlers and ItemListEdit share: row 7 is the name, row 8 the text, and
' rows 28–54 are YobiOther(0)–YobiOther(26).
Imports System.Reflection
Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form

    '対象外のプロパティ(Tabindex～YobiOther未定義 (27個))

    '***************************************************************************************************
    '描画関連
    '***************************************************************************************************

    '描画枠サイズ変更

    Private Sub ShapeHandleU_MouseUp(sender As Object, e As MouseEventArgs) Handles ShapeHandleU.MouseUp
        ' Releasing the left button always ends a drag by clearing bDrag, the flag shared with the
        ' size-bar handlers below. The handle position is committed through ShapeHandle_Fix("U")
        ' only when ChkLock is off.
        Select Case e.Button
            Case MouseButtons.Left
                bDrag = False
                ' When locked, nothing is committed; ChkLock_CheckedChanged also greys the handles
                ' and removes their resize cursors in this state.
                If ChkLock.Checked Then '移動ロックしている場合
                Else
                    ShapeHandle_Fix("U")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Each add button passes only a type keyword to Control_Add, with an empty mode and -1 as the
    ''' source index. BtnCopy_Click instead passes "Copy" and the index of the control being
    ''' duplicated.
    ''' </summary>
    Private Sub BtnAdd1_Click(sender As Object, e As EventArgs) Handles BtnAdd1.Click
        Control_Add("LABEL", "", -1)
    End Sub

    Private Sub BtnAdd2_Click(sender As Object, e As EventArgs) Handles BtnAdd2.Click
        Control_Add("TEXTBOX", "", -1)
    End Sub

    Private Sub BtnAdd3_Click(sender As Object, e As EventArgs) Handles BtnAdd3.Click
        Control_Add("CHECKBOX", "", -1)
    End Sub

    Private Sub BtnAdd4_Click(sender As Object, e As EventArgs) Handles BtnAdd4.Click
        Control_Add("COMBOBOX", "", -1)
    End Sub

    Private Sub BtnAdd5_Click(sender As Object, e As EventArgs) Handles BtnAdd5.Click
        Control_Add("PICTUREBOX", "", -1)
    End Sub

    Private Sub BtnAdd6_Click(sender As Object, e As EventArgs) Handles BtnAdd6.Click
        Control_Add("WEBBROWSER", "", -1)
    End Sub

    Private Sub BtnAdd7_Click(sender As Object, e As EventArgs) Handles BtnAdd7.Click
        Control_Add("BUTTON", "", -1)
    End Sub

    '***************************************************************************************************
    'プロパティ変更処理
    '***************************************************************************************************

    'グリッドフォーカス取得
    Private Sub GridProperty_GotFocus(sender As Object, e As EventArgs) Handles GridProperty.GotFocus
        ' With KeyPreview off, key presses in the grid go straight to the cell editor and no
        ' longer pass through the form's key handlers first, so typing in a cell is not taken as a
        ' form shortcut.
        KeyPreview = False
    End Sub

    '値検証
    Private Sub GridProperty_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles GridProperty.CellValidating
        Try
            ' Validation is skipped when focus has moved to the control named Pf_Close, so an
            ' invalid cell cannot cancel that action by keeping focus in the grid.
            If (Me.ActiveControl Is Nothing) OrElse (Me.ActiveControl.Name = "Pf_Close") Then Return

            ' A selection index outside 0..CtrlArrangeCnt-1 means no valid target, so the edit is
            ' accepted unchecked.
            If CtrlTargetIndex < 0 Or CtrlTargetIndex >= CtrlArrangeCnt Then Return

            Dim strValue As String = e.FormattedValue
            If e.ColumnIndex <> 1 Then Return 'プロパティタイトルを編集する場合はチェックせず
            ' The grid must be showing the currently targeted control; otherwise the row numbers
            ' would be checked against the wrong entry.
            If GridPropertyTargetName <> CtrlTargetName Then Return

            ' Any exception thrown inside this block is caught below and ignored. e.Cancel keeps
            ' whatever value it had at that point, so the edit is otherwise let through.
            With CtrlArrange(CtrlTargetIndex)
                Select Case e.RowIndex
                    Case 1 '連番
                        '数値以外 や 1未満 はエラーとする
                        If .Number = 0 Then Exit Select
                        If IsNumeric(strValue) = False OrElse Val(strValue) < 1 Then
                            MessageBox.Show("連番は1以上の数値で設定してください", "プロパティ確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            e.Cancel = True
                        End If

                    Case 4  '行番号

                        ' Val returns 0 for text that is not numeric, so the IsNumeric test below
                        ' is what actually rejects such input; the range test alone would not.
                        Dim lValue As Long = Val(strValue)

                        ' TabNo is 1-based. A tab's lines run from its own start up to one less
                        ' than the next tab's start. For example, if ConfigStartLine(0) were 10
                        ' and ConfigStartLine(1) were 40, tab 1 would accept 10–39.
                        Dim lStartLine As Long = ConfigStartLine(.TabNo - 1)
                        Dim lEndLine As Long

                        ' Tab 5 has no following entry in ConfigStartLine, so its upper limit
                        ' comes from ConfigEndLine.
                        If .TabNo = 5 Then
                            lEndLine = ConfigEndLine
                        Else
                            lEndLine = ConfigStartLine(.TabNo) - 1
                        End If

                        If IsNumeric(strValue) = False OrElse lValue < lStartLine OrElse lValue > lEndLine Then
                            MessageBox.Show("行番号は" & lStartLine & "～" & lEndLine & "で設定してください",
                                            "プロパティ確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            e.Cancel = True
                        End If

                    Case 7 'コントロール名
                        Dim strNewName As String = strValue.Trim()

                        ' GridPropertyTargetName holds the current name, so an unchanged name is
                        ' not checked against itself. A changed name is refused if any entry,
                        ' including deleted ones still kept in CtrlArrange, already uses it.
                        If GridPropertyTargetName <> strNewName Then '名称変更した場合

                            For i As Integer = 0 To CtrlArrangeCnt - 1
                                If CtrlArrange(i).CtrlName = strNewName Then
                                    MessageBox.Show("コントロール名 " & strNewName & " は既に存在するため使用できません。",
                                                    "プロパティ確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    e.Cancel = True
                                    Exit For
                                End If
                            Next

                        End If

                    ' Rows 9–12 only require numeric text here. The value is applied in
                    ' CellEndEdit through Control_SetPropertyMulti.
                    Case 9 'Left
                        If .Number = 0 Then Exit Select
                        If IsNumeric(strValue) = False Then
                            MessageBox.Show("Leftは数値で設定してください", "プロパティ確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            e.Cancel = True
                        End If

                    Case 10 'Top
                        If .Number = 0 Then Exit Select
                        If IsNumeric(strValue) = False Then
                            MessageBox.Show("Topは数値で設定してください", "プロパティ確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            e.Cancel = True
                        End If

                    Case 11 'Width
                        If .Number = 0 Then Exit Select
                        If IsNumeric(strValue) = False Then
                            MessageBox.Show("Widthは数値で設定してください", "プロパティ確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            e.Cancel = True
                        End If

                    Case 12 'Height
                        If .Number = 0 Then Exit Select
                        If IsNumeric(strValue) = False Then
                            MessageBox.Show("Heightは数値で設定してください", "プロパティ確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            e.Cancel = True
                        End If

                    Case 13 'MaxLength
                        If .Number = 0 Then Exit Select
                        ' A blank MaxLength is allowed; CellEndEdit turns it into 0 because
                        ' Val("") is 0.
                        If strValue.Trim <> "" Then
                            If IsNumeric(strValue) = False Then
                                MessageBox.Show("MaxLengthは数値または空白で設定してください", "プロパティ確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                e.Cancel = True
                            End If
                        End If

                    Case 18 'FontSize
                        If .Number = 0 Then Exit Select
                        ' A blank FontSize is allowed; CellEndEdit stores it as 0.
                        If strValue.Trim <> "" Then
                            If IsNumeric(strValue) = False OrElse Val(strValue) < 1 Then
                                MessageBox.Show("FontSizeは1以上の数値または空白(デフォルト値を使用)で設定してください",
                                                "プロパティ確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                e.Cancel = True
                            End If
                        End If

                    Case 27 'TabIndex
                        If .Number = 0 Then Exit Select
                        If strValue.Trim <> "" Then
                            If IsNumeric(strValue) = False OrElse Val(strValue) < 1 Then
                                MessageBox.Show("TabIndexは1以上の数値または空白で設定してください",
                                                "プロパティ確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                e.Cancel = True
                            End If
                        End If

                    ' Rows 0 and 28, and any row not listed, get no check. This includes the
                    ' YobiOther rows 29–54.
                    Case 0, 28 'プロパティ名称(表示のみ)
                    Case Else
                        Exit Select
                End Select
            End With

        Catch ex As Exception
        End Try
    End Sub

    '項目変更
    Private Sub GridProperty_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GridProperty.CellEndEdit
        ' Unlike CellValidating, this handler reads the committed cell value, which is Value
        ' rather than FormattedValue. An empty cell (Nothing) becomes "".
        If (CtrlTargetIndex < 0) Or (CtrlTargetIndex >= CtrlArrangeCnt) Then Return

        Dim strValue As String = ""
        If GridProperty(e.ColumnIndex, e.RowIndex).Value IsNot Nothing Then
            strValue = GridProperty(e.ColumnIndex, e.RowIndex).Value.ToString()
        End If

        If e.ColumnIndex <> 1 Then Exit Sub 'プロパティタイトルを編集する場合はチェックせず
        If GridPropertyTargetName <> CtrlTargetName Then Exit Sub

        Try
            BaseTabPage.Controls.Contains(CtrlArrange(CtrlTargetIndex).Ctrl)
            ' For most rows, Undo_Add is called before the field is assigned, so whatever it
            ' records is taken from the values before the edit.
            With CtrlArrange(CtrlTargetIndex)
                Select Case e.RowIndex
                    Case 1 '連番
                        Undo_Add("連番変更", CtrlTargetIndex)
                        ' CInt rounds half to even after Val strips any trailing text. For
                        ' example, "3abc" gives 3 and "2.5" gives 2.
                        .Number = CInt(Val(strValue))
                        StatusUpdate("Edit (number)")
                    Case 2 'フィールドのみ変更-->タブ名も変更
                        Undo_Add("フィールド変更", CtrlTargetIndex)
                        .FieldName = strValue
                        StatusUpdate("Edit (value)")
                        ' For the header entry (Number 0), the field name is also the caption of
                        ' BaseTabPage.
                        If .Number = 0 Then
                            BaseTabPage.Text = strValue
                        End If
                    Case 3 '説明
                        Undo_Add("説明変更", CtrlTargetIndex)
                        .Remarks = strValue
                        StatusUpdate("Edit (remarks)")
                    Case 4 '行番号
                        Undo_Add("行番号変更", CtrlTargetIndex)
                        .Line = CLng(Val(strValue))
                        StatusUpdate("Edit (line)")
                    Case 5 '変更削除
                        ' DelFlg is stored exactly as typed, without trimming, and adds no undo
                        ' entry.
                        .DelFlg = strValue
                        StatusUpdate("Edit (削除Flg)")

                    Case 6 '画面表示
                    Case 7 'コントロール名変更
                        ' The header entry has no live control to rename.
                        If .Number = 0 Then Exit Select 'ヘッダー行は除く

                        Dim strOldName As String = .CtrlName
                        .CtrlName = strValue.Trim()
                        StatusUpdate("Edit (Name)")

                        ' The live control's Name is kept equal to CtrlName.
                        ' CmbControls_ItemChange then receives both the old and the new name so
                        ' the entry can be found and renamed.
                        .Ctrl.Name = .CtrlName

                        CmbControls_ItemChange("Rename", strOldName, .CtrlName)

                    Case 8 'Text変更
                        Undo_Add("Text変更", CtrlTargetIndex)
                        .CtrlText = strValue
                        ' The text is re-rendered through TextFormat, so the on-screen text
                        ' reflects both the raw text and its format.
                        Control_SetText(.CtrlText, .TextFormat)
                        StatusUpdate("Edit (Text)")

                    Case 9 'Left,Top,Width,Height
                        Control_SetPropertyMulti("Left", strValue, "Property")
                        StatusUpdate("Edit (Left)")
                    Case 10
                        Control_SetPropertyMulti("Top", strValue, "Property")
                        StatusUpdate("Edit (Top)")
                    Case 11
                        Control_SetPropertyMulti("Width", strValue, "Property")
                        StatusUpdate("Edit (Width)")
                    Case 12
                        Control_SetPropertyMulti("Height", strValue, "Property")
                        StatusUpdate("Edit (Height)")

                    Case 13 'MaxLength
                        ' Validation allowed a blank value here, which becomes 0.
                        .MaxLength = CInt(Val(strValue))
                        StatusUpdate("Edit (MaxLength)")

                    Case 14 '書式変更
                        Undo_Add("書式変更", CtrlTargetIndex)
                        .TextFormat = strValue.Trim()
                        StatusUpdate("Edit (書式)")
                        ' The text is re-rendered with the new format using the text already
                        ' stored.
                        Control_SetText(.CtrlText, .TextFormat)

                    Case 15 'ForeColor
                        Undo_Add("ForeColor変更", CtrlTargetIndex)
                        .ForeColor = strValue.Trim()
                        StatusUpdate("Edit (ForeColor)")
                        Control_SetForeColor(.ForeColor)
                    Case 16 'BackColor
                        Undo_Add("BackColor変更", CtrlTargetIndex)
                        .BackColor = strValue.Trim()
                        StatusUpdate("Edit (BackColor)")
                        Control_SetBackColor(.BackColor)
                    Case 17 'FontName
                        Undo_Add("FontName変更", CtrlTargetIndex)
                        .FontName = strValue.Trim()
                        StatusUpdate("Edit (FontName)")
                        ' The font is applied with both the new name and the stored size.
                        Control_SetFont(.FontName, .FontSize)

                        ' FontHistory keeps each font name once. FontHistory_Cnt is both its
                        ' length and the next free slot, so ReDim Preserve grows the array by one
                        ' before the name is written into it.
                        If FontHistory.Contains(.FontName) = False Then
                            ReDim Preserve FontHistory(FontHistory_Cnt)
                            FontHistory(FontHistory_Cnt) = .FontName
                            FontHistory_Cnt += 1
                        End If

                    Case 18 'FontSize
                        Undo_Add("FontSize変更", CtrlTargetIndex)
                        ' A blank or non-numeric size becomes 0, which the validation message
                        ' describes as using the default.
                        .FontSize = If(IsNumeric(strValue), CSng(strValue), 0)
                        StatusUpdate("Edit (FontSize)")
                        Control_SetFont(.FontName, .FontSize)

                    Case 19 'Font詳細
                        .FontOther = strValue.Trim()
                        StatusUpdate("Edit (Font詳細)")

                    Case 20 '使用可否
                        ' Only "FALSE" in any letter case disables the control. For example,
                        ' "false" disables it, while "no" and "" both leave it enabled.
                        Select Case strValue.ToUpper()
                            Case "TRUE"
                                .Enabled = True
                            Case "FALSE"
                                .Enabled = False
                            Case Else
                                .Enabled = True
                        End Select
                        StatusUpdate("Edit (Enabled)")

                    Case 21 'その他1
                        .Other1 = strValue.Trim()
                        StatusUpdate("Edit (個別設定1)")
                    Case 22 'その他2
                        .Other2 = strValue.Trim()
                        StatusUpdate("Edit (個別設定2)")
                    Case 23 'その他3
                        .Other3 = strValue.Trim()
                        StatusUpdate("Edit (個別設定3)")

                    Case 24 'その他4
                        .Other4 = strValue.Trim()
                        StatusUpdate("Edit (属性)")

                    Case 25 '関連設定名
                        Undo_Add("関連設定名変更", CtrlTargetIndex)
                        .RelationName = strValue.Trim()
                        StatusUpdate("Edit (関連設定名)")

                    Case 26 '関連設定ﾃﾞｰﾀ
                        Undo_Add("関連設定ﾃﾞｰﾀ変更", CtrlTargetIndex)
                        .RelationData = strValue.Trim()
                        StatusUpdate("Edit (関連設定ﾃﾞｰﾀ)")

                    Case 27 'TabIndex
                        .TabIndex = CInt(Val(strValue))
                        StatusUpdate("Edit (TabIndex)")

                    Case 28 To 54 'その他 Y25～Y50
                        ' Row 28 maps to YobiOther(0) and row 54 to YobiOther(26). The status text
                        ' shows the slot's Y number, which is shifted by YobiOtherStart.
                        .YobiOther(e.RowIndex - 28) = strValue.Trim()
                        StatusUpdate("Edit (その他 Y" & (e.RowIndex - 28 + YobiOtherStart) & ")")
                        ' Text that starts with #YOBI is built from these slots, so the control is
                        ' re-rendered with an empty format to show the change immediately.
                        If .CtrlText.ToUpper().StartsWith("#YOBI") Then
                            Control_SetText(.CtrlText, "")
                        End If

                    Case Else
                        Exit Select
                End Select
            End With

        Catch ex As Exception
            ' The caption is the name of this method, taken through System.Reflection.
            MessageBox.Show("プロパティを更新できませんでした。" & vbCrLf &
                            ex.Message, MethodInfo.GetCurrentMethod().Name,
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    '移動のロック確認
    Private Sub ChkLock_CheckedChanged(sender As Object, e As EventArgs) Handles ChkLock.CheckedChanged
        ' Locked handles are grey with the default cursor. Unlocked handles are gold and show the
        ' resize cursor for their axis: up/down for U and D, left/right for L and R.
        Select Case ChkLock.Checked
            Case True
                ShapeHandleD.BackColor = Color.Gray
                ShapeHandleU.BackColor = Color.Gray
                ShapeHandleL.BackColor = Color.Gray
                ShapeHandleR.BackColor = Color.Gray

                ShapeHandleD.Cursor = Cursors.Default
                ShapeHandleU.Cursor = Cursors.Default
                ShapeHandleL.Cursor = Cursors.Default
                ShapeHandleR.Cursor = Cursors.Default
            Case Else
                ShapeHandleD.BackColor = Color.Gold
                ShapeHandleU.BackColor = Color.Gold
                ShapeHandleL.BackColor = Color.Gold
                ShapeHandleR.BackColor = Color.Gold

                ShapeHandleD.Cursor = Cursors.SizeNS
                ShapeHandleU.Cursor = Cursors.SizeNS
                ShapeHandleL.Cursor = Cursors.SizeWE
                ShapeHandleR.Cursor = Cursors.SizeWE
        End Select
    End Sub

    '選択コントロールの複製操作 (複数選択時は不可)
    Private Sub BtnCopy_Click(sender As Object, e As EventArgs) Handles BtnCopy.Click
        Try
            ' OrElse keeps CtrlArrange from being indexed with -1. The header entry (Number 0)
            ' cannot be copied.
            If (CtrlTargetIndex < 0) OrElse CtrlArrange(CtrlTargetIndex).Number = 0 Then
                MessageBox.Show("複製元のコントロールを選択してください。", "複製", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Copy, delete and list edit all act on one entry only, so they refuse when
            ' SelectedCtrlCnt is 2 or more.
            If SelectedCtrlCnt >= 2 Then
                MessageBox.Show("この機能は複数コントロールには対応していません。", "複製", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Control_Add(CtrlArrange(CtrlTargetIndex).CtrlType, "Copy", CtrlTargetIndex)
        Catch ex As Exception
        End Try
    End Sub

    '削除操作(複数選択時は不可)
    Private Sub BtnDelete_Click(sender As Object, e As EventArgs) Handles BtnDelete.Click
        Try
            If (CtrlTargetIndex < 0) OrElse (CtrlArrange(CtrlTargetIndex).Number = 0) Then
                MessageBox.Show("削除するコントロールを選択してください。", "削除", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If SelectedCtrlCnt >= 2 Then
                MessageBox.Show("この機能は複数コントロールには対応していません。", "削除", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            With CtrlArrange(CtrlTargetIndex)
                ' The entry is not removed from CtrlArrange. The control is hidden and marked with
                ' Status "Delete", so the indexes of all other entries stay the same.
                .Ctrl.Hide()
                .Status = "Delete"
                CmbControls_ItemChange("Delete", .CtrlName, "")
            End With

            Undo_Add("削除", CtrlTargetIndex)

            ' TabControl1_Change runs last, after the entry is marked and the undo entry is added.
            TabControl1_Change()

        Catch ex As Exception
        End Try
    End Sub

    '選択肢などのリスト編集
    Private Sub BtnItemEdit_Click(sender As Object, e As EventArgs) Handles BtnItemEdit.Click
        ItemListEdit()
    End Sub

    Private Sub ItemListEdit()
        Try
            Const strModuleTitle As String = "一覧編集"
            If (CtrlTargetIndex < 0) OrElse (CtrlArrange(CtrlTargetIndex).Number = 0) Then
                MessageBox.Show("編集するコントロールを選択してください。", strModuleTitle,
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If SelectedCtrlCnt >= 2 Then
                MessageBox.Show("コントロールを1個だけ選択してください。", strModuleTitle,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The type is compared in lower case, so only ComboBox entries, in any letter case,
            ' reach the editor.
            Select Case CtrlArrange(CtrlTargetIndex).CtrlType.ToLower()
                Case "combobox"
                Case Else
                    MessageBox.Show(CtrlArrange(CtrlTargetIndex).CtrlType & " は対象外です。この機能は ComboBox 等で使用できます。", strModuleTitle,
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
            End Select

            'フィールド名取得
            Dim strItemName As String = ""
            Dim strItemList() As String = Nothing
            ' The name and text are read from grid rows 7 and 8 rather than from CtrlArrange, so
            ' the dialog sees what the grid currently shows.
            strItemName = StrNVL(GridProperty.Item(1, 7).Value)

            Dim strValue As String = StrNVL(GridProperty.Item(1, 8).Value)
            ' The current item list is passed to the dialog only for #YOBI text, whose items come
            ' from the YobiOther slots.
            If strValue.ToUpper.StartsWith("#YOBI") Then
                strItemList = GetCmbItemsFromProperty()
            End If
            Dim strMode As String = "ListEdit"

            Dim FormItemEdit As TemplateSubEdit
            FormItemEdit = New TemplateSubEdit(strMode, strItemName, strValue, strItemList, "", "")
            FormItemEdit.ShowDialog()

            ' All results are read, and the list is cloned, before the dialog is disposed. After
            ' that point, nothing from the dialog is used.
            Dim strResultMode As String = FormItemEdit.ResultMode

            Dim strRtnText As String = ""
            Dim strRtnList() As String = Nothing
            Dim lRtnYobiStart As Integer = 0, lRtnYobiLen As Integer = 0
            If strResultMode = "OK" Then
                strRtnText = FormItemEdit.ResultText
                If FormItemEdit.ResultList IsNot Nothing Then
                    strRtnList = CType(FormItemEdit.ResultList.Clone(), String())
                End If
                lRtnYobiStart = FormItemEdit.ResultYobiStart
                lRtnYobiLen = FormItemEdit.ResultYobiCount
            End If

            FormItemEdit.Dispose()

            If strResultMode <> "OK" Then
                Exit Sub
            End If

            ' The new text is written to both the grid cell and the entry, so they match without
            ' going through CellEndEdit.
            GridProperty.Item(1, 8).Value = strRtnText
            CtrlArrange(CtrlTargetIndex).CtrlText = strRtnText

            If strRtnText.ToUpper.StartsWith("#YOBI") Then
                ' With #YOBI text, the slot values must come back as a list; otherwise the text is
                ' kept but no slots are written.
                If strRtnList Is Nothing Then
                    MessageBox.Show("選択肢一覧を取得できませんでした。", strModuleTitle,
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                Dim lstart_index As Integer
                ' Returned items go to consecutive grid rows starting at 28 + lRtnYobiStart -
                ' YobiOtherStart. For example, if YobiOtherStart were 25 and the dialog returned
                ' start 27 and count 3, rows 30–32 and YobiOther(2)–YobiOther(4) would be filled.
                ' The list must hold at least lRtnYobiLen items.
                For i As Integer = 0 To lRtnYobiLen - 1 '書込列分ループ
                    lstart_index = 28 + lRtnYobiStart - YobiOtherStart + i
                    ' Row 54 is the last YobiOther row, so writing stops there even if the count
                    ' asks for more.
                    If lstart_index >= 55 Then Exit For
                    GridProperty.Item(1, lstart_index).Value = strRtnList(i)
                    CtrlArrange(CtrlTargetIndex).YobiOther(lstart_index - 28) = strRtnList(i)
                Next

            End If

            StatusUpdate("Edit (ItemList)")
            ' The control is re-rendered with an empty format, as CellEndEdit does after editing a
            ' YobiOther slot.
            Control_SetText(strRtnText, "")

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns Nothing into "" and any other object into its ToString text. If ToString throws, the
    ''' result is also "".
    ''' </summary>
    Private Function StrNVL(src As Object) As String
        Try
            If src Is Nothing Then Return ""
            Return src.ToString()
        Catch ex As Exception
            Return ""
        End Try

    End Function

    '****************************************************************************
    'マスターファイル(テンプレートファイル)保存処理
    '****************************************************************************
    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        ' ShapeHandle_Init is called with "Clear" and -1 before the template is saved.
        ShapeHandle_Init("Clear", -1)
        Save_Template()
    End Sub

    '****************************************************************************
    'フォームサイズ変更操作群
    '****************************************************************************

    Private Sub BtnFormSize_Click(sender As Object, e As EventArgs) Handles BtnFormSize.Click
        FormSizeDisp()
    End Sub

    Private Sub FormSizeDisp(Optional mode As String = "")
        ' With no mode given, the display toggles: it turns OFF when the right bar is visible and
        ' ON otherwise.
        If mode = "" Then
            If LblFormSizeR.Visible = True Then
                mode = "OFF"
            Else
                mode = "ON"
            End If
        End If

        Select Case mode.ToUpper
            ' The right bar is a vertical line at x = TemplateWidth - TemplateOffsetX, and the
            ' bottom bar a horizontal line at y = TemplateHeight - TemplateOffsetY. For example, a
            ' width of 800 with an offset of 10 puts the right bar at Left 790. Each bar's length
            ' is extended by 2 so the two meet at the corner.
            Case "ON", "INIT"
                LblFormSizeR.Top = 0
                LblFormSizeR.Left = TemplateWidth - TemplateOffsetX
                LblFormSizeR.Height = TemplateHeight - TemplateOffsetY + 2

                LblFormSizeD.Top = TemplateHeight - TemplateOffsetY
                LblFormSizeD.Left = 0
                LblFormSizeD.Width = TemplateWidth - TemplateOffsetX + 2

                ' INIT only positions the bars. ON also adds them to BaseTabPage, shows the width
                ' and height labels, and brings the bars and panel to the front.
                If mode.ToUpper = "ON" Then
                    BaseTabPage.Controls.Add(LblFormSizeR)
                    BaseTabPage.Controls.Add(LblFormSizeD)
                    LblFormWidth.Text = "幅：" & TemplateWidth
                    LblFormHeight.Text = "高さ：" & TemplateHeight
                    LblFormSizeR.Show()
                    LblFormSizeD.Show()
                    LblFormSizeR.BringToFront()
                    LblFormSizeD.BringToFront()
                    PnlFormSize.BringToFront()
                    PnlFormSize.Show()
                End If
            Case "OFF"
                LblFormSizeR.Hide()
                LblFormSizeD.Hide()
                PnlFormSize.Hide()
            ' CHECK shows the bars and panel again without moving them or adding them to the page.
            Case "CHECK"
                LblFormSizeR.Show()
                LblFormSizeD.Show()
                PnlFormSize.Show()
            Case Else
        End Select
    End Sub

    Private Sub LblFormSizeR_MouseDown(sender As Object, e As MouseEventArgs) Handles LblFormSizeR.MouseDown
        Select Case e.Button
            Case MouseButtons.Left
                ' ptDragStart is in the bar's own coordinates. The check keeps a second MouseDown
                ' during a drag from resetting it.
                If bDrag = False Then
                    bDrag = True
                    ptDragStart = e.Location
                End If
        End Select
    End Sub

    Private Sub LblFormSizeR_MouseMove(sender As Object, e As MouseEventArgs) Handles LblFormSizeR.MouseMove
        Select Case e.Button
            Case MouseButtons.Left
                If bDrag = True Then
                    Try
                        Dim targetCtrl As Control = CType(sender, Control)
                        Dim OldX As Integer = targetCtrl.Left
                        ' e.X is relative to the bar, which moves with the mouse, so e.X -
                        ' ptDragStart.X is the movement since the last event. For example,
                        ' grabbing at X=3 and then seeing X=8 moves the bar 5 pixels right.
                        targetCtrl.Location = New Point(targetCtrl.Left + e.X - ptDragStart.X,
                                                        targetCtrl.Top)
                        Control_KeepInside(targetCtrl, "Detail")
                        ' Control_KeepInside may clamp the position, so the bottom bar is
                        ' lengthened by the distance actually moved. This keeps the corner joined.
                        LblFormSizeD.Width += (targetCtrl.Left - OldX)

                        ' The offset is added back, reversing how FormSizeDisp placed the bar, so
                        ' the label shows the template width and not the bar's position.
                        LblFormWidth.Text = "幅：" & (LblFormSizeR.Left + TemplateOffsetX)
                    Catch ex As Exception
                    End Try
                End If

        End Select
    End Sub

    Private Sub LblFormSizeR_MouseUp(sender As Object, e As MouseEventArgs) Handles LblFormSizeR.MouseUp
        Select Case e.Button
            Case MouseButtons.Left
                bDrag = False
                ' The drag ends on release, and FormSize_Fix is called on both the right and
                ' bottom bars.
                FormSize_Fix()
        End Select
    End Sub

    Private Sub FormSize_Fix()
    End Sub

    Private Sub LblFormSizeD_MouseDown(sender As Object, e As MouseEventArgs) Handles LblFormSizeD.MouseDown
        Select Case e.Button
            Case MouseButtons.Left
                If bDrag = False Then
                    bDrag = True
                    ptDragStart = e.Location
                End If
        End Select
    End Sub

    Private Sub LblFormSizeD_MouseMove(sender As Object, e As MouseEventArgs) Handles LblFormSizeD.MouseMove
        Select Case e.Button
            Case MouseButtons.Left
                If bDrag = True Then
                    Try
                        Dim targetCtrl As Control = CType(sender, Control)
                        Dim OldY As Integer = targetCtrl.Top
                        ' This mirrors the right-bar drag on the Y axis: the bar moves by e.Y -
                        ' ptDragStart.Y, and the right bar's height follows the distance actually
                        ' moved after clamping.
                        targetCtrl.Location = New Point(targetCtrl.Left,
                                                        targetCtrl.Top + e.Y - ptDragStart.Y)
                        Control_KeepInside(targetCtrl, "Detail")
                        LblFormSizeR.Height += (targetCtrl.Top - OldY)

                        ' Shows the template height by adding back TemplateOffsetY.
                        LblFormHeight.Text = "高さ：" & (LblFormSizeD.Top + TemplateOffsetY)
                    Catch ex As Exception
                    End Try
                End If

        End Select
    End Sub

    Private Sub LblFormSizeD_MouseUp(sender As Object, e As MouseEventArgs) Handles LblFormSizeD.MouseUp
        Select Case e.Button
            Case MouseButtons.Left
                bDrag = False
                FormSize_Fix()
        End Select
    End Sub

    Private Sub LblFormSizeClose_Click(sender As Object, e As EventArgs) Handles LblFormSizeClose.Click
        ' Closing only hides the bars and panel. They stay on BaseTabPage, and nothing is saved.
        FormSizeDisp("OFF")
    End Sub

    Private Sub BtnFormSizeOK_Click(sender As Object, e As EventArgs) Handles BtnFormSizeOK.Click
        ' The size is stored only by Save_FormSize; dragging the bars changes only their positions
        ' and the labels.
        Save_FormSize()
    End Sub

End Class
