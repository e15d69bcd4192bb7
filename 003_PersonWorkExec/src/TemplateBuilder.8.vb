' Handles the designer form's editing of arranged controls: resizing through shape handles,
' keeping controls within the visible tab page, filling the property grid, maintaining the
' control-selection combo, and applying position, size, color and font edits. The CtrlArrange
' array holds each entry's stored values alongside its live control, and CtrlTargetIndex marks the
' entry being edited. Most methods read or write that entry and then refresh the grid or the shape
' handles. Choosing a name in CmbControls drives the flow: its change event sets the target index,
' places the handles through Control_Forcus and redraws the grid. Where an undo entry is recorded,
' Undo_Add runs before the stored values change. Tab header entries (Number 0) appear as "(TabN)"
' names and keep their stored coordinates without moving any control.
Imports DevClassLib.FileUtil
Imports DevClassLib.LogFileCtrl
Imports DevClassLib.TxtConv
Imports DevClassLib.V_Array
Imports DevClassLib.XmlIO

Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form

    '
    '   "コントロール調整"シートのフォーマット（拡張用、本来30個）
    '
    '
    '   "その他"設定の開始列位置
    '
    Private Const YobiOtherStart As Integer = 20 + 4

    '
    '   コントロール調整作業用クラス
    '       CtrlArrange  :クラスの配列にする
    '       CtrlArrangeCnt:配列数
    '       CtrlTargetIndex:選択されているインデックス
    '       CtrlTargetName :選択されているインデックスの名称(cmbControlに登録されている文字列)
    '
    '
    '   コントロール選択用
    '
    '
    '   プロパティ表示の用
    '

    '
    '   コントロールのShapeの変更
    '       mode:"L"=Left変更、"U"=Top変更、"R"=Width変更、"D"=Height変更
    '
    Private Sub ShapeHandle_Fix(mode As String)
        ' Commits a drag of the shape handles to the target entry. Left, top and height are read
        ' from the left frame and width from the upper frame, so those frames must already outline
        ' the new shape when this runs.
        With CtrlArrange(CtrlTargetIndex)
            Select Case mode
                ' An undo entry labelled by the dragged side is recorded before any value changes;
                ' an unrecognised mode records none but still applies the frame geometry.
                Case "L" : Undo_Add("サイズ左", CtrlTargetIndex)
                Case "R" : Undo_Add("サイズ右", CtrlTargetIndex)
                Case "U" : Undo_Add("サイズ上", CtrlTargetIndex)
                Case "D" : Undo_Add("サイズ下", CtrlTargetIndex)
            End Select
            .CtrlLeft = ShapeFrameL.Left
            .CtrlTop = ShapeFrameL.Top
            .CtrlWidth = ShapeFrameU.Width
            .CtrlHeight = ShapeFrameL.Height
            ' The live control takes the frame geometry and is then clamped. Only Left and Top are
            ' copied back afterwards because Control_KeepInside moves the control without resizing
            ' it.
            .Ctrl.Left = .CtrlLeft
            .Ctrl.Top = .CtrlTop
            .Ctrl.Width = .CtrlWidth
            .Ctrl.Height = .CtrlHeight
            Control_KeepInside(.Ctrl)
            .CtrlLeft = .Ctrl.Left
            .CtrlTop = .Ctrl.Top
            ' Marks the entry as last changed by a resize; the grid's last row shows this value.
            .Status = "Size"
            GridProperty_Disp(CtrlTargetIndex)
        End With
    End Sub

    '
    '   コントロール表示範囲制御
    '       mode:"Detail"=詳細設定
    '
    Private Sub Control_KeepInside(ByRef targetCtrl As Control, Optional mode As String = "Detail")
        ' Only the "Detail" mode clamps; any other mode leaves the control untouched.
        Select Case mode
            Case "Detail"
                ' Inside this With, .Width and .Height are the selected tab page's client area,
                ' while the control's own size is named explicitly. The rule lets a control hang
                ' at most half its size past an edge.
                With TabControl1.TabPages(TabControl1.SelectedIndex).ClientRectangle
                    ' Example: a 100-wide control at Left -80 is moved to -50, leaving half of it
                    ' visible.
                    If targetCtrl.Left < (-1 * (targetCtrl.Width / 2)) Then
                        targetCtrl.Left = (-1 * (targetCtrl.Width / 2))
                    End If
                    ' Example: with a 600-wide page, a 100-wide control at Left 580 is pulled back
                    ' to 550.
                    If targetCtrl.Left > (.Width - (targetCtrl.Width / 2)) Then
                        targetCtrl.Left = (.Width - (targetCtrl.Width / 2))
                    End If
                    If targetCtrl.Top < (-1 * (targetCtrl.Height / 2)) Then
                        targetCtrl.Top = (-1 * (targetCtrl.Height / 2))
                    End If
                    ' Compares the bottom edge with the page height plus half the control height
                    ' and then sets Top to page height minus half. Example: a 40-high control on a
                    ' 300-high page with Top 290 (Bottom 330) ends at Top 280.
                    If targetCtrl.Bottom > (.Height + (targetCtrl.Height / 2)) Then
                        targetCtrl.Top = (.Height - (targetCtrl.Height / 2))
                    End If
                End With
        End Select
    End Sub

