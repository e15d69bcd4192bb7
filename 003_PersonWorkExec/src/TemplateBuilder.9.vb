' Implements the editing side of a form-layout designer: it sets text on the control targeted by
' CtrlTargetIndex, fills combo boxes from the property grid, keeps a multi-selection of designed
' controls, draws a drag rectangle on the current tab page to select controls by area, and lets
' four handles resize the frame around the target. The handlers share the CtrlArrange table
' (CtrlArrangeCnt entries), the selection arrays SelectedCtrl/SelectedCtrlCnt, and the drag state
' bDrag/ptDragStart. Every drag follows the same order: MouseDown sets bDrag and the start point,
' MouseMove redraws while bDrag is set, and MouseUp clears bDrag and commits. TabControl1_Change
' must set BaseTabPage before Draw_Rectangle("Init") can put the rectangle labels onto the visible
' page.
Option Explicit On
Option Strict On

Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes newText into the target control according to its CtrlType, compared in upper case.
    ''' For COMBOBOX the text is ignored and the list is rebuilt from the property grid. optData is
    ''' only read for labels.
    ''' </summary>
    Private Sub Control_SetText(newText As String, Optional optData As String = "")
        ' An index outside 0 to CtrlArrangeCnt-1 returns at once, for example -1 when no target is
        ' set, so CtrlArrange is never indexed out of range.
        If CtrlTargetIndex < 0 Or CtrlTargetIndex >= CtrlArrangeCnt Then Exit Sub

        With CtrlArrange(CtrlTargetIndex)
            Select Case .CtrlType.ToUpper

                Case "LABEL", "TEXTBOX", "CHECKBOX", "BUTTON"
                    ' These four types all take their caption from Control.Text, so one cast
                    ' covers them.
                    CType(.Ctrl, Control).Text = newText

                Case "COMBOBOX"
                    Dim cmb As ComboBox = CType(.Ctrl, ComboBox)
                    ' The list is cleared first so repeated calls don't pile up items; when
                    ' GetCmbItemsFromProperty returns Nothing the combo stays empty.
                    cmb.Items.Clear()
                    Dim cmbItems() As String = GetCmbItemsFromProperty()
                    If cmbItems IsNot Nothing Then cmb.Items.AddRange(cmbItems)

                Case "PICTUREBOX"
                    Dim picBox As PictureBox = CType(.Ctrl, PictureBox)
                    Try
                        ' Blank or whitespace-only text removes the picture; otherwise CreateImage
                        ' builds it and Zoom scales it to fit with its aspect ratio kept. If
                        ' CreateImage throws, the exception is swallowed and the previous image
                        ' stays.
                        If newText.Trim = "" Then
                            picBox.BackgroundImage = Nothing
                        Else
                            picBox.BackgroundImage = CreateImage(newText)
                            picBox.BackgroundImageLayout = ImageLayout.Zoom
                        End If
                    Catch ex As Exception
                    End Try

                Case "WEBBROWSER"
                    '  Do Nothing (WEBBROWSERはプロパティのみのため)
            End Select

            ' Alignment is set again on every call: optData containing "右寄せ" anywhere gives
            ' TopRight, and any other value, including the default empty string, resets to
            ' TopLeft.
            If .CtrlType.ToUpper = "LABEL" Then
                Dim lbl As Label = CType(.Ctrl, Label)
                If optData.Contains("右寄せ") Then
                    lbl.TextAlign = ContentAlignment.TopRight
                Else
                    lbl.TextAlign = ContentAlignment.TopLeft
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reads the combo item spec from property grid cell (1, 8). A value starting with "#YOBI" (any
    ''' case) means "start,count" and copies that many consecutive grid cells; any other value is
    ''' split on commas. An invalid #YOBI spec returns Nothing.
    ''' </summary>
    Private Function GetCmbItemsFromProperty() As String()
        Dim propStr As String = StrNVL(GridProperty(1, 8).Value)
        Dim items() As String = Nothing
        If propStr.ToUpper.StartsWith("#YOBI") Then
            Dim startSeq As Integer = 0
            Dim itemsCnt As Integer = 0
            Dim start As Integer
            Dim ok As Boolean = True

            '  #YOBI1,5 → #YOBIを除去し、カンマで分割 → {"1","5"}
            Dim buf() As String = propStr.Trim.Substring(5).Split(CChar(","))
            ' Fewer than two parts, for example "#YOBI3", rejects the spec.
            If buf.Length < 2 Then ok = False
            If ok Then
                If IsNumeric(buf(0)) Then
                    startSeq = CInt(buf(0))  '  指定値を取得
                Else
                    ok = False
                End If
            End If
            If ok Then
                If IsNumeric(buf(1)) Then
                    itemsCnt = CInt(buf(1))  '  指定値を取得
                Else
                    ok = False
                End If
            End If
            If ok Then
                ' The first sequence must be at least YobiOtherStart, the count at least 1, and
                ' the last sequence start+count-1 no higher than 50; any failure leaves items as
                ' Nothing.
                If startSeq < YobiOtherStart Or itemsCnt < 1 Or (startSeq + itemsCnt - 1) > 50 Then ok = False
            End If
            If ok Then
                ' items is sized to the count before the loop, so an early exit leaves the
                ' remaining slots Nothing.
                ReDim items(itemsCnt - 1)
                For i As Integer = 0 To itemsCnt - 1
                    ' Sequence YobiOtherStart maps to grid row 28, and each later sequence to the
                    ' next row. For example, start = YobiOtherStart+2 with count 3 reads rows 30,
                    ' 31 and 32.
                    start = 28 + startSeq - YobiOtherStart + i  '  Gridの他業務開始、指定開始分を取得
                    ' Row 55 and beyond are outside the reserved rows, so the copy stops there.
                    If start >= 55 Then Exit For  '  Gridの予備範囲外になったら終了
                    items(i) = StrNVL(GridProperty(1, start).Value)  '  プロパティGridから項目値を取得し設定
                Next
            End If

        Else
            '  プロパティ値をカンマ分割して、itemsへセット
            items = propStr.Split(CChar(","))
        End If
        ' For the comma form, "A,B,C" gives {"A","B","C"}, and an empty value gives a single empty
        ' item.
        Return items
    End Function

    ''' <summary>
    ''' Acts according to the mode string. It returns SelectedCtrlCnt for "Cnt", -1 when a select
    ''' mode rejects ctrlIdx, and 0 otherwise. Selection is held both as the Selected flag on each
    ''' CtrlArrange entry and as SelectedCtrl, the indices in the order they were picked, with
    ''' SelectedCtrlCnt as its real length. When empty, SelectedCtrl is still a one-slot array.
    ''' </summary>
    Private Function Control_MultiSelect(mode As String, Optional ctrlIdx As Integer = -1) As Integer
        Dim ret As Integer = 0
        Dim i, idx As Integer
        Dim ctrl As System.Windows.Forms.Control
        Dim buf() As String = Nothing
        Select Case mode
            Case "Add"
            Case "Remove"
            Case "MultiSelect_Remove"
            Case "AreaSelectFirst"
            Case "MultiEdit"
            Case "Cnt"
                ret = SelectedCtrlCnt  '  結果=選択件数
            ' Unlike the clear modes, Init only resets the counters and labels; it does not
            ' restore colors or reset Selected flags on the entries.
            Case "Init"
                '  TontrolArrange, SelectedCtrl, LblMultiSelectの初期化
                SelectedCtrlCnt = 0
                ReDim SelectedCtrl(0)
                LblMultiSelect.Text = ""
                LblPropertyHeader.Text = ""
            ' All of these modes end with an empty selection.
            Case "Clear", "Single", "Start", "Focus", "Edit", "MouseUp", "Click"
                '  選択をクリアする
                '  TontrolArrange, SelectedCtrl, LblMultiSelectのクリア
                If SelectedCtrlCnt > 0 Then
                    For i = 0 To CtrlArrangeCnt - 1
                        With CtrlArrange(i)
                            If .Selected Then
                                CType(.Ctrl, Control).BackColor = .SavedColor
                                .Selected = False
                            End If
                        End With
                    Next
                    SelectedCtrlCnt = 0
                    ReDim SelectedCtrl(0)
                    LblMultiSelect.Text = ""
                    LblPropertyHeader.Text = ""
                End If
            Case "Multi", "MultiSelect", "AreaSelect"
                '  コントロールを複数選択可能な状態にする
                If ctrlIdx >= 0 And ctrlIdx < CtrlArrangeCnt Then
                    With CtrlArrange(ctrlIdx)
                        If .CtrlName.StartsWith("(Tab") Then
                            Return -1
                        Else
                            ctrl = CType(.Ctrl, Control)
                            If ctrl Is Nothing Then
                                Return -1
                            Else
                                ' Picking an already selected control toggles it off, but only
                                ' while more than one is selected, so the last selected control
                                ' always stays.
                                If SelectedCtrl.Contains(ctrlIdx) Then
                                    '  選択済みなら、選択解除（背景色を戻し、選択フラグを戻す）
                                    If SelectedCtrlCnt > 1 Then
                                        '  選択コントロール数を1減らす
                                        .Selected = False
                                        ctrl.BackColor = .SavedColor
                                        ' The array is rebuilt without ctrlIdx. For example,
                                        ' {4,7,9} with 7 removed becomes a two-slot array {4,9}
                                        ' and the count goes to 2. ShapeHandle_Init then gets the
                                        ' new first entry.
                                        Dim buf2() As Integer = CType(SelectedCtrl.Clone, Integer())
                                        ReDim SelectedCtrl(SelectedCtrlCnt - 1 - 1)
                                        idx = 0
                                        For i = 0 To SelectedCtrlCnt - 1
                                            If buf2(i) <> ctrlIdx Then
                                                SelectedCtrl(idx) = buf2(i)
                                                idx += 1
                                            End If
                                        Next
                                        SelectedCtrlCnt -= 1
                                        '  選択解除時のトップ項目番号取得
                                        Call ShapeHandle_Init("MultiSelect_Remove", SelectedCtrl(0))
                                    End If
                                Else
                                    '  選択してない場合、選択、背景色
                                    .Selected = True
                                    ' The current color is saved before painting yellow so the
                                    ' clear path can restore it.
                                    .SavedColor = ctrl.BackColor
                                    ctrl.BackColor = Color.Yellow
                                    '  SelectedCtrlへの追加
                                    ReDim Preserve SelectedCtrl(SelectedCtrlCnt + 1 - 1)
                                    SelectedCtrl(SelectedCtrlCnt) = ctrlIdx
                                    SelectedCtrlCnt += 1
                                End If

                                ' The label lists the names in selection order, joined with ", ".
                                If SelectedCtrlCnt > 0 Then
                                    '  選択済みならコントロール名を表示
                                    ReDim buf(SelectedCtrlCnt - 1)
                                    For i = 0 To SelectedCtrlCnt - 1
                                        buf(i) = CtrlArrange(SelectedCtrl(i)).CtrlName
                                    Next
                                    LblMultiSelect.Text = "選択コントロール：" & Join(buf, ", ")

                                    LblPropertyHeader.Text = "複数選択モード"
                                Else
                                    LblMultiSelect.Text = ""
                                    LblPropertyHeader.Text = ""
                                End If
                            End If
                        End If
                    End With
                Else
                    Return -1
                End If

        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Click and SelectedIndexChanged both route to TabControl1_Change, so switching tabs by
    ''' clicking can run it twice.
    ''' </summary>
    Private Sub TabControl1_Click(sender As Object, e As EventArgs) Handles TabControl1.Click
        Call TabControl1_Change()
    End Sub
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Call TabControl1_Change()
    End Sub
    ''' <summary>
    ''' Makes the visible tab page itself the target under the name "(TabN)" with N counted from 1,
    ''' shows its properties, and stores the page as BaseTabPage. Later rectangle drawing and area
    ''' selection work on that page. It also shows the tab's ConfigStartLine in the run-menu title
    ''' and clears the selection.
    ''' </summary>
    Private Sub TabControl1_Change()
        Dim tabNo As String = CStr(1 + TabControl1.SelectedIndex)
        Dim tabName As String = "(Tab" & tabNo & ")"
        '  表示しているタブページをCtrlTargetに設定する
        CtrlTargetIndex = GetCtrlIndex(tabName)
        CtrlTargetName = tabName

        Call ShapeHandle_Init("Clear", -1)
        Call GridProperty_Disp(tabName)

        BaseTabPage = TabControl1.TabPages(TabControl1.SelectedIndex)

        '  実行メニューのタイトル変更
        LblLine.Text = "Tab" & tabNo & " Line : " & CStr(ConfigStartLine(TabControl1.SelectedIndex)) & "～"

        ' Form-level key previewing is turned off whenever the tab changes.
        Me.KeyPreview = False
        Call Control_MultiSelect("Clear")

    End Sub
    ''' <summary>
    ''' A left press on empty page area starts the selection rectangle. ModifierKeys must equal
    ''' exactly Shift or exactly Control to be ignored; both held together fall through and start a
    ''' drag.
    ''' </summary>
    Private Sub TabPage1_MouseDown(sender As Object, e As MouseEventArgs) Handles TabPage1.MouseDown, TabPage2.MouseDown, TabPage3.MouseDown, TabPage4.MouseDown, TabPage5.MouseDown
        Select Case e.Button
            Case MouseButtons.Left
                Select Case Control.ModifierKeys
                    Case Keys.Shift, Keys.Control
                        Exit Sub
                End Select
                If PnlFormSize.Visible Then Exit Sub  '  サイズダイアログなら終了
                ' A press while bDrag is already set does not restart the drag or move its start
                ' point.
                If bDrag Then Exit Sub  '  ドラッグ中なら終了

                bDrag = True
                ptDragStart = e.Location
                Cursor.Current = Cursors.Cross
                Call Draw_Rectangle("Init")
        End Select
    End Sub
    Private Sub TabPage1_MouseMove(sender As Object, e As MouseEventArgs) Handles TabPage1.MouseMove, TabPage2.MouseMove, TabPage3.MouseMove, TabPage4.MouseMove, TabPage5.MouseMove
        Select Case e.Button
            Case MouseButtons.Left
                Select Case Control.ModifierKeys
                    Case Keys.Shift, Keys.Control
                        Exit Sub
                End Select
                If PnlFormSize.Visible Then Exit Sub  '  サイズダイアログなら終了
                If Not bDrag Then Exit Sub  '  ドラッグ中でなければ終了

                ' Both points are in the page's client coordinates, so the rectangle is placed
                ' directly in the page.
                Call Draw_Rectangle("", ptDragStart.X, ptDragStart.Y, e.X, e.Y)
        End Select
    End Sub
    Private Sub TabPage1_MouseUp(sender As Object, e As MouseEventArgs) Handles TabPage1.MouseUp, TabPage2.MouseUp, TabPage3.MouseUp, TabPage4.MouseUp, TabPage5.MouseUp
        Select Case e.Button
            Case MouseButtons.Left
                Select Case Control.ModifierKeys
                    Case Keys.Shift, Keys.Control
                        ' Releasing with Shift or Ctrl cancels a running drag without selecting
                        ' anything.
                        If bDrag Then
                            bDrag = False
                            Call Draw_Rectangle("Clear")
                            Cursor.Current = Cursors.Default
                        End If
                        Exit Sub
                End Select
                If PnlFormSize.Visible Then Exit Sub  '  サイズダイアログなら終了
                ' n stays 0 for a release without a drag, so a plain click on the page also clears
                ' the selection and shows the tab's properties.
                Dim n As Integer = 0
                If bDrag Then
                    bDrag = False
                    Call Draw_Rectangle("Clear")
                    ' The existing selection is not cleared first, so controls already selected
                    ' inside the area go through the toggle in Control_MultiSelect.
                    n = Control_AreaSelection(ptDragStart.X, ptDragStart.Y, e.X, e.Y)
                    Cursor.Current = Cursors.Default
                End If
                If n = 0 Then
                    '  未選択なら、選択をクリアする
                    ShapeHandle_Init("Clear", -1)
                    GridProperty_Disp("(Tab" & (1 + TabControl1.SelectedIndex) & ")")
                    Control_MultiSelect("Clear")
                End If
        End Select

    End Sub
    Private Sub TabPage_Click(sender As Object, e As EventArgs) Handles TabPage1.Click, TabPage2.Click, TabPage3.Click, TabPage4.Click, TabPage5.Click

    End Sub
    ''' <summary>
    ''' Draws the drag rectangle from four thin labels: U for the top edge, D the bottom, L the left
    ''' and R the right. "Init" moves them into BaseTabPage with small starting sizes and brings
    ''' them to the front, "Clear" hides them, "" or "Draw" positions them, and any other mode does
    ''' nothing.
    ''' </summary>
    Private Sub Draw_Rectangle(mode As String, Optional start_x As Integer = 0, Optional start_y As Integer = 0, Optional end_x As Integer = 0, Optional end_y As Integer = 0)
        Select Case mode
            Case "Init"
                BaseTabPage.Controls.Add(LblRectU)
                BaseTabPage.Controls.Add(LblRectD)
                BaseTabPage.Controls.Add(LblRectL)
                BaseTabPage.Controls.Add(LblRectR)

                LblRectU.Width = 10 : LblRectU.Height = 2
                LblRectD.Width = 10 : LblRectD.Height = 2
                LblRectL.Width = 2 : LblRectL.Height = 10
                LblRectR.Width = 2 : LblRectR.Height = 10

                LblRectU.Show()
                LblRectD.Show()
                LblRectL.Show()
                LblRectR.Show()
                LblRectU.BringToFront()
                LblRectD.BringToFront()
                LblRectL.BringToFront()
                LblRectR.BringToFront()
                Exit Sub
            Case "Clear"
                LblRectU.Hide()
                LblRectD.Hide()
                LblRectL.Hide()
                LblRectR.Hide()
                Exit Sub
            Case "", "Draw"
            Case Else
                Exit Sub
        End Select

        Dim buf As Integer
        ' The corners are normalized so dragging in any direction works. For example, a drag from
        ' (100,80) to (40,20) gives U at (40,20) with width 60, D at top 80, L with height 60, and
        ' R at left 100.
        If start_x > end_x Then
            buf = end_x
            end_x = start_x
            start_x = buf
        End If
        If start_y > end_y Then
            buf = end_y
            end_y = start_y
            start_y = buf
        End If

        LblRectU.Left = start_x
        LblRectU.Top = start_y
        LblRectU.Width = end_x - start_x

        LblRectD.Left = LblRectU.Left
        LblRectD.Top = end_y
        LblRectD.Width = LblRectU.Width

        LblRectL.Left = LblRectU.Left
        LblRectL.Top = LblRectU.Top
        LblRectL.Height = end_y - start_y

        ' U.Right equals end_x after the width is set, so the right edge sits at the dragged x.
        LblRectR.Left = LblRectU.Right
        LblRectR.Top = LblRectL.Top
        LblRectR.Height = LblRectL.Height
    End Sub

    ''' <summary>
    ''' Passes each live control on the current tab whose top-left corner (CtrlLeft, CtrlTop) lies
    ''' inside the normalized area, bounds included, to the AreaSelect mode. A control counts even
    ''' when only its corner is inside, and never when the corner is outside. It returns the number
    ''' of controls passed on, which can differ from the selection size because selecting toggles.
    ''' </summary>
    Private Function Control_AreaSelection(start_x As Integer, start_y As Integer, end_x As Integer, end_y As Integer) As Integer
        Dim selCnt As Integer = 0
        '  エリア選択の範囲を正常化
        Dim buf As Integer
        If start_x > end_x Then
            buf = end_x
            end_x = start_x
            start_x = buf
        End If
        If start_y > end_y Then
            buf = end_y
            end_y = start_y
            start_y = buf
        End If

        '  選択実行
        Dim TabNo As Integer = 1 + TabControl1.SelectedIndex
        ' Entries on other tabs, with Number 0, or with Status "Delete" are skipped.
        For i As Integer = 0 To CtrlArrangeCnt - 1
            With CtrlArrange(i)
                '  現在のタブページであり
                '  削除されてないコントロールであり
                '  エリア内にある場合、選択する
                If .TabNo = TabNo AndAlso .Number <> 0 AndAlso .Status <> "Delete" AndAlso
                        .CtrlLeft >= start_x AndAlso .CtrlLeft <= end_x AndAlso
                        .CtrlTop >= start_y AndAlso .CtrlTop <= end_y Then
                    '  選択する
                    Call Control_MultiSelect("AreaSelect", i)
                    selCnt += 1
                End If
            End With
        Next
        If selCnt > 0 Then
            ' SelectedCtrl(0) is the earliest pick and may be a control selected before this drag;
            ' it gets the handles and the property grid.
            Call ShapeHandle_Init("AreaSelectFirst", SelectedCtrl(0))
            Call GridProperty_Disp(CtrlArrange(SelectedCtrl(0)).CtrlName)

        End If
        '  結果返信
        Return selCnt
    End Function

    ''' <summary>
    ''' Clears first, so the toggle in AreaSelect cannot deselect anything, then selects every live
    ''' control on the current tab, using the same filters as area selection but without a position
    ''' test.
    ''' </summary>
    Private Function Control_AllSelection() As Integer
        Dim selCnt As Integer = 0

        Call Control_MultiSelect("Clear")

        Dim TabNo As Integer = 1 + TabControl1.SelectedIndex
        For i As Integer = 0 To CtrlArrangeCnt - 1
            With CtrlArrange(i)
                If .TabNo = TabNo AndAlso .Number <> 0 AndAlso .Status <> "Delete" Then
                    Call Control_MultiSelect("AreaSelect", i)
                    selCnt += 1
                End If
            End With
        Next
        If selCnt > 0 Then
            Call ShapeHandle_Init("AreaSelectFirst", SelectedCtrl(0))
            Call GridProperty_Disp(CtrlArrange(SelectedCtrl(0)).CtrlName)

        End If
        '  結果返信
        Return selCnt

    End Function

    ''' <summary>
    ''' Only the first press of a drag records the start point. It is in the handle's own
    ''' coordinates, so after each move e.Y - ptDragStart.Y is the step since the last move.
    ''' </summary>
    Private Sub ShapeHandleD_MouseDown(sender As Object, e As MouseEventArgs) Handles ShapeHandleD.MouseDown
        Select Case e.Button
            Case MouseButtons.Left
                If Not bDrag Then
                    bDrag = True
                    ptDragStart = e.Location
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Left-button drag of the bottom handle when ChkLock is off. An exception inside the Try
    ''' leaves the handle moved but the frame not updated.
    ''' </summary>
    Private Sub ShapeHandleD_MouseMove(sender As Object, e As MouseEventArgs) Handles ShapeHandleD.MouseMove
        Select Case e.Button
            Case MouseButtons.Left
                If Not ChkLock.Checked Then
                    If Not bDrag Then Exit Sub
                    Dim myCtrl As System.Windows.Forms.Control
                    myCtrl = CType(sender, System.Windows.Forms.Control)
                    ' The bottom handle moves only vertically.
                    myCtrl.Location = New Point(myCtrl.Left, myCtrl.Top + e.Y - ptDragStart.Y)
                    Try
                        With CtrlArrange(CtrlTargetIndex)
                            Dim rate As Single = CSng(.CtrlHeight / .CtrlWidth)

                            '  画面内に収める
                            Call Control_KeepInside(myCtrl, "Detail")
                            '  ハンドル枠が0の時は1にする（幅が0になりハンドルがつかめないため）
                            If ShapeHandleD.Top - ShapeHandleU.Top < 10 Then myCtrl.Top = ShapeHandleU.Top + 10
                            ' The bottom frame line goes to the handle's center, and the handle is
                            ' first kept at least 10 px below the top handle. The side frames span
                            ' from the stored CtrlTop to there. For example, CtrlTop 100 and a 6
                            ' px handle at top 190 give a bottom at 193 and a height of 93.
                            ShapeFrameD.Top = CInt(myCtrl.Top + myCtrl.Height / 2)
                            Dim wVal As Integer = ShapeFrameD.Top - .CtrlTop
                            Dim hVal As Integer = CInt(wVal / rate)
                            ShapeFrameL.Height = wVal
                            ShapeFrameR.Height = ShapeFrameL.Height

                            '  ハンドルの再設定
                            ShapeHandleL.Left = CInt(ShapeFrameL.Left - ShapeHandleL.Width / 2)
                            ' The side handles are re-centered on the new frame height.
                            ShapeHandleL.Top = CInt(ShapeFrameL.Top + ShapeFrameL.Height / 2 - ShapeHandleL.Height / 2)
                            ShapeHandleR.Left = CInt(ShapeFrameR.Left - ShapeHandleR.Width / 2)
                            ShapeHandleR.Top = ShapeHandleL.Top
                        End With
                    Catch ex As Exception
                    End Try
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Release ends the drag and commits the bottom-edge size through ShapeHandle_Fix, unless
    ''' ChkLock is checked.
    ''' </summary>
    Private Sub ShapeHandleD_MouseUp(sender As Object, e As MouseEventArgs) Handles ShapeHandleD.MouseUp
        Select Case e.Button
            Case MouseButtons.Left
                bDrag = False
                If Not ChkLock.Checked Then
                    Call ShapeHandle_Fix("D")
                End If
        End Select
    End Sub

    Private Sub ShapeHandleL_MouseDown(sender As Object, e As MouseEventArgs) Handles ShapeHandleL.MouseDown
        Select Case e.Button
            Case MouseButtons.Left
                If Not bDrag Then
                    bDrag = True
                    ptDragStart = e.Location
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Same pattern as the bottom handle, but horizontal, moving the left edge.
    ''' </summary>
    Private Sub ShapeHandleL_MouseMove(sender As Object, e As MouseEventArgs) Handles ShapeHandleL.MouseMove
        Select Case e.Button
            Case MouseButtons.Left
                If Not ChkLock.Checked Then
                    If Not bDrag Then Exit Sub
                    Dim myCtrl As System.Windows.Forms.Control
                    myCtrl = CType(sender, System.Windows.Forms.Control)
                    myCtrl.Location = New Point(myCtrl.Left + e.X - ptDragStart.X, myCtrl.Top)
                    Try
                        With CtrlArrange(CtrlTargetIndex)
                            Dim rate As Single = CSng(.CtrlHeight / .CtrlWidth)
                            '  画面内に収める
                            Call Control_KeepInside(myCtrl, "Detail")
                            '  ハンドル枠が0の時は1にする（幅が0になりハンドルがつかめないため）
                            If ShapeHandleR.Left - ShapeHandleL.Left < 10 Then myCtrl.Left = ShapeHandleR.Left - 10
                            ' The handle is kept at least 10 px left of the right handle, and the
                            ' left frame line goes to its center.
                            ShapeFrameL.Left = CInt(myCtrl.Left + myCtrl.Width / 2)
                            ' The width keeps the stored right edge fixed. For example, CtrlLeft
                            ' 50 and CtrlWidth 200 with a new left of 80 give a width of 170.
                            Dim wVal As Integer = .CtrlLeft + .CtrlWidth - ShapeFrameL.Left
                            Dim hVal As Integer = CInt(wVal * rate)
                            ShapeFrameU.Left = ShapeFrameL.Left
                            ShapeFrameU.Width = wVal

                            ShapeFrameD.Left = ShapeFrameU.Left
                            ShapeFrameD.Width = ShapeFrameU.Width

                            '  ハンドルの再設定
                            ShapeHandleU.Left = CInt(ShapeFrameU.Left + ShapeFrameU.Width / 2 - ShapeHandleU.Width / 2)
                            ShapeHandleD.Left = ShapeHandleU.Left
                        End With
                    Catch ex As Exception
                    End Try
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Release commits the left-edge change through ShapeHandle_Fix("L"), unless ChkLock is
    ''' checked.
    ''' </summary>
    Private Sub ShapeHandleL_MouseUp(sender As Object, e As MouseEventArgs) Handles ShapeHandleL.MouseUp
        Select Case e.Button
            Case MouseButtons.Left
                bDrag = False
                If Not ChkLock.Checked Then
                    Call ShapeHandle_Fix("L")
                End If
        End Select

    End Sub

    Private Sub ShapeHandleR_MouseDown(sender As Object, e As MouseEventArgs) Handles ShapeHandleR.MouseDown
        Select Case e.Button
            Case MouseButtons.Left
                If Not bDrag Then
                    bDrag = True
                    ptDragStart = e.Location
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Moves the right edge. The left frame and the top/bottom lefts stay, and the handle is kept
    ''' at least 10 px right of the left handle.
    ''' </summary>
    Private Sub ShapeHandleR_MouseMove(sender As Object, e As MouseEventArgs) Handles ShapeHandleR.MouseMove
        Select Case e.Button
            Case MouseButtons.Left
                If Not ChkLock.Checked Then
                    If Not bDrag Then Exit Sub
                    Dim myCtrl As System.Windows.Forms.Control
                    myCtrl = CType(sender, System.Windows.Forms.Control)
                    myCtrl.Location = New Point(myCtrl.Left + e.X - ptDragStart.X, myCtrl.Top)
                    Try
                        With CtrlArrange(CtrlTargetIndex)
                            Dim rate As Single = CSng(.CtrlHeight / .CtrlWidth)

                            '  画面内に収める
                            Call Control_KeepInside(myCtrl, "Detail")
                            '  ハンドル枠が0の時は1にする（幅が0になりハンドルがつかめないため）
                            If ShapeHandleR.Left - ShapeHandleL.Left < 10 Then myCtrl.Left = ShapeHandleL.Left + 10
                            ShapeFrameR.Left = CInt(myCtrl.Left + myCtrl.Width / 2)
                            ' The width runs from the stored CtrlLeft to the handle's center.
                            Dim wVal As Integer = ShapeFrameR.Left - .CtrlLeft
                            Dim hVal As Integer = CInt(wVal * rate)
                            ShapeFrameU.Width = wVal
                            ShapeFrameD.Width = ShapeFrameU.Width

                            '  ハンドルの再設定
                            ShapeHandleU.Left = CInt(ShapeFrameU.Left + ShapeFrameU.Width / 2 - ShapeHandleU.Width / 2)
                            ShapeHandleD.Left = ShapeHandleU.Left
                        End With
                    Catch ex As Exception
                    End Try
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Release commits the right-edge change through ShapeHandle_Fix("R"), unless ChkLock is
    ''' checked.
    ''' </summary>
    Private Sub ShapeHandleR_MouseUp(sender As Object, e As MouseEventArgs) Handles ShapeHandleR.MouseUp
        Select Case e.Button
            Case MouseButtons.Left
                bDrag = False
                If Not ChkLock.Checked Then
                    Call ShapeHandle_Fix("R")
                End If
        End Select

    End Sub
    Private Sub ShapeHandleU_MouseDown(sender As Object, e As MouseEventArgs) Handles ShapeHandleU.MouseDown
        Select Case e.Button
            Case MouseButtons.Left
                If Not bDrag Then
                    bDrag = True
                    ptDragStart = e.Location
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Moves the top edge vertically, keeping the handle at least 10 px above the bottom handle.
    ''' </summary>
    Private Sub ShapeHandleU_MouseMove(sender As Object, e As MouseEventArgs) Handles ShapeHandleU.MouseMove
        Select Case e.Button
            Case MouseButtons.Left
                If Not ChkLock.Checked Then
                    If Not bDrag Then Exit Sub
                    Dim myCtrl As System.Windows.Forms.Control
                    myCtrl = CType(sender, System.Windows.Forms.Control)
                    myCtrl.Location = New Point(myCtrl.Left, myCtrl.Top + e.Y - ptDragStart.Y)
                    Try
                        With CtrlArrange(CtrlTargetIndex)
                            Dim rate As Single = CSng(.CtrlHeight / .CtrlWidth)

                            '  画面内に収める
                            Call Control_KeepInside(myCtrl, "Detail")
                            '  ハンドル枠が0の時は1にする（幅が0になりハンドルがつかめないため）
                            If ShapeHandleD.Top - ShapeHandleU.Top < 10 Then myCtrl.Top = ShapeHandleD.Top - 10
                            ShapeFrameU.Top = CInt(myCtrl.Top + myCtrl.Height / 2)
                            ' The height keeps the stored bottom edge (CtrlTop + CtrlHeight)
                            ' fixed, so both side frames move their top to the new line and shrink
                            ' or grow by the same amount.
                            Dim wVal As Integer = .CtrlTop + .CtrlHeight - ShapeFrameU.Top
                            Dim hVal As Integer = CInt(wVal / rate)
                            ShapeFrameL.Height = wVal
                            ShapeFrameL.Top = ShapeFrameU.Top
                            ShapeFrameR.Height = ShapeFrameL.Height
                            ShapeFrameR.Top = ShapeFrameL.Top

                            '  ハンドルの再設定
                            ShapeHandleL.Left = CInt(ShapeFrameL.Left - ShapeHandleL.Width / 2)
                            ' The side handles are re-centered vertically on the moved frame.
                            ShapeHandleL.Top = CInt(ShapeFrameL.Top + ShapeFrameL.Height / 2 - ShapeHandleL.Height / 2)
                            ShapeHandleR.Left = CInt(ShapeFrameR.Left - ShapeHandleR.Width / 2)
                            ShapeHandleR.Top = ShapeHandleL.Top

                        End With
                    Catch ex As Exception
                    End Try
                End If
        End Select
    End Sub

End Class
