' Provides the undo step, the property-grid context menus with their color and font dialogs,
' per-row hints for the grid, the tab-page context menu and the close prompt for the template
' builder form. Each edit path calls Undo_Add before it overwrites a property. Undo_Exec then
' takes the newest UndoInfo entry and writes its saved before-values back into CtrlArrange, into
' the live control and, when that control is the one selected in CmbControls, into column 1 of
' GridProperty. A right-click on GridProperty stores the clicked cell in MenuProperty.Tag, which
' Control_ColorSelect parses later. The color and font paths both edit the control at
' CtrlTargetIndex, and the font dialog adds to FontHistory, which fills the recent-fonts submenu.
Imports DevClassLib.ClassCommon

Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reverts the most recent recorded edit. UndoInfo works as a stack: the newest entry sits at
    ''' UndoInfo_Cnt - 1 and is removed only after its before-values have been written back.
    ''' </summary>
    Private Sub Undo_Exec()
        ' With an empty stack there is nothing to revert, so the method returns before indexing
        ' UndoInfo.
        If UndoInfo_Cnt <= 0 Then Exit Sub

        ' CtrlTargetIndex is reassigned here, so later grid and control helpers act on the undone
        ' control and not on the one selected before.
        With UndoInfo(UndoInfo_Cnt - 1)
            CtrlTargetIndex = .CtrlIndex
            ' A delete is undone by showing the hidden control again and marking its Status. Every
            ' other action restores a stored value.
            If .ChangeAction = "削除" Then
                With CtrlArrange(CtrlTargetIndex)
                    CType(.Ctrl, Control).Show()
                    .Status = "復活"
                    ' Keeps the control-selection combo in step with the revived control before
                    ' the grid and focus are moved to it.
                    CmbControls_ItemChange("復活", .CtrlName, "")
                    GridProperty_Disp(.CtrlName)
                    Control_Forcus(.CtrlName)
                End With
            Else
                Dim NewCtrl As Control
                ' Fills the grid with the target control's properties and focuses that control
                ' before values are restored. The helpers called below act on the focused control.
                GridProperty_Disp(CtrlArrange(CtrlTargetIndex).CtrlName)
                Control_Forcus(CtrlArrange(CtrlTargetIndex).CtrlName)
                NewCtrl = CtrlArrange(CtrlTargetIndex).Ctrl
                Select Case .ChangeAction
                    Case "移動"
                        ' The grid row is written only when the combo shows this control.
                        ' Otherwise the grid belongs to another control and must stay unchanged.
                        ' Rows 9 to 12 hold X, Y, width and height, as the hints in
                        ' GridProperty_CellEnter show.
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 9).Value = .BeforeText    'X位置変更
                            GridProperty.Item(1, 10).Value = .BeforeText2  'Y位置変更
                        End If
                        Control_SetPropertyMulti("Left", .BeforeText, "")    'X位置変更
                        Control_SetPropertyMulti("Top", .BeforeText2, "")    'Y位置変更
                    ' A left-edge resize changed both Left and Width, so BeforeText holds the old
                    ' X and BeforeText2 holds the old width.
                    Case "サイズ左"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 9).Value = .BeforeText     'X位置変更
                            GridProperty.Item(1, 11).Value = .BeforeText2   '幅変更
                        End If
                        Control_SetPropertyMulti("Left", .BeforeText, "")    'X位置変更
                        Control_SetPropertyMulti("Width", .BeforeText2, "")  '幅変更
                    ' Right-edge and plain width changes only moved Width, so one saved value is
                    ' enough.
                    Case "サイズ右", "サイズ幅"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 11).Value = .BeforeText   '幅変更
                        End If
                        Control_SetPropertyMulti("Width", .BeforeText, "")   '幅変更
                    ' A top-edge resize mirrors the left-edge case: old Y in BeforeText, old
                    ' height in BeforeText2.
                    Case "サイズ上"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 10).Value = .BeforeText   'Y位置変更
                            GridProperty.Item(1, 12).Value = .BeforeText2  '高さ変更
                        End If
                        Control_SetPropertyMulti("Top", .BeforeText, "")     'Y位置変更    
                        Control_SetPropertyMulti("Height", .BeforeText2, "") '高さ変更
                    Case "サイズ下", "サイズ高さ"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 12).Value = .BeforeText   '高さ変更
                        End If
                        Control_SetPropertyMulti("Height", .BeforeText, "")  '高さ変更
                    Case "連番変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 1).Value = .BeforeText
                        End If
                        ' Val turns the saved text into a number. Text that does not parse gives
                        ' 0.
                        CtrlArrange(CtrlTargetIndex).Number = Val(.BeforeText)
                    Case "フィールド変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 2).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).FieldName = .BeforeText
                        ' A control whose Number is 0 also takes its field name as a tab title.
                        ' The tab page index is TabNo - 1, so TabNo 1 maps to TabPages(0).
                        If CtrlArrange(CtrlTargetIndex).Number = 0 Then
                            Try
                                Dim Pos As Integer
                                Pos = CtrlArrange(CtrlTargetIndex).TabNo - 1
                                ' A TabNo that has no matching page raises an exception. The catch
                                ' ignores it, so the field name is restored without a title
                                ' change.
                                TabControl1.TabPages(Pos).Text = .BeforeText
                            Catch ex As Exception
                            End Try
                        End If
                    Case "説明変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 3).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).Remarks = .BeforeText
                    Case "行番号変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 4).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).Line = Val(.BeforeText)
                    Case "Text変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 8).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).CtrlText = .BeforeText
                        ' Text is rendered together with the control's current format. The format
                        ' case below does the reverse and pairs the old format with the current
                        ' text.
                        Control_SetText(.BeforeText, CtrlArrange(CtrlTargetIndex).TextFormat)           '表示文字列
                    Case "Left変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 9).Value = .BeforeText
                        End If
                        ' These four cases pass "Undo" to Control_SetPropertyMulti, while the move
                        ' and resize cases above pass an empty string.
                        CtrlArrange(CtrlTargetIndex).CtrlLeft = .BeforeText : Control_SetPropertyMulti("Left", .BeforeText, "Undo")       'X位置変更
                    Case "Top変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 10).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).CtrlTop = .BeforeText : Control_SetPropertyMulti("Top", .BeforeText, "Undo")          'Y位置変更
                    Case "Width変更" '（幅を変更しても描画されないので直接設定した値をプロパティに設定する必要あり ※姓名表示の幅）
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 11).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).CtrlWidth = .BeforeText : Control_SetPropertyMulti("Width", .BeforeText, "Undo")      '幅変更
                    Case "Height変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 12).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).CtrlHeight = .BeforeText : Control_SetPropertyMulti("Height", .BeforeText, "Undo")    '高さ変更
                    Case "書式変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 14).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).TextFormat = .BeforeText
                        Control_SetText(CtrlArrange(CtrlTargetIndex).CtrlText, .BeforeText)             '表示文字列
                    Case "ForeColor変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 15).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).ForeColor = .BeforeText : Control_SetForeColor(.BeforeText)    '文字色変更
                    Case "BackColor変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 16).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).BackColor = .BeforeText : Control_SetBackColor(.BeforeText)    '背景色変更
                    Case "FontName変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 17).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).FontName = .BeforeText : Control_SetFont(.BeforeText, CtrlArrange(CtrlTargetIndex).FontSize)    'フォント変更
                    Case "FontSize変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            ' A saved font size of "0" appears as a blank cell, but CtrlArrange
                            ' still gets 0 through Val.
                            GridProperty.Item(1, 18).Value = If(.BeforeText = "0", "", .BeforeText)
                        End If
                        ' The font is rebuilt from the stored name and size, so a size undo keeps
                        ' the current font name.
                        CtrlArrange(CtrlTargetIndex).FontSize = Val(.BeforeText) : Control_SetFont(CtrlArrange(CtrlTargetIndex).FontName, CtrlArrange(CtrlTargetIndex).FontSize)
                    Case "関連設定名変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 25).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).RelationName = .BeforeText
                    Case "関連設定ﾃﾞｰﾀ変更"
                        If CmbControls.Text = CtrlArrange(CtrlTargetIndex).CtrlName Then
                            GridProperty.Item(1, 26).Value = .BeforeText
                        End If
                        CtrlArrange(CtrlTargetIndex).RelationData = .BeforeText
                    Case Else
                        ' An action name with no case here shows a warning and returns before the
                        ' stack is popped, so the entry stays in UndoInfo.
                        MessageBox.Show("未対応の操作：" & .ChangeAction, "Undo_Exec", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                End Select
            End If
            UndoInfo_Cnt -= 1
            ' Shrinks the array to match the count. When the count drops to 0, ReDim to -1 leaves
            ' an empty array.
            ReDim Preserve UndoInfo(UndoInfo_Cnt - 1)
            ' Refreshes the undo button so its state matches the new count.
            Undo_BtnRefresh()
        End With
    End Sub
    ''' <summary>
    ''' Delegates image loading to PersonWorkStart so both forms load images the same way.
    ''' </summary>
    Public Shared Function CreateImage(filename As String) As Image
        Return PersonWorkStart.CreateImage(filename)
    End Function
    ''' <summary>
    ''' Builds the grid's right-click menu for the color rows (15 and 16) and the font-name row
    ''' (17). Clicks on other rows still set Tag but open no menu.
    ''' </summary>
    Private Sub GridProperty_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridProperty.CellMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Saves the clicked cell as "column|row", for example "1|16" for the background color
            ' value, for Control_ColorSelect to parse.
            MenuProperty.Tag = e.ColumnIndex & "|" & e.RowIndex
            With MenuProperty
                ' A header click reports row -1, which cannot be used as a cell index, so the
                ' current cell is moved only for real rows.
                If e.RowIndex >= 0 Then
                    GridProperty.CurrentCell = GridProperty(e.ColumnIndex, e.RowIndex)
                End If
                Select Case e.RowIndex
                    Case 15, 16
                        ' The menu is cleared and rebuilt on each click, so its items always match
                        ' the clicked row.
                        .Items.Clear()
                        .Items.Add("色設定")
                        .Show(Cursor.Position)
                    Case 17
                        .Items.Clear()
                        .Items.Add("フォント選択") : .Items.Add(New System.Windows.Forms.ToolStripSeparator())

                        Dim SubMenuFonts As New System.Windows.Forms.ToolStripMenuItem("最近使ったフォント")
                        ' Each recent font becomes a submenu item wired to SubMenuFont_Click.
                        ' Clicks on these nested items are handled there, not in
                        ' MenuProperty_ItemClicked.
                        For i As Integer = 0 To FontHistory_Cnt - 1
                            Dim SubMenuFonts2 As New System.Windows.Forms.ToolStripMenuItem(FontHistory(i))
                            AddHandler SubMenuFonts2.Click, AddressOf Me.SubMenuFont_Click
                            SubMenuFonts.DropDownItems.Add(SubMenuFonts2)
                        Next
                        .Items.Add(SubMenuFonts)
                        .Show(Cursor.Position)
                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' Applies a font picked from the recent-fonts submenu. The item's own text is the font name.
    ''' </summary>
    Private Sub SubMenuFont_Click(sender As Object, e As EventArgs)
        Dim NewFontName As String = CType(sender, ToolStripMenuItem).Text
        If NewFontName.Trim <> "" Then
            ' The undo entry is added before the grid value and FontName are overwritten.
            Undo_Add("FontName変更", CtrlTargetIndex)
            With CtrlArrange(CtrlTargetIndex)
                GridProperty.Item(1, 17).Value = NewFontName    'フォント名
                .FontName = NewFontName
                StatusUpdate("Edit (FontName)")
                Control_SetFont(.FontName, .FontSize)           'フォント変更
            End With
        End If
    End Sub

    Private Sub Control_ColorSelect()
        ' Tag holds the "column|row" text saved by the last right-click. Without it the method
        ' does nothing.
        Dim CtrlTag As String = StrNVL(MenuProperty.Tag)
        If CtrlTag <> "" Then
            Dim ColIdx As Integer = Val(GetSplitData(0, CtrlTag, "|"))
            Dim RowIdx As Integer = Val(GetSplitData(1, CtrlTag, "|"))
            ' Both colors start as empty Color values. They stay empty when a cell is blank or
            ' ColorTranslator.FromHtml rejects its text, which is swallowed.
            Dim bc As Color = New Color
            Dim fc As Color = New Color
            Dim backColorName As String
            Dim foreColorName As String
            Dim sample As String = "文字サンプル"

            backColorName = StrNVL(GridProperty.Item(1, 16).Value).Trim
            If backColorName <> "" Then
                Try
                    bc = ColorTranslator.FromHtml(backColorName)
                Catch ex As Exception
                End Try
            End If

            foreColorName = StrNVL(GridProperty.Item(1, 15).Value).Trim
            If foreColorName <> "" Then
                Try
                    fc = ColorTranslator.FromHtml(foreColorName)
                Catch ex As Exception
                End Try
            End If

            ' Tells the dialog which side to start on: row 16 gives "Start|B", any other row gives
            ' "Start|F".
            Dim ChoiceBtn As String = "Start|" & If(RowIdx = 16, "B", "F")
            Dim ColorDlg As New ColorDialog2(bc, fc, backColorName, foreColorName, sample, ChoiceBtn, "")
            Dim ResInfo As String

            ColorDlg.ShowDialog()
            ResInfo = ColorDlg.Result_Status
            ' Only an "OK" result replaces the names. Otherwise they keep the values read from the
            ' grid above.
            If ResInfo = "OK" Then
                backColorName = ColorDlg.Result_BackColorName
                foreColorName = ColorDlg.Result_ForeColorName
            End If
            ColorDlg.Dispose()

            '背景色変更
            If backColorName <> "" AndAlso backColorName <> StrNVL(GridProperty.Item(1, 16).Value) Then
                Undo_Add("BackColor変更", CtrlTargetIndex)
                With CtrlArrange(CtrlTargetIndex)
                    GridProperty.Item(1, 16).Value = backColorName   '背景色
                    .BackColor = backColorName
                    StatusUpdate("Edit (BackColor)")
                    Control_SetBackColor(backColorName)              '背景色変更
                End With
            End If

            '文字色変更
            If foreColorName <> "" AndAlso foreColorName <> StrNVL(GridProperty.Item(1, 15).Value) Then
                Undo_Add("ForeColor変更", CtrlTargetIndex)
                With CtrlArrange(CtrlTargetIndex)
                    GridProperty.Item(1, 15).Value = foreColorName   '文字色
                    .ForeColor = foreColorName
                    StatusUpdate("Edit (ForeColor)")
                    Control_SetForeColor(foreColorName)              '文字色変更
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the font selector with the current grid font and applies the result as an undoable
    ''' edit.
    ''' </summary>
    Private Sub Control_FontSelect()
        Dim Before_Font As String = StrNVL(GridProperty.Item(1, 17).Value).Trim
        Dim FontSelectorMsg As String = ""


        Dim After_Font As String = ""

        ' The dialog position is taken from the form's position and size, the grid's width and
        ' offset, and the caption height.
        Dim WinWidth As Integer = Me.Left + Me.Width - GridProperty.Width - 327 - 10
        Dim WinHeight As Integer = Me.Top + Panel1.Top + GridProperty.Top + SystemInformation.CaptionHeight


        Dim FontSelector As New DevClassLib.FontSelector(FontSelectorMsg, Before_Font, "", WinWidth, WinHeight, "", "")
        Dim ResInfo As String

        FontSelector.ShowDialog()
        ResInfo = FontSelector.Result
        If ResInfo = "OK" Then
            After_Font = FontSelector.ResultText
        End If
        FontSelector.Dispose()
        ' A cancelled dialog leaves After_Font empty, and picking the same font changes nothing,
        ' so neither case records an undo entry.
        If After_Font <> "" AndAlso After_Font <> Before_Font Then
            Undo_Add("FontName変更", CtrlTargetIndex)
            With CtrlArrange(CtrlTargetIndex)
                GridProperty.Item(1, 17).Value = After_Font    'フォント名
                .FontName = After_Font
                StatusUpdate("Edit (FontName)")
                Control_SetFont(.FontName, .FontSize)          'フォント変更

                ' Adds the new font to the recent-fonts list once. The array grows by one slot at
                ' index FontHistory_Cnt before the count is increased.
                If Not FontHistory.Contains(After_Font) Then
                    ReDim Preserve FontHistory(FontHistory_Cnt)
                    FontHistory(FontHistory_Cnt) = After_Font
                    FontHistory_Cnt += 1
                End If

            End With
        End If

    End Sub

    ''' <summary>
    ''' Dispatches grid menu clicks by item text. The separator and the recent-fonts parent fall
    ''' through to Case Else.
    ''' </summary>
    Private Sub MenuProperty_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuProperty.ItemClicked
        ' The menu is hidden before a modal dialog opens, so it does not stay on screen behind the
        ' dialog.
        MenuProperty.Hide()
        Select Case e.ClickedItem.Text
            Case "色設定"
                Control_ColorSelect()
            Case "フォント選択"
                Control_FontSelect()
            Case Else    'Do nothing
        End Select
    End Sub


    ''' <summary>
    ''' Shows a hint for the grid row being entered, in the label and as its tooltip. The row
    ''' numbers here are the same ones used by the undo and menu code, for example 15 to 17 for
    ''' colors and font name.
    ''' </summary>
    Private Sub GridProperty_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles GridProperty.CellEnter
        Dim MsgAdvice As String = ""
        Select Case e.RowIndex
            Case 0
                MsgAdvice = "ベースとなるタブページの番号"
            Case 1
                MsgAdvice = "コントロールの連番"
            Case 2
                MsgAdvice = "データ読み書き時の対応フィールド名や文章結合規則等（タブコントロールの場合はタブタイトル名）"
            Case 3
                MsgAdvice = "コントロールの説明"
            Case 4
                MsgAdvice = "DB格納時のLine番号（この番号はタブごとに範囲指定あり）"
            Case 5
                MsgAdvice = "削除フラグ（9:削除）"
            Case 6
                MsgAdvice = "コントロールの種別"
            Case 7
                MsgAdvice = "コントロール名"
            Case 8
                MsgAdvice = "表示テキスト、コンボボックスアイテム情報、画像ファイル名等の指定"
            Case 9
                MsgAdvice = "コントロールのX座標"
            Case 10
                MsgAdvice = "コントロールのY座標"
            Case 11
                MsgAdvice = "コントロールの幅"
            Case 12
                MsgAdvice = "コントロールの高さ"
            Case 13
                MsgAdvice = "テキストの最大入力文字数"
            Case 14
                MsgAdvice = "テキストの書式や各種設定（Multi,ImeOn/ImeOff,右寄せ,非表示 等を複数個指定可能 ※一部のコントロール・画面のみ有効）"
            Case 15
                MsgAdvice = "文字色（カラー名または#FFFFFF形式で指定 ※カラー名はダイアログで選択可）"
            Case 16
                MsgAdvice = "背景色（カラー名または#FFFFFF形式で指定 ※カラー名はダイアログで選択可）"
            Case 17
                MsgAdvice = "フォント名（※最近使ったフォントやダイアログでの選択が可能）"
            Case 18
                MsgAdvice = "フォントサイズ"
            Case 19
                MsgAdvice = "フォント詳細設定"
            Case 20
                MsgAdvice = "有効・無効設定（True/False）"
            Case 21
                MsgAdvice = "個別設定1 ※独自項目"
            Case 22
                MsgAdvice = "個別設定2 ※独自項目"
            Case 23
                MsgAdvice = "個別設定3 ※独自項目"
            Case 24
                MsgAdvice = "属性 ※独自項目"
            Case 25
                MsgAdvice = "複数コントロールを連携させたり特殊な表示を行う際のコマンド指定（連携:FileSearch/連携:ペア/連携:引数 等）"
            Case 26
                MsgAdvice = "連携時の関連コントロール名や追加情報等"
            Case 27
                MsgAdvice = "カーソルの移動順"
            Case 28 To 54
                MsgAdvice = "選択肢データ等の格納領域"
            Case 55
                MsgAdvice = "テンプレートビルダー起動後のコントロール編集状況"
            ' Rows past 55 leave the hint empty, which clears the label and tooltip.
            Case Else    'Do nothing
        End Select
        LblPropertyMsg.Text = MsgAdvice
        ToolTipMain.SetToolTip(LblPropertyMsg, MsgAdvice)
    End Sub


    ''' <summary>
    ''' Handles right-clicks on all five tab pages with one menu offering select-all and undo.
    ''' </summary>
    Private Sub TabPage1_MouseClick(sender As Object, e As MouseEventArgs) Handles TabPage1.MouseClick, TabPage2.MouseClick, TabPage3.MouseClick, TabPage4.MouseClick, TabPage5.MouseClick
        Select Case e.Button
            Case MouseButtons.Right
                Try
                    ' TopMost is set only around showing the menu. ContextMenuStrip.Show does not
                    ' block, so the form drops back to normal right away.
                    Me.TopMost = True
                    MenuCtrl.Items.Clear()
                    MenuCtrl.Items.Add("全て選択") : MenuCtrl.Items.Add("元に戻す")
                    ' The undo item was added last, so the last index is that item. It is disabled
                    ' when the stack is empty.
                    If UndoInfo_Cnt <= 0 Then
                        MenuCtrl.Items(MenuCtrl.Items.Count - 1).Enabled = False
                    End If
                    MenuCtrl.Show(Cursor.Position)
                    Me.TopMost = False
                Catch ex As Exception

                End Try
        End Select
    End Sub
    ''' <summary>
    ''' Asks for confirmation only when e.Cancel is already True on entry. Otherwise the form closes
    ''' without a prompt.
    ''' </summary>
    Private Sub TemplateBuilder_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not e.Cancel Then Exit Sub
        ' Yes clears Cancel so the form closes and discards property edits. No keeps the form
        ' open.
        If MessageBox.Show("プロパティの修正を破棄して終了しますか？", "終了確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            e.Cancel = False
        Else
            e.Cancel = True
        End If
    End Sub
End Class