#Region "Property Grid処理"
    '
    '   プロパティ表示
    '       引数：表示したいControl名
    '
    Private Sub GridProperty_Disp(ctrlName As String)
        ' Selects a control by name. When the combo already shows that name, the grid is refreshed
        ' directly; otherwise the combo text is changed so the selection change handler can set
        ' the target and refresh the grid.
        Try
            If CmbControls.Items.Contains(ctrlName) Then
                If CmbControls.Text = ctrlName Then
                    GridProperty_Disp(GetCtrlIndex(ctrlName))
                Else
                    CmbControls.Text = ctrlName
                End If
            Else
                ' Unknown names deselect the combo and blank the grid. Any exception raised here
                ' is discarded without a message.
                CmbControls.SelectedIndex = -1
                GridProperty_Disp(0, "Clear")
            End If
        Catch ex As Exception

        End Try
    End Sub
    '
    '   プロパティ表示
    '       GridPropertyの表記順とCtrlArrange_Typeの要素は一致させておく
    '       mode:"Init"         =初期化、"Clear"       =フィールドをクリアする
    '
    Private Sub GridProperty_Disp(index As Integer, Optional mode As String = "")
        ' Init and Clear both reset the grid to 56 empty rows and blank the message label and its
        ' tooltip. Init also sets the grid font and column colors.
        Select Case mode
            Case "Init"
                GridProperty.Font = New Font("Meiryo UI", 10)
                GridProperty.Columns(0).DefaultCellStyle.BackColor = Color.WhiteSmoke
                GridProperty.Columns(1).DefaultCellStyle.BackColor = Color.White
                GridProperty.Rows.Clear()
                ' 56 rows give the 28 fixed property rows (0 to 27), the extra settings from row
                ' 28 and the status row 55.
                GridProperty.RowCount = 56
                LblPropertyMsg.Text = ""
                ToolTipMain.SetToolTip(LblPropertyMsg, "")
                Exit Sub
            Case "Clear"
                GridProperty.Rows.Clear()
                GridProperty.RowCount = 56
                LblPropertyMsg.Text = ""
                ToolTipMain.SetToolTip(LblPropertyMsg, "")
                Exit Sub
            Case ""
                ' An index outside 0 to CtrlArrangeCnt - 1 leaves the grid unchanged. Column 1 is
                ' made editable as a whole, and single cells such as tab number, type and status
                ' are then locked and greyed.
                If index >= 0 AndAlso index < CtrlArrangeCnt Then
                    GridProperty.Columns(1).ReadOnly = False
                    GridProperty.Columns(1).DefaultCellStyle.ForeColor = Color.Black
                    With CtrlArrange(index)
                        GridProperty.Item(0, 0).Value = "タブ番号"
                        GridProperty.Item(1, 0).Value = CStr(.TabNo)
                        GridProperty.Item(1, 0).ReadOnly = True
                        GridProperty.Item(1, 0).Style.ForeColor = Color.Gray
                        GridProperty.Item(0, 1).Value = "連番 (number)"
                        GridProperty.Item(1, 1).Value = CStr(.Number)
                        ' Entries with Number 0 are tab headers: their number and name cells are
                        ' locked, and the value row is labelled as a title rather than a field.
                        If .Number = 0 Then
                            GridProperty.Item(1, 1).ReadOnly = True
                            GridProperty.Item(1, 1).Style.ForeColor = Color.Gray
                        Else
                            GridProperty.Item(1, 1).Style.ForeColor = Color.Black
                        End If
                        If .Number = 0 Then
                            GridProperty.Item(0, 2).Value = "タイトル (value)"
                            GridProperty.Item(1, 2).Value = .FieldName
                        Else
                            GridProperty.Item(0, 2).Value = "フィールド (value)"
                            GridProperty.Item(1, 2).Value = .FieldName
                        End If
                        GridProperty.Item(0, 3).Value = "説明 (remarks)"
                        GridProperty.Item(1, 3).Value = .Remarks
                        GridProperty.Item(0, 4).Value = "行番号 (line)"
                        GridProperty.Item(1, 4).Value = CStr(.Line)
                        GridProperty.Item(0, 5).Value = "削除Flg (yobi1)"
                        GridProperty.Item(1, 5).Value = .DelFlg
                        GridProperty.Item(0, 6).Value = "種別 (yobi2)"
                        GridProperty.Item(1, 6).Value = .CtrlType
                        GridProperty.Item(1, 6).ReadOnly = True
                        GridProperty.Item(1, 6).Style.ForeColor = Color.Gray
                        GridProperty.Item(1, 7).Value = .CtrlName
                        ' GridPropertyTargetName records which control name the grid currently
                        ' describes.
                        GridPropertyTargetName = .CtrlName
                        If .Number = 0 Then
                            GridProperty.Item(0, 7).Value = "タブ名"
                            GridProperty.Item(1, 7).ReadOnly = True
                            GridProperty.Item(1, 7).Style.ForeColor = Color.Gray
                        Else
                            GridProperty.Item(0, 7).Value = "Name (yobi3)"
                            GridProperty.Item(1, 7).Style.ForeColor = Color.Black
                        End If
                        GridProperty.Item(0, 8).Value = "Text (yobi4)"
                        GridProperty.Item(1, 8).Value = .CtrlText
                        GridProperty.Item(0, 9).Value = "Left (yobi5)"
                        GridProperty.Item(1, 9).Value = CStr(.CtrlLeft)
                        GridProperty.Item(0, 10).Value = "Top (yobi6)"
                        GridProperty.Item(1, 10).Value = CStr(.CtrlTop)
                        GridProperty.Item(0, 11).Value = "Width (yobi7)"
                        GridProperty.Item(1, 11).Value = CStr(.CtrlWidth)
                        GridProperty.Item(0, 12).Value = "Height (yobi8)"
                        GridProperty.Item(1, 12).Value = CStr(.CtrlHeight)
                        GridProperty.Item(0, 13).Value = "MaxLength (yobi9)"
                        ' MaxLength, FontSize and TabIndex of zero show as an empty cell rather
                        ' than "0"; for a numeric field, comparing with Nothing is the same test
                        ' as comparing with zero.
                        GridProperty.Item(1, 13).Value = If(.MaxLength = Nothing OrElse .MaxLength = 0, "", CStr(.MaxLength))
                        GridProperty.Item(0, 14).Value = "書式 (yobi10)"
                        GridProperty.Item(1, 14).Value = .TextFormat
                        GridProperty.Item(0, 15).Value = "ForeColor (yobi11)"
                        GridProperty.Item(1, 15).Value = .ForeColor
                        GridProperty.Item(0, 16).Value = "BackColor (yobi12)"
                        GridProperty.Item(1, 16).Value = .BackColor
                        GridProperty.Item(0, 17).Value = "FontName (yobi13)"
                        GridProperty.Item(1, 17).Value = .FontName
                        GridProperty.Item(0, 18).Value = "FontSize (yobi14)"
                        GridProperty.Item(1, 18).Value = If(.FontSize = Nothing OrElse .FontSize = 0, "", CStr(.FontSize))
                        GridProperty.Item(0, 19).Value = "Font詳細 (yobi15)"
                        ' The font-detail row is always shown empty; no stored value feeds it
                        ' here.
                        GridProperty.Item(1, 19).Value = ""
                        GridProperty.Item(0, 20).Value = "Enabled (yobi16)"
                        GridProperty.Item(1, 20).Value = If(.Enabled, "True", "False")
                        GridProperty.Item(0, 21).Value = "個別設定1 (yobi17)"
                        GridProperty.Item(1, 21).Value = .Other1
                        GridProperty.Item(0, 22).Value = "個別設定2 (yobi18)"
                        GridProperty.Item(1, 22).Value = .Other2
                        GridProperty.Item(0, 23).Value = "個別設定3 (yobi19)"
                        GridProperty.Item(1, 23).Value = .Other3
                        GridProperty.Item(0, 24).Value = "属性 (yobi20)"
                        GridProperty.Item(1, 24).Value = .Other4
                        GridProperty.Item(0, 25).Value = "関連設定名 (yobi21)"
                        GridProperty.Item(1, 25).Value = .RelationName
                        GridProperty.Item(0, 26).Value = "関連設定ﾃﾞｰﾀ (yobi22)"
                        GridProperty.Item(1, 26).Value = .RelationData
                        GridProperty.Item(0, 27).Value = "TabIndex (yobi23)"
                        GridProperty.Item(1, 27).Value = If(.TabIndex = Nothing OrElse .TabIndex = 0, "", CStr(.TabIndex))
                        ' The extra settings fill rows from 28 upward, labelled from
                        ' YobiOtherStart on. For i = 0 the label is "yobi24", for i = 2 it is
                        ' "yobi26", because the sum is computed before the concatenation.
                        For i As Integer = 0 To YobiOtherCnt - 1
                            GridProperty.Item(0, 28 + i).Value = "その他 (yobi" & YobiOtherStart + i & ")"
                            GridProperty.Item(1, 28 + i).Value = .YobiOther(i)
                        Next
                        ' Row 55 shows the entry's Status; StatusUpdate writes to the same cell.
                        GridProperty.Item(0, 55).Value = "最終更新項目"
                        GridProperty.Item(1, 55).Value = .Status
                        GridProperty.Item(1, 55).ReadOnly = True
                        GridProperty.Item(1, 55).Style.ForeColor = Color.Gray
                    End With
                End If
        End Select
    End Sub

    '
    '   コントロールの状態を保存
    '
    Private Sub StatusUpdate(Optional newStatus As String = "")
        ' Updates the target's Status only when a non-empty value is given. With no argument it
        ' just rewrites row 55 from the stored status, and an out-of-range target does nothing.
        If CtrlTargetIndex >= 0 And CtrlTargetIndex < CtrlArrangeCnt Then
            With CtrlArrange(CtrlTargetIndex)
                If newStatus <> "" Then .Status = newStatus
                GridProperty.Item(1, 55).Value = .Status
            End With
        End If
    End Sub
