' Saves the report template's height and width from the positions of two marker labels, and keeps
' an undo list of control edits. Save_FormSize writes the size to the database and calls
' FormSizeDisp("OFF") only on success, while the reset button calls FormSizeDisp("ON"). Undo_Add
' appends the control's prior values from CtrlArrange to the UndoInfo array, and UndoInfo_Cnt
' counts the entries. Undo_BtnRefresh then updates the undo button from the newest entry, and the
' button's click handler passes control to Undo_Exec.
Imports System.Net

Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form


    ' コントロール配列の情報

    ' ログイン情報

    ' 戻し情報

    '　帳票サイズ保存
    Private Sub Save_FormSize()

        ' 取得
        TemplateHeight = LblFormSizeD.Top + TemplateOffsetY
        ' Each size is a marker label's edge plus a fixed offset, e.g. LblFormSizeR.Left 500 with
        ' TemplateOffsetX 20 gives a width of 520.
        TemplateWidth = LblFormSizeR.Left + TemplateOffsetX

        Dim clsDB As DevClassLib.ClassDB = New DevClassLib.ClassDB
        Try
            ' The connection is opened on cnn before the UPDATE runs, and Finally closes it.
            clsDB.DB_Connect(Me.cnn, Me.HiKg, Me.HiKan)

            ' 値を保存する
            Dim sql = "UPDATE M91_Template SET yobi1='" & TemplateHeight & "', yobi2='" & TemplateWidth & "'"
            ' The timestamp is written as text in yyyy/MM/dd HH:mm:ss form.
            sql += ",updatedate = '" & Now.ToString("yyyy/MM/dd HH:mm:ss") & "'"
            ' Each single quote in the user code is doubled so the value stays inside its SQL
            ' literal.
            sql += ",updateid = '" & Replace(R_UserCode, "'", "''") & "'"
            sql += ",updateterminal = '" & Dns.GetHostName() & "'"
            ' Only the row whose configname is ReportForm is changed; yobi1 takes the height and
            ' yobi2 the width.
            sql += " WHERE configname = 'ReportForm'"
            cnn.Execute(sql)

        Catch ex As Exception
            MessageBox.Show("保存に失敗しました。DBを確認してください。(ReportForm)" & vbCrLf & ex.Message,
                            "保存", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Exit Sub still runs Finally, so the connection is closed, but FormSizeDisp("OFF") is
            ' skipped and the size display stays as it was.
            Exit Sub
        Finally
            clsDB.DB_Disconnect(cnn)
            clsDB = Nothing
        End Try

        ' 表示を更新
        FormSizeDisp("OFF")

    End Sub

    ''' <summary>
    ''' Shows the size display again with "ON", the opposite of the "OFF" that a successful save
    ''' leaves.
    ''' </summary>
    Private Sub BtnFormSizeReset_Click(sender As Object, e As EventArgs) Handles BtnFormSizeReset.Click
        FormSizeDisp("ON")
    End Sub

    Private Sub Undo_Add(ByVal changeAction As String, ByVal ctrlTargetIndex As Integer)

        ' Grows the array to UndoInfo_Cnt + 1 elements and keeps earlier entries, e.g. a count of
        ' 3 gives indices 0 to 3 and the new entry goes in index 3.
        ReDim Preserve UndoInfo(UndoInfo_Cnt)

        With UndoInfo(UndoInfo_Cnt)
            ' Clear runs before filling because a slot can be reused when an earlier call exited
            ' on an unknown action, and most cases set only BeforeText.
            .Clear()
            .CtrlIndex = ctrlTargetIndex
            .CtrlName = CtrlArrange(ctrlTargetIndex).CtrlName
            .CtrlType = CtrlArrange(ctrlTargetIndex).CtrlType
            .ChangeAction = changeAction

            ' PropertyName and PropertyField list names in the same comma order, and BeforeText
            ' and BeforeText2 hold the prior values in that order.
            Select Case .ChangeAction
                Case "移動"
                    .PropertyName = "Left,Top"
                    .PropertyField = "Yobi5,Yobi6"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).CtrlLeft
                    .BeforeText2 = CtrlArrange(ctrlTargetIndex).CtrlTop
                Case "サイズ左"
                    .PropertyName = "Left,Width"
                    .PropertyField = "Yobi5,Yobi7"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).CtrlLeft
                    .BeforeText2 = CtrlArrange(ctrlTargetIndex).CtrlWidth
                ' Dragging the right edge and changing the width both alter only the width, so one
                ' value is kept.
                Case "サイズ右", "サイズ幅"
                    .PropertyName = "Width"
                    .PropertyField = "Yobi7"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).CtrlWidth
                Case "サイズ上"
                    .PropertyName = "Top,Height"
                    .PropertyField = "Yobi6,Yobi8"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).CtrlTop
                    .BeforeText2 = CtrlArrange(ctrlTargetIndex).CtrlHeight
                Case "サイズ下", "サイズ高さ"
                    .PropertyName = "Height"
                    .PropertyField = "Yobi8"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).CtrlHeight
                Case "連番変更"
                    .PropertyName = "連番"
                    .PropertyField = "Number"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).Number
                Case "フィールド変更"
                    .PropertyName = "フィールド"
                    .PropertyField = "Value"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).FieldName
                Case "説明変更"
                    .PropertyName = "説明"
                    .PropertyField = "Remarks"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).Remarks
                Case "行番号変更"
                    .PropertyName = "行番号"
                    .PropertyField = "Line"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).Line
                Case "Text変更"
                    .PropertyName = "Text"
                    .PropertyField = "Yobi4"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).CtrlText
                Case "Left変更"
                    .PropertyName = "Left"
                    .PropertyField = "Yobi5"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).CtrlLeft
                Case "Top変更"
                    .PropertyName = "Top"
                    .PropertyField = "Yobi6"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).CtrlTop
                Case "Width変更"
                    .PropertyName = "Width"
                    .PropertyField = "Yobi7"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).CtrlWidth
                Case "Height変更"
                    .PropertyName = "Height"
                    .PropertyField = "Yobi8"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).CtrlHeight
                Case "書式変更"
                    .PropertyName = "Format"
                    .PropertyField = "Yobi10"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).TextFormat
                Case "ForeColor変更"
                    .PropertyName = "ForeColor"
                    .PropertyField = "Yobi11"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).ForeColor
                Case "BackColor変更"
                    .PropertyName = "BackColor"
                    .PropertyField = "Yobi12"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).BackColor
                Case "FontName変更"
                    .PropertyName = "FontName"
                    .PropertyField = "Yobi13"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).FontName
                Case "FontSize変更"
                    .PropertyName = "FontSize"
                    .PropertyField = "Yobi14"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).FontSize
                Case "関連設定名変更"
                    .PropertyName = "関連設定名"
                    .PropertyField = "Yobi21"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).RelationName
                Case "関連設定ﾃﾞｰﾀ変更"
                    .PropertyName = "関連設定ﾃﾞｰﾀ"
                    .PropertyField = "Yobi22"
                    .BeforeText = CtrlArrange(ctrlTargetIndex).RelationData
                ' A delete keeps only the index, name, type and action, with no prior values.
                Case "削除"
                Case Else
                    ' Returns before the count grows, so the slot is not counted and the undo
                    ' button is left unchanged.
                    MessageBox.Show("未対応の操作：" & .ChangeAction, "Undo_Add", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
            End Select

        End With

        ' The count is both the next free index and the number of undoable entries, and the newest
        ' entry sits at UndoInfo_Cnt - 1.
        UndoInfo_Cnt += 1
        Call Undo_BtnRefresh()


    End Sub


    Private Sub Undo_BtnRefresh()
        ' With no entries the button is disabled; otherwise the tooltip shows the newest entry as
        ' action and control name, e.g. "移動 (Label1)".
        If UndoInfo_Cnt <= 0 Then
            BtnUndo.Enabled = False
            ToolTipMain.SetToolTip(BtnUndo, "")
        Else
            BtnUndo.Enabled = True
            ToolTipMain.SetToolTip(BtnUndo, UndoInfo(UndoInfo_Cnt - 1).ChangeAction & " (" & UndoInfo(UndoInfo_Cnt - 1).CtrlName & ")")
        End If
    End Sub

    Private Sub BtnUndo_Click(sender As Object, e As EventArgs) Handles BtnUndo.Click
        Call Undo_Exec()
    End Sub

End Class
