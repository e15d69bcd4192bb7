' Handles the editing and saving side of a form designer whose controls are tracked in the
' CtrlArrange array. Mouse handlers drag one control or the whole selection, update the stored
' coordinates on release, and redraw the eight selection markers through ShapeHandle_Init. A
' context menu built on right-click triggers copy, list edit, delete and undo. Saving first
' deletes every tab's rows and then inserts one M91_Template row per control not marked "Delete".
' The bTemplateSaveFailed field carries a failure from either step back to the OK button, so the
' form is not closed.
Option Explicit On

Imports System.Net

Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reset at the start of each Save_Template and set by Save_Template or Backup_Template when a
    ''' database call throws; BtnOK_Click reads it to decide whether to close.
    ''' </summary>
    Private bTemplateSaveFailed As Boolean

    ''' <summary>
    ''' Tries baseName plus a two-digit counter from 1 upward and returns the first name no
    ''' CtrlArrange entry uses. For example, with "Txt01" and "Txt02" taken, "Txt" gives "Txt03".
    ''' Past 99 the padding no longer applies ("Txt100"). If all 999 names are taken, baseName
    ''' itself is returned unchanged.
    ''' </summary>
    Private Function GetNewCtrlName(baseName As String) As String           'ctrlname用新しいコントロール番号を提案
        Const ctrlNoLen As Integer = 2
        Dim i, n As Integer
        Dim newName As String
        Dim bEmpty As Boolean
        For i = 1 To 999
            newName = baseName & i.ToString.PadLeft(ctrlNoLen, "0")
            bEmpty = True
            ' Linear scan over every entry for each candidate, so the cost grows with the number
            ' of controls times the first free counter.
            For n = 0 To CtrlArrangeCnt - 1
                If CtrlArrange(n).CtrlName = newName Then
                    bEmpty = False
                    Exit For
                End If
            Next n
            If bEmpty Then
                GetNewCtrlName = newName
                Exit Function
            End If
        Next i
        GetNewCtrlName = baseName
    End Function
    ''' <summary>
    ''' Proposes the next free value of one per-tab counter, chosen by mode. It ignores entries of
    ''' other tabs and counts entries with any Status, including "Delete". An unrecognised mode
    ''' returns 1.
    ''' </summary>
    Private Function GetNewCtrlNumber(tabNo As Integer, mode As String) As Integer     'プロシージャ内の新しいコントロール番号を提案
        Dim i As Integer
        GetNewCtrlNumber = 1
        Select Case mode
            Case "Number"
                ' Returns one more than the highest Number on the tab. For example, Numbers 1, 2
                ' and 5 give 6, and an empty tab gives 1.
                GetNewCtrlNumber = 1
                For i = 0 To CtrlArrangeCnt - 1
                    If CtrlArrange(i).TabNo = tabNo Then
                        If CtrlArrange(i).Number >= GetNewCtrlNumber Then
                            GetNewCtrlNumber = CtrlArrange(i).Number + 1
                        End If
                    End If
                Next i

            Case "Line"
                GetNewCtrlNumber = ConfigStartLine(tabNo - 1)
                For i = 0 To CtrlArrangeCnt - 1
                    If CtrlArrange(i).TabNo = tabNo Then                                        'line管理は全てのタブで行わない
                        If CtrlArrange(i).Line >= GetNewCtrlNumber Then
                            GetNewCtrlNumber = CtrlArrange(i).Line + 10
                        End If
                    End If
                Next i

            Case "TabIndex"
                ' Same stepping as for lines but starting at 10. For example, TabIndex values 10
                ' and 30 give 40.
                GetNewCtrlNumber = 10
                For i = 0 To CtrlArrangeCnt - 1
                    If CtrlArrange(i).TabNo = tabNo Then                                        'タブキーの移動を管理するため全てのタブで行う
                        If CtrlArrange(i).TabIndex >= GetNewCtrlNumber Then
                            GetNewCtrlNumber = CtrlArrange(i).TabIndex + 10
                        End If
                    End If
                Next i
        End Select
    End Function
    ''' <summary>
    ''' Fills the combo box with choices taken from the control text in M91_Yobi(4). The text is
    ''' either a "#YOBI&lt;start&gt;,&lt;count&gt;" reference to consecutive M91_Yobi slots or a
    ''' plain comma-separated list. The combo is always cleared first, so any error leaves it empty
    ''' or partly filled.
    ''' </summary>
    Private Sub MakeListItems(ByRef ParaList As ComboBox, config As DevClassLib.ClassTemplate.TYPE_Template)
        Dim text As String
        Dim texts() As String
        Try
            ParaList.Items.Clear()
            If config.M91_Yobi(4).ToUpper.StartsWith("#YOBI") Then
                Dim bOK As Boolean = True
                Dim no, Cnt, i As Integer
                Dim probTitle As String = "リスト作成"
                no = 0
                Cnt = 0
                ' Takes the text after the five-character "#YOBI" prefix. For example, "#YOBI30,3"
                ' yields the parts "30" and "3". Parts beyond the second are ignored.
                text = config.M91_Yobi(4).Trim.Substring(5)
                texts = text.Split(",")
                If texts.Length < 2 Then
                    bOK = False
                End If
                If bOK Then
                    If IsNumeric(texts(0)) Then
                        ' Converted implicitly from the string, since the text passed IsNumeric.
                        no = texts(0)
                    Else
                        bOK = False
                    End If
                End If
                If bOK Then
                    If IsNumeric(texts(1)) Then
                        Cnt = texts(1)
                    Else
                        bOK = False
                    End If
                End If
                If bOK Then
                    ' The referenced range must start at or after YobiOtherStart, hold at least
                    ' one item and end no later than slot 50. For example, start 30 with count 3
                    ' uses slots 30 to 32 and passes.
                    If no < YobiOtherStart Or Cnt < 1 Or no + Cnt - 1 > 50 Then     'Yobiを使用するのは24以降 / 最大50迄
                        bOK = False
                    End If
                End If
                If Not bOK Then
                    ' An invalid definition only shows this message, and the list stays empty.
                    MessageBox.Show("リスト定義に誤りがあります。マスタ設定を確認して下さい。" & vbCrLf & config.M91_configname & "(" & config.M91_number & ") " & config.M91_Yobi(4), probTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    For i = 0 To Cnt - 1                                                    'リスト項目をField形式
                        text = config.M91_Yobi(no + i)                                      '項目順にリスト化し出力
                        ParaList.Items.Add(text)
                    Next
                End If
            Else
                ' Without the prefix, every comma-separated piece becomes an item as written, with
                ' no trimming. Empty text gives one empty item.
                texts = config.M91_Yobi(4).Split(",")
                ParaList.Items.AddRange(texts)
            End If
        Catch ex As Exception
            ' Any other failure, such as a slot index outside M91_Yobi, is reported with the
            ' exception source as the caption.
            MessageBox.Show("リスト作成中にエラーが発生しました。マスタ設定を確認して下さい。" & vbCrLf & _
                            config.M91_configname & "(" & config.M91_number & ") " & vbCrLf & _
                            ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Dim oldHeight As Integer
        Dim oldWidth As Integer

        ' Hides the selection markers before asking, so they stay hidden even if the user cancels.
        ShapeHandle_Init("Clear")
        If MessageBox.Show("変更内容を保存して終了します。", "処理確認", MessageBoxButtons.OKCancel, MessageBoxIcon.None) = Windows.Forms.DialogResult.OK Then
            Save_Template()
            ' Stops here without checking the form size, because the save has already shown its
            ' error.
            If bTemplateSaveFailed Then Exit Sub

            ' Computes the current design size from the positions of the bottom and right size
            ' labels plus the template offsets, and compares it with the stored TemplateHeight and
            ' TemplateWidth.
            oldHeight = LblFormSizeD.Top + TemplateOffsetY
            oldWidth = LblFormSizeR.Left + TemplateOffsetX
            If TemplateHeight <> oldHeight OrElse TemplateWidth <> oldWidth Then
                ' フォームサイズに変更あり(未保存)
                FormSizeDisp("Check")
                If MessageBox.Show("画面サイズの変更が未保存です。保存しますか？", "処理確認", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                    Save_FormSize()
                End If
            End If
            ' Save_Template reports its own errors. After a failed save the form stays open, so the
            ' layout can be saved again.
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Rewrites the whole template. Backup_Template clears the tab configs, then every CtrlArrange
    ''' entry whose Status is not "Delete" is mapped into a TYPE_Template record and inserted.
    ''' Entries marked "Delete" are skipped, which is how deletions made in the designer take
    ''' effect.
    ''' </summary>
    Private Sub Save_Template()
        Dim cDB As New DevClassLib.ClassDB
        Dim cTemplate As New DevClassLib.ClassTemplate
        Dim insSQL As String
        Dim config As DevClassLib.ClassTemplate.TYPE_Template
        Dim i, j As Integer
        Dim Name As String = ""
        config = New DevClassLib.ClassTemplate.TYPE_Template
        bTemplateSaveFailed = False
        Backup_Template()
        ' Nothing is inserted when the delete step failed, and the connection is not opened again.
        If bTemplateSaveFailed Then Exit Sub
        ' A new connection is opened because Backup_Template disconnects cnn before returning.
        cDB.DB_Connect(cnn, HiKg, HiKan, "")
        Try
            For i = 0 To CtrlArrangeCnt - 1
                If CtrlArrange(i).Status <> "Delete" Then
                    ' Resets the shared record for each control, so values from the previous
                    ' control do not carry over.
                    cTemplate.TemplateClear(config)
                    With CtrlArrange(i)
                        Name = .CtrlName

                        ' The config name is R_ProcName followed by the tab number. This is the
                        ' same pattern Backup_Template deletes for tabs 1 to 5.
                        config.M91_configname = R_ProcName & .TabNo
                        config.M91_number = .Number
                        config.M91_value = .FieldName
                        config.M91_remarks = .Remarks
                        config.M91_line = .Line
                        config.M91_Yobi(1) = .DelFlg
                        config.M91_Yobi(2) = .CtrlType
                        config.M91_Yobi(3) = .CtrlName
                        config.M91_Yobi(4) = .CtrlText
                        config.M91_Yobi(5) = .CtrlLeft
                        config.M91_Yobi(6) = .CtrlTop
                        config.M91_Yobi(7) = .CtrlWidth
                        config.M91_Yobi(8) = .CtrlHeight
                        ' Zero is stored as an empty string for MaxLength, FontSize and TabIndex.
                        config.M91_Yobi(9) = If(.MaxLength = 0, "", .MaxLength)
                        config.M91_Yobi(10) = .TextFormat
                        config.M91_Yobi(11) = .ForeColor
                        config.M91_Yobi(12) = .BackColor
                        config.M91_Yobi(13) = .FontName
                        config.M91_Yobi(14) = If(.FontSize = 0, "", .FontSize)
                        config.M91_Yobi(15) = .FontOther
                        ' Only a disabled control stores "FALSE". An enabled one stores an empty
                        ' string.
                        config.M91_Yobi(16) = If(Not .Enabled, "FALSE", "")                     '(EnabledはDesign時のみTrue)
                        config.M91_Yobi(17) = .Other1
                        config.M91_Yobi(18) = .Other2
                        config.M91_Yobi(19) = .Other3
                        config.M91_Yobi(20) = .Other4
                        config.M91_Yobi(21) = .RelationName
                        config.M91_Yobi(22) = .RelationData
                        config.M91_Yobi(23) = If(.TabIndex = 0, "", .TabIndex)
                        ' Copies the 27 extension values into consecutive slots starting at
                        ' YobiOtherStart.
                        For j = 0 To 26 '拡張項目
                            config.M91_Yobi(YobiOtherStart + j) = .YobiOther(j)
                        Next j

                    End With
                    ' The add date, user and terminal are stamped per row at save time. The update
                    ' fields keep whatever TemplateClear left in them.
                    config.M91_adddate = Format(Now, "yyyy/MM/dd HH:mm:ss")
                    config.M91_addid = "MANAGER"
                    config.M91_addterminal = Dns.GetHostName()

                    ' The INSERT names no columns, so the values must follow the table's column
                    ' order: device, config name, number, value, remarks, line, slots 1 to 50,
                    ' then three add and three update fields. Number and line are written
                    ' unquoted, and every string doubles its single quotes.
                    insSQL = "INSERT INTO M91_Template VALUES ("
                    insSQL += " '" & Replace(config.M91_devicechange, "'", "''") & "'"      'デバイスID(DeviceChange)
                    insSQL += ",'" & Replace(config.M91_configname, "'", "''") & "'"        'コンフィグ名(Template用コントロール配列名）
                    insSQL += "," & config.M91_number                   'Seq（コントロール固有NO) MAX50を拡張項目として利用
                    insSQL += ",'" & Replace(config.M91_value, "'", "''") & "'"             '項目名（該当コントロールの対応テーブル名）
                    insSQL += ",'" & Replace(config.M91_remarks, "'", "''") & "'"           '説明(LOGスキマ最大16文字）
                    insSQL += "," & config.M91_line                     'Rline No（表示順） ただし料紙呼出等共通フッター処理のデフォルト項目格納スキマにも利用
                    insSQL += ",'" & Replace(config.M91_Yobi(1), "'", "''") & "'"           'コントロール削除FLAG
                    For j = 2 To 50                                     'コントロール情報
                        insSQL += ",'" & Replace(config.M91_Yobi(j), "'", "''") & "'"
                    Next j
                    insSQL += ",'" & Replace(config.M91_adddate, "'", "''") & "'"           'add date
                    insSQL += ",'" & Replace(config.M91_addid, "'", "''") & "'"             'add user id
                    insSQL += ",'" & Replace(config.M91_addterminal, "'", "''") & "'"       'add terminal name
                    insSQL += ",'" & Replace(config.M91_updatedate, "'", "''") & "'"        'update date
                    insSQL += ",'" & Replace(config.M91_updateid, "'", "''") & "'"          'update user id
                    insSQL += ",'" & Replace(config.M91_updateterminal, "'", "''") & "'"    'update terminal name
                    insSQL += ")"
                    ' The first INSERT that throws ends the loop. Rows already inserted for
                    ' earlier controls remain, and Name still holds the failing control's name for
                    ' the message.
                    cnn.Execute(insSQL)
                End If
            Next i
        Catch ex As Exception
            bTemplateSaveFailed = True
            MessageBox.Show("保存に失敗しました。DBを確認してください。(" & Name & ")" & vbCrLf & ex.Message, "保存", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        cTemplate = Nothing
        ' Runs after the Try block, so the connection is closed whether or not the save succeeded.
        cDB.DB_Disconnect(cnn)
        cDB = Nothing
    End Sub
    ''' <summary>
    ''' Deletes the rows of all five tab configs. A database error is reported and marks the save
    ''' as failed, so Save_Template inserts nothing.
    ''' </summary>
    Private Sub Backup_Template()
        Dim cDB As DevClassLib.ClassDB
        Dim delSQL As String
        Dim Name As String
        Dim i As Integer
        cDB = New DevClassLib.ClassDB
        cDB.DB_Connect(cnn, HiKg, HiKan, "")
        Try
            For i = 0 To 4
                ' Builds the names R_ProcName1 through R_ProcName5, one per tab. A failure on any
                ' of them stops the remaining deletes.
                Name = R_ProcName & CStr(1 + i)
                delSQL = "DELETE FROM M91_Template WHERE configname = '" & Replace(Name, "'", "''") & "'"
                cnn.Execute(delSQL)
            Next i
        Catch ex As Exception
            bTemplateSaveFailed = True
            MessageBox.Show("保存に失敗しました。DBを確認してください。(" & Name & ")" & vbCrLf & ex.Message, "保存", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        cDB.DB_Disconnect(cnn)
        cDB = Nothing
    End Sub
    ''' <summary>
    ''' Returns the position of the first CtrlArrange entry with that name, including entries marked
    ''' "Delete", or -1 when none has it.
    ''' </summary>
    Private Function GetCtrlIndex(ctrlName As String) As Integer
        Dim ret As Integer
        Dim i As Integer
        ret = -1
        For i = 0 To CtrlArrangeCnt - 1
            If CtrlArrange(i).CtrlName = ctrlName Then
                ret = i
                Exit For
            End If
        Next i
        GetCtrlIndex = ret
    End Function
    ''' <summary>
    ''' Records which control was pressed. On the left button it starts a drag and remembers the
    ''' press point in the control's own coordinates. The right button does nothing here; the
    ''' context menu opens on MouseUp.
    ''' </summary>
    Private Sub Ctrl_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim DragControl As Control = DirectCast(sender, Control)

        CtrlTargetIndex = GetCtrlIndex(DragControl.Name)
        CtrlTargetName = DragControl.Name
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                '左マウスボタンをクリックしながらドラッグを開始したのならば、
                '位置を記憶する
                IsMultiDrag = False
                ' A press that arrives while a drag is already flagged keeps the original start
                ' point.
                If bDrag = False Then
                    bDrag = True
                    ptDragStart = e.Location
                    ShapeHandle_Init("Clear")
                    If SelectedCtrlCnt > 0 Then
                        ' A drag counts as a group move only when the pressed control is part of
                        ' the current selection. Otherwise only the pressed control moves.
                        If SelectedCtrl.Contains(CtrlTargetIndex) Then
                            IsMultiDrag = True
                        End If
                    End If
                End If
            Case Windows.Forms.MouseButtons.Right
        End Select
    End Sub
    Private Sub Ctrl_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim dx, dy As Integer
        Dim DragControl As Control
        Dim i As Integer
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                If Not ChkLock.Checked Then
                    If bDrag = True Then
                        DragControl = DirectCast(sender, Control)
                        '移動した座標はeの座標からptDragStartの座標を引く
                        dx = e.X - ptDragStart.X
                        dy = e.Y - ptDragStart.Y
                        'コントロールを移動する
                        DragControl.Location = New Point(DragControl.Left + dx, DragControl.Top + dy)
                        If IsMultiDrag Then                                             '複数選択中に選択枠内の１つを移動した場合
                            ' Every other selected control is shifted by the same delta, so the
                            ' group keeps its relative layout.
                            For i = 0 To SelectedCtrlCnt - 1
                                If SelectedCtrl(i) <> CtrlTargetIndex Then
                                    DragControl = DirectCast(CtrlArrange(SelectedCtrl(i)).Ctrl, Control)
                                    DragControl.Location = New Point(DragControl.Left + dx, DragControl.Top + dy)
                                End If
                            Next i
                        End If
                    End If
                End If
            Case Windows.Forms.MouseButtons.Right
        End Select
    End Sub
    ''' <summary>
    ''' Ends a left-button drag by committing the new positions to CtrlArrange, or by treating it as
    ''' a click when nothing moved or the layout is locked. It then redraws the selection and shows
    ''' the property grid. On the right button it selects the control if needed and opens the
    ''' context menu.
    ''' </summary>
    Private Sub Ctrl_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim DragControl As Control
        Dim bCancelMove As Boolean
        Dim i As Integer
        DragControl = DirectCast(sender, Control)
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                bDrag = False
                bCancelMove = False
                If ChkLock.Checked Then
                    bCancelMove = True
                Else
                    ' The control is clamped into the detail area first, so the stored coordinates
                    ' are the clamped ones.
                    Control_KeepInside(DragControl, "Detail")
                    ' A drop at the stored position counts as a plain click, not a move.
                    If DragControl.Left = CtrlArrange(CtrlTargetIndex).CtrlLeft AndAlso DragControl.Top = CtrlArrange(CtrlTargetIndex).CtrlTop Then
                        bCancelMove = True
                    Else
                        ' The undo entry is added before the stored coordinates are overwritten.
                        ' Group moves add no undo entry.
                        If Not IsMultiDrag Then Undo_Add("移動", CtrlTargetIndex)
                        CtrlArrange(CtrlTargetIndex).CtrlLeft = DragControl.Left
                        CtrlArrange(CtrlTargetIndex).CtrlTop = DragControl.Top
                        CtrlArrange(CtrlTargetIndex).Status = "Move"
                        If IsMultiDrag Then                                             '複数選択中に選択枠内の１つを移動した場合
                            For i = 0 To SelectedCtrlCnt - 1
                                If SelectedCtrl(i) <> CtrlTargetIndex Then
                                    With CtrlArrange(SelectedCtrl(i))
                                        ' The other group members take their coordinates from
                                        ' where MouseMove left them.
                                        .CtrlLeft = DirectCast(.Ctrl, Control).Left
                                        .CtrlTop = DirectCast(.Ctrl, Control).Top
                                        .Status = "Move"
                                    End With
                                End If
                            Next i
                        End If
                    End If
                End If
                If bCancelMove Then
                    ' Holding Ctrl on a click adds the control to the selection, instead of
                    ' replacing the selection.
                    If (ModifierKeys And Keys.Control) = Keys.Control Then
                        ShapeHandle_Init("MultiSelect", CtrlTargetIndex)
                    Else
                        ShapeHandle_Init("Click", CtrlTargetIndex)
                    End If
                Else
                    If IsMultiDrag Then
                        ShapeHandle_Init("AreaSelectFirst", CtrlTargetIndex)
                    Else
                        ShapeHandle_Init("MouseUp", CtrlTargetIndex)
                    End If
                End If
                GridProperty_Disp(CtrlArrange(CtrlTargetIndex).CtrlName)

            Case Windows.Forms.MouseButtons.Right
                ' Right-clicking a control other than the one shown in CmbControls moves the focus
                ' and the property grid to it first.
                If CtrlArrange(CtrlTargetIndex).CtrlName <> CmbControls.Text Then
                    ShapeHandle_Init("Focus", CtrlTargetIndex)
                    GridProperty_Disp(CtrlArrange(CtrlTargetIndex).CtrlName)
                End If
                Try
                    ' The form is made topmost only while the menu is being shown. Any error while
                    ' building or showing the menu is ignored.
                    Me.TopMost = True
                    MenuCtrl.Items.Clear()
                    MenuCtrl.Items.Add("複製")
                    MenuCtrl.Items.Add("一覧編集")
                    MenuCtrl.Items.Add(New ToolStripSeparator())
                    MenuCtrl.Items.Add("削除")
                    MenuCtrl.Items.Add("元に戻す")
                    If UndoInfo_Cnt <= 0 Then
                        ' The last item added is the undo entry, which is disabled when the undo
                        ' list is empty.
                        MenuCtrl.Items(MenuCtrl.Items.Count - 1).Enabled = False
                    End If
                    MenuCtrl.Show(Cursor.Position)
                    Me.TopMost = False
                Catch ex As Exception

                End Try
            Case Windows.Forms.MouseButtons.None
        End Select
    End Sub
    Private Sub MenuCtrl_ItemClicked(sender As System.Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuCtrl.ItemClicked
        ' Dispatches on the item's displayed text, so these strings must match the ones added in
        ' Ctrl_MouseUp.
        MenuCtrl.Hide()
        Select Case e.ClickedItem.Text
            Case "複製"
                Try
                    ' Copy and delete act only on CtrlTargetIndex, so they are refused while two
                    ' or more controls are selected.
                    If SelectedCtrlCnt >= 2 Then
                        MessageBox.Show("この機能は複数コントロールには対応していません。", e.ClickedItem.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        Control_Add(CtrlArrange(CtrlTargetIndex).CtrlType, "Copy", CtrlTargetIndex)
                    End If
                Catch ex As Exception
                End Try
            Case "一覧編集"
                ItemListEdit()

            Case "削除"
                Try
                    If SelectedCtrlCnt >= 2 Then
                        MessageBox.Show("この機能は複数コントロールには対応していません。", e.ClickedItem.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        With CtrlArrange(CtrlTargetIndex)
                            ' Deletion only hides the control and marks it "Delete". The entry
                            ' stays in CtrlArrange, and Save_Template skips it.
                            DirectCast(.Ctrl, Control).Hide()
                            .Status = "Delete"
                            CmbControls_ItemChange("Delete", .CtrlName, "")
                            Undo_Add("削除", CtrlTargetIndex)
                            TabControl1_Change()
                        End With
                    End If
                Catch ex As Exception

                End Try
            Case "元に戻す"
                Undo_Exec()

            Case "全て選択"
                Control_AllSelection()

            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Positions four edge frames and four midpoint handles around CtrlArrange(shapeIndex) on
    ''' BaseTabPage, or hides them all for "Clear". It records the framed control in
    ''' ShapeHandleTargetName and CtrlTargetIndex and then passes the mode on to
    ''' Control_MultiSelect.
    ''' </summary>
    Private Sub ShapeHandle_Init(mode As String, Optional shapeIndex As Integer = -1)
        Dim DragControl As Control
        Select Case mode
            Case "Clear"
                ' Clearing the remembered name makes the next selection of any control redraw the
                ' frame, including the control framed last.
                ShapeHandleTargetName = ""
                If ShapeHandleL.Visible Then
                    ShapeHandleL.Hide()
                    ShapeHandleR.Hide()
                    ShapeHandleU.Hide()
                    ShapeHandleD.Hide()
                    ShapeFrameL.Hide()
                    ShapeFrameR.Hide()
                    ShapeFrameU.Hide()
                    ShapeFrameD.Hide()
                End If
                FormSizeDisp("OFF")

            Case "Move"

            Case "Start", "Focus", "Edit", "MouseUp", "Click", "MultiSelect", "MultiEdit", "MultiSelect_Remove", "AreaSelectFirst"
                Try
                    ' Focus moves to a dummy text box with KeyPreview on, presumably so that the
                    ' form sees the keys while a control is selected.
                    TxtDummy.Focus()
                    Me.KeyPreview = True
                    ' フォームモード時、複数選択状態で一部を解除やエリア選択時、選択したオブジェクトは０だが元のオブジェクトで処理するため
                    DragControl = CtrlArrange(shapeIndex).Ctrl
                    Select Case mode
                        ' These modes always redraw, even when the same control is already framed.
                        Case "MultiEdit", "MultiSelect_Remove", "AreaSelectFirst"

                        Case "Edit"
                            ' "Edit" only refreshes a frame that is already visible. Without one
                            ' it does nothing.
                            If Not ShapeHandleL.Visible() Then
                                Exit Sub
                            End If
                        Case Else
                            ' Other modes skip the work when this control is already framed, so
                            ' repeated clicks do not redraw.
                            If ShapeHandleTargetName = DragControl.Name Then
                                Exit Sub                        '同じコントロールならパス
                            End If
                    End Select
                    ShapeHandleTargetName = DragControl.Name
                    ShapeFrameL.Left = DragControl.Left
                    ShapeFrameL.Top = DragControl.Top
                    ShapeFrameL.Height = DragControl.Height
                    ShapeFrameR.Left = DragControl.Right
                    ShapeFrameR.Top = ShapeFrameL.Top
                    ShapeFrameR.Height = ShapeFrameL.Height
                    ShapeFrameU.Top = ShapeFrameL.Top
                    ShapeFrameU.Left = ShapeFrameL.Left
                    ShapeFrameU.Width = DragControl.Width
                    ShapeFrameD.Top = ShapeFrameL.Bottom
                    ShapeFrameD.Left = ShapeFrameU.Left
                    ShapeFrameD.Width = ShapeFrameU.Width
                    ' Each handle is centred on the midpoint of one edge. For example, a control
                    ' at Left 100, Top 50, Height 20 with a 6-pixel handle puts ShapeHandleL at
                    ' Left 97, Top 57.
                    ShapeHandleL.Left = DragControl.Left - (ShapeHandleL.Width / 2)
                    ShapeHandleL.Top = DragControl.Top + (DragControl.Height / 2) - (ShapeHandleL.Height / 2)
                    ShapeHandleR.Left = DragControl.Right - (ShapeHandleR.Width / 2)
                    ShapeHandleR.Top = ShapeHandleL.Top
                    ShapeHandleU.Left = DragControl.Left + (DragControl.Width / 2) - (ShapeHandleU.Width / 2)
                    ShapeHandleU.Top = DragControl.Top - (ShapeHandleU.Height / 2)
                    ShapeHandleD.Left = ShapeHandleU.Left
                    ShapeHandleD.Top = DragControl.Bottom - (ShapeHandleD.Height / 2)
                    ' The markers are added to BaseTabPage before being shown.
                    BaseTabPage.Controls.Add(ShapeFrameL)
                    BaseTabPage.Controls.Add(ShapeFrameR)
                    BaseTabPage.Controls.Add(ShapeFrameU)
                    BaseTabPage.Controls.Add(ShapeFrameD)
                    BaseTabPage.Controls.Add(ShapeHandleL)
                    BaseTabPage.Controls.Add(ShapeHandleR)
                    BaseTabPage.Controls.Add(ShapeHandleU)
                    BaseTabPage.Controls.Add(ShapeHandleD)
                    ShapeFrameL.Show()
                    ShapeFrameR.Show()
                    ShapeFrameU.Show()
                    ShapeFrameD.Show()
                    ShapeHandleL.Show()
                    ShapeHandleR.Show()
                    ShapeHandleU.Show()
                    ShapeHandleD.Show()
                    ' Bringing the markers to the front keeps them above the designed controls
                    ' they surround.
                    ShapeFrameL.BringToFront()
                    ShapeFrameR.BringToFront()
                    ShapeFrameU.BringToFront()
                    ShapeFrameD.BringToFront()
                    ShapeHandleL.BringToFront()
                    ShapeHandleR.BringToFront()
                    ShapeHandleU.BringToFront()
                    ShapeHandleD.BringToFront()
                    CtrlTargetIndex = shapeIndex
                    CtrlTargetName = DragControl.Name

                    ' Runs last, after the target fields are updated. Any exception in this block
                    ' is swallowed, which can leave the frame partly updated with no message.
                    Control_MultiSelect(mode, shapeIndex)
                Catch ex As Exception

                End Try

            Case "End"
        End Select
    End Sub
End Class