#End Region

#Region "Combo Box処理"
    '
    '   Combo Boxの初期化
    '
    Private Sub CmbControls_Init(Optional mode As String = "Init")
        ' Only the "Init" mode rebuilds the list; other modes change nothing.
        Select Case mode
            Case "Init"
                Dim ctrlNames() As String = {""}   'ctrlNames(0) が""だと並び順が最後になってしまう
                Dim cnt As Integer = 0
                ' The array grows by one slot per entry, so item positions follow CtrlArrange
                ' order. Tab headers are listed as "(TabN)", so TabNo 2 gives "(Tab2)", and other
                ' entries by control name. With no entries the array stays a single empty string,
                ' which becomes one blank item.
                For i As Integer = 0 To CtrlArrangeCnt - 1
                    ReDim Preserve ctrlNames(cnt)
                    If CtrlArrange(i).Number = 0 Then
                        ctrlNames(cnt) = "(Tab" & CStr(CtrlArrange(i).TabNo) & ")"
                    Else
                        ctrlNames(cnt) = CtrlArrange(i).CtrlName
                    End If
                    cnt += 1
                Next
                ' Clearing before AddRange replaces the whole list, so calling Init again does not
                ' duplicate names.
                CmbControls.Items.Clear()
                CmbControls.Items.AddRange(ctrlNames)
        End Select
    End Sub

    '
    '   コントロール選択
    '
    Private Sub CmbControls_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbControls.SelectedIndexChanged
        ' No selection (the selected name removed by 削除) leaves the target to the caller.
        If CmbControls.SelectedIndex < 0 Then Exit Sub
        ' The combo text is resolved to an array index through GetCtrlIndex, and the name stored
        ' on that entry becomes the target name. Handle placement runs before the grid refresh.
        CtrlTargetIndex = GetCtrlIndex(CmbControls.Text)
        CtrlTargetName = CtrlArrange(CtrlTargetIndex).CtrlName
        Control_Forcus(CmbControls.Text)
        GridProperty_Disp(CtrlTargetIndex)
    End Sub

    '
    '   コンボ一覧の操作
    '       引数：変更前・変更後の文字列と処理（Delete、Rename）
    '
    Private Sub CmbControls_ItemChange(mode As String, ctrlName As String, Optional ctrlName2 As String = "")
        ' Rename replaces only the first item whose text matches, and Delete removes the first
        ' matching item. 復活 appends the name at the end, so a restored item can sit in a different
        ' position from the one CmbControls_Init would give it. Unknown modes do nothing.
        Select Case mode
            Case "Rename"
                For i As Integer = 0 To CmbControls.Items.Count - 1
                    If CmbControls.Items(i).ToString = ctrlName Then
                        CmbControls.Items(i) = ctrlName2
                        Exit For
                    End If
                Next
            Case "Delete"
                CmbControls.Items.Remove(ctrlName)
            Case "復活"
                CmbControls.Items.Add(ctrlName)
        End Select
    End Sub
#End Region

#Region "その他"
    '
    '   コントロールにフォーカスを変更する
    '       ステータスバーにアンカーの位置を表示
    '       グリッドビューにプロパティ表示
    '
    Private Sub Control_Forcus(ctrlName As String)
        ' Tab header names never get shape handles, since no control is outlined for them.
        If ctrlName.StartsWith("(Tab") Then
            ShapeHandle_Init("Clear", -1)    'Shapeの非表示
            Exit Sub
        End If
        ' Handles are shown only when the entry's control sits on BaseTabPage. Otherwise, or if
        ' the lookup or array access throws, they are hidden.
        Try
            Dim index As Integer = GetCtrlIndex(ctrlName)
            If BaseTabPage.Controls.Contains(CtrlArrange(index).Ctrl) Then
                ShapeHandle_Init("Focus", index)
            Else
                ShapeHandle_Init("Clear", -1)    'Shapeの非表示
            End If
        Catch ex As Exception
            ShapeHandle_Init("Clear", -1)    'Shapeの非表示
        End Try
    End Sub

    '
    '   プロパティの変更（Left、Top、Width、Height）2つ以上選択時に全てに適用するか否か選択
    '       引数：propertyName=プロパティの種類、value=設定値、mode=Undoの時特殊処理
    '
    Private Sub Control_SetPropertyMulti(propertyName As String, value As String, Optional mode As String = "")
        ' With two or more selected controls, outside an undo replay, the user chooses between
        ' applying the value to every selected control or only to the target. Choosing No keeps
        ' shapeMode as "MultiEdit" but takes the single-control path.
        Dim multiSetFlg As Boolean = False
        Dim shapeMode As String = "Edit"
        ' targetName is the live control of the current target, captured before any branch runs.
        Dim targetName As Control = CtrlArrange(CtrlTargetIndex).Ctrl   'ctrlの命名規則は"(tab", ...)
        If SelectedCtrlCnt >= 2 And mode <> "Undo" Then
            shapeMode = "MultiEdit"
            If MessageBox.Show("「" & propertyName & "=" & value & "」は選択コントロール全てに適用されます。よろしければ「はい」を、" _
                               & targetName.Name & " のみに適用する場合は「いいえ」を選択してください。",
                               "プロパティ変更", MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                multiSetFlg = True
            End If
        End If
        Dim setFlg As Boolean = False
        ' In the single path setFlg decides whether the handles are redrawn: it is true only when
        ' the target's control is on BaseTabPage.
        If multiSetFlg Then setFlg = True Else setFlg = BaseTabPage.Controls.Contains(CtrlArrange(CtrlTargetIndex).Ctrl)
        Select Case propertyName
            Case "Left"
                ' The multi path sets the value on every selected entry and its control and marks
                ' each as "Edit". It redraws handles only for the target and records no undo
                ' entry.
                If multiSetFlg Then
                    For i As Integer = 0 To SelectedCtrlCnt - 1
                        With CtrlArrange(SelectedCtrl(i))
                            ' Val reads the leading number of the text, so "120px" gives 120 and
                            ' text with no leading digits gives 0.
                            .CtrlLeft = Val(value)
                            .Ctrl.Left = .CtrlLeft
                            .Status = "Edit"
                            If SelectedCtrl(i) = CtrlTargetIndex Then ShapeHandle_Init(shapeMode, CtrlTargetIndex)
                        End With
                    Next
                Else
                    ' An undo entry is recorded only when the call comes from the property grid
                    ' (mode "Property").
                    If mode = "Property" Then Undo_Add("Left変更", CtrlTargetIndex)
                    With CtrlArrange(CtrlTargetIndex)
                        .CtrlLeft = Val(value)
                        ' Tab headers keep the new value in the array only; no control is moved
                        ' and no handles are redrawn.
                        If .Number = 0 Then   'Tabの座標制御はコード外としてページ生成時に設定する。マイナス座標を入れておくために
                            'Nothing
                        Else
                            targetName.Left = .CtrlLeft
                            If setFlg Then ShapeHandle_Init(shapeMode, CtrlTargetIndex)
                        End If
                    End With
                End If
            ' Top, Width and Height repeat the Left logic, each with its own undo label and field.
            Case "Top"
                If multiSetFlg Then
                    For i As Integer = 0 To SelectedCtrlCnt - 1
                        With CtrlArrange(SelectedCtrl(i))
                            .CtrlTop = Val(value)
                            .Ctrl.Top = .CtrlTop
                            .Status = "Edit"
                            If SelectedCtrl(i) = CtrlTargetIndex Then ShapeHandle_Init(shapeMode, CtrlTargetIndex)
                        End With
                    Next
                Else
                    If mode = "Property" Then Undo_Add("Top変更", CtrlTargetIndex)
                    With CtrlArrange(CtrlTargetIndex)
                        .CtrlTop = Val(value)
                        If .Number = 0 Then   'Tabの座標制御はコード外としてページ生成時に設定する。マイナス座標を入れておくために
                            'Nothing
                        Else
                            targetName.Top = .CtrlTop
                            If setFlg Then ShapeHandle_Init(shapeMode, CtrlTargetIndex)
                        End If
                    End With
                End If
            Case "Width"
                If multiSetFlg Then
                    For i As Integer = 0 To SelectedCtrlCnt - 1
                        With CtrlArrange(SelectedCtrl(i))
                            .CtrlWidth = Val(value)
                            .Ctrl.Width = .CtrlWidth
                            .Status = "Edit"
                            If SelectedCtrl(i) = CtrlTargetIndex Then ShapeHandle_Init(shapeMode, CtrlTargetIndex)
                        End With
                    Next
                Else
                    If mode = "Property" Then Undo_Add("Width変更", CtrlTargetIndex)
                    With CtrlArrange(CtrlTargetIndex)
                        .CtrlWidth = Val(value)
                        If .Number = 0 Then   'Tabの座標制御はコード外としてページ生成時に設定する。マイナス座標を入れておくために
                            'Nothing
                        Else
                            targetName.Width = .CtrlWidth
                            If setFlg Then ShapeHandle_Init(shapeMode, CtrlTargetIndex)
                        End If
                    End With
                End If
            Case "Height"
                If multiSetFlg Then
                    For i As Integer = 0 To SelectedCtrlCnt - 1
                        With CtrlArrange(SelectedCtrl(i))
                            .CtrlHeight = Val(value)
                            .Ctrl.Height = .CtrlHeight
                            .Status = "Edit"
                            If SelectedCtrl(i) = CtrlTargetIndex Then ShapeHandle_Init(shapeMode, CtrlTargetIndex)
                        End With
                    Next
                Else
                    If mode = "Property" Then Undo_Add("Height変更", CtrlTargetIndex)
                    With CtrlArrange(CtrlTargetIndex)
                        .CtrlHeight = Val(value)
                        If .Number = 0 Then   'Tabの座標制御はコード外としてページ生成時に設定する。マイナス座標を入れておくために
                            'Nothing
                        Else
                            targetName.Height = .CtrlHeight
                            If setFlg Then ShapeHandle_Init(shapeMode, CtrlTargetIndex)
                        End If
                    End With
                End If
        End Select
    End Sub

    '
    '       プロパティの変更（BackColor：newColorName=カラー名）
    '
    Private Sub Control_SetBackColor(newColorName As String)
        ' An empty color name restores a default chosen by type: white for text, combo and picture
        ' boxes, and the system control color for labels, buttons, check boxes and web browsers.
        ' Other types keep their current color.
        If CtrlTargetIndex >= 0 And CtrlTargetIndex < CtrlArrangeCnt Then
            With CtrlArrange(CtrlTargetIndex)
                Dim targetName As Control = .Ctrl   'ctrlの命名規則は"(tab", ...)
                If newColorName = "" Then   'プロパティの登録クリア時
                    '
                    '   種別毎の既定色を設定する
                    '
                    Select Case .CtrlType.ToUpper
                        Case "TEXTBOX", "COMBOBOX", "PICTUREBOX"
                            targetName.BackColor = Color.White
                        Case "LABEL", "BUTTON", "CHECKBOX", "WEBBROWSER"
                            targetName.BackColor = SystemColors.Control     'Control または ButtonFace
                    End Select
                Else
                    ' Any non-empty value is parsed with ColorTranslator.FromHtml for every type,
                    ' so both "#RRGGBB" strings and named colors such as "Red" are accepted.
                    Select Case .CtrlType.ToUpper
                        Case Else
                            targetName.BackColor = ColorTranslator.FromHtml(newColorName)
                    End Select
                End If
            End With
        End If
    End Sub

    '
    '       プロパティの変更（ForeColor：newColorName=カラー名）
    '
    Private Sub Control_SetForeColor(newColorName As String)
        ' Picture boxes and web browsers never get their fore color changed, whether the value is
        ' cleared or set. A cleared value on the other listed types returns to the system window
        ' text color.
        If CtrlTargetIndex >= 0 And CtrlTargetIndex < CtrlArrangeCnt Then
            With CtrlArrange(CtrlTargetIndex)
                Dim targetName As Control = .Ctrl   'ctrlの命名規則は"(tab", ...)
                If newColorName = "" Then   'プロパティの登録クリア時
                    '
                    '   種別毎の既定色を設定する
                    '
                    Select Case .CtrlType.ToUpper
                        Case "TEXTBOX", "COMBOBOX", "LABEL", "BUTTON", "CHECKBOX"
                            targetName.ForeColor = SystemColors.WindowText
                        Case "PICTUREBOX", "WEBBROWSER"
                            'Nothing
                    End Select
                Else
                    Select Case .CtrlType.ToUpper
                        Case "WEBBROWSER", "PICTUREBOX"
                            'Nothing
                        Case Else
                            ' Other types parse the value with ColorTranslator.FromHtml, the same
                            ' rule as the back color.
                            targetName.ForeColor = ColorTranslator.FromHtml(newColorName)
                    End Select
                End If
            End With
        End If
    End Sub

    '
    '       プロパティの変更（Font：value=フォント名、フォントサイズ　newFontSize<=0は、クリア）
    '
    Private Sub Control_SetFont(newFontName As String, newFontSize As Single)
        ' An empty name or a size of zero or less falls back to DEFAULT_FONT_NAME and
        ' DEFAULT_FONT_SIZE, so passing ("", 0) restores the default font.
        If CtrlTargetIndex >= 0 And CtrlTargetIndex < CtrlArrangeCnt Then
            With CtrlArrange(CtrlTargetIndex)
                Dim targetName As Control = .Ctrl   'ctrlの命名規則は"(tab", ...)
                If newFontName = "" Then newFontName = DEFAULT_FONT_NAME   'プロパティの登録クリア時
                If newFontSize <= 0 Then newFontSize = DEFAULT_FONT_SIZE               'プロパティの登録クリア時上に同じ
                ' The style is always Regular, so any bold or italic on the control is dropped.
                ' Only the live control gets the new font; the entry's FontName and FontSize
                ' fields are not written here.
                targetName.Font = New Font(newFontName, newFontSize, FontStyle.Regular)

            End With
        End If
    End Sub

#End Region
End Class
