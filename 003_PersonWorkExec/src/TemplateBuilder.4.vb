' Lays out one page of TabControl1 from the in-memory template rows whose configuration name
' equals the process name followed by the tab number, and creates that page first when it does not
' exist yet. A row numbered 0 styles the page itself. Every other row becomes a control chosen by
' the type text in M91_Yobi(2), with position, size, colors, font and input order read from fixed
' M91_Yobi slots. Textbox, web browser and button rows are drawn as bordered Labels, and every
' created control gets the shared Ctrl_MouseDown, Ctrl_MouseMove and Ctrl_MouseUp handlers and is
' then passed with its row to CtrlArrange_Set. Font names are appended to the FontHistory array
' and link settings go into the Ht_Pic, Ht_Web, Ht_GetName and Ht_File tables keyed by control
' name, while any exception ends the build with a message naming the last row reached.
Imports DevClassLib

Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form

    '稼働用ハッシュテーブル
    'フォーム状態を保持するテーブル
    '処理名称

    'フォント名称の履歴(ローカル)

    ''' <summary>
    ''' タブコントロール作成処理
    ''' A.TABSET毎に呼ばれる
    '''  1.TABSET分ループ
    '''  2.コントロール定義 TYPE別
    '''    ・label
    '''    ・textbox
    '''    ・picturebox
    '''    ・button
    ''' </summary>
    ''' <param name="tabNumber"></param>
    Private Sub Control_LoadTab(tabNumber As Integer)

        ' Progress text used only by the catch block. It is rebuilt for each matching row as the
        ' search key plus the row index, and control rows also append their type text. After a
        ' failure it therefore reads like "<key>,処理項目:17,Type:LABEL", pointing at the row being
        ' processed.
        Dim MyExeName As String = ""
        ' Scratch string reused for the page back color, the picture image source and the picture
        ' enabled flag; each use assigns it before reading.
        Dim wstr As String = ""

        Try
            '①処理IDとタブインデックスより配列指標を求める
            'タブの見出し用の処理名称を生成する
            Dim SearchStr As String = ""
            ' The key is a plain concatenation with no padding or separator, so tab number 3
            ' simply appends "3" to R_ProcName. Only rows whose M91_configname equals this text
            ' exactly take part in building the page.
            SearchStr = R_ProcName & CStr(tabNumber)
            '"1001-01"等
            'タブコントロール内の文字列が設定されているテーブルに対してLOOP
            '"1001-01" = "入力項目"...
            '①テーブルの内容を元にタブコントロールを作成する
            'タブを作成する
            '(１つのタブコントロールに複数回呼び出されることも想定しなければなりません。)
            'まず該当のタブを作成処理
            If TabControl1.TabCount < tabNumber Then
                ' At most one page is added per call, so tabNumber may exceed the current page
                ' count by at most one; with a larger gap the page lookup that follows throws and
                ' the catch reports it. The page is not cleared, so a second call for the same tab
                ' adds its controls again next to the existing ones.
                TabControl1.TabPages.Add("")

            End If
            '始めに既存のタブコントロールを選択
            Dim Mytab As TabPage = TabControl1.TabPages.Item(tabNumber - 1)
            'タブ内部に表示するコントロールを作成する
            Dim WorkLBL As Label
            ' Each control branch assigns a fresh instance to its variable before use, so no
            ' control object is shared between two rows.
            Dim WorkCHK As CheckBox
            Dim WorkCMB As ComboBox
            Dim WorkPIC As PictureBox
            Dim WorkLBL1 As Label
            Dim WorkLBL2 As Label
            ' Color, font name and font size are overwritten in every branch that uses them, so
            ' values from an earlier row never carry over to the next one. The initial size of 9
            ' is never read, because every font branch assigns the size first.
            Dim WorkColor As String = ""
            Dim WorkfontName As String = ""
            Dim WorkfontSize As Single = 9
            ' Fallback input-order counter. It is local to this call and starts at 0, and only
            ' rows without a numeric input order advance it. A later call for another tab
            ' therefore starts counting at 0 again.
            Dim WorkTabIndex As Integer = 0

            ' wYobi1 holds the upper-cased link kind from slot 21, wYobi2 the font size text from
            ' slot 14, and wYobi3 the input order text from slot 23.
            Dim wYobi1 As String = ""
            Dim wYobi2 As String = ""
            Dim wYobi3 As String = ""

            ' Counts the controls added in this call; each control branch increments it, but
            ' nothing here reads it.
            Dim ctrCnt As Integer = 0

            'マスターの内容を元にコントロールを作成する
            For i = 0 To MyTemplateCnt - 1
                ' Rows are visited in array order, so controls are added to the page in template
                ' order. A row numbered 0 that comes after control rows still only restyles the
                ' page.
                If MyTemplate(i).M91_configname = SearchStr Then
                    '一致した内容なら追加処理
                    MyExeName = SearchStr & ",処理項目:" & CStr(i)

                    ' Slot layout used by the branches below: 2 type, 3 control name, 4 text or
                    ' image source, 5 to 8 left, top, width and height, 10 alignment marker, 11
                    ' fore color, 12 back color, 13 font name, 14 font size, 16 enabled flag, 21
                    ' link kind, 22 link target, 23 input order.
                    With MyTemplate(i)
                        'タブ自体の場合の処理
                        If .M91_number = 0 Then
                            'タブ色の設定
                            Mytab.Text = .M91_value
                            wstr = .M91_Yobi(12).Trim
                            If wstr <> "" Then
                                ' An empty slot 12 leaves the default page color. FromHtml accepts
                                ' forms such as "#FF8000" or a named color like "Red", and text it
                                ' cannot parse raises an exception, which ends this call through
                                ' the catch.
                                Mytab.BackColor = System.Drawing.ColorTranslator.FromHtml(wstr)
                            End If
                            ' The page is passed to CtrlArrange_Set with its row, the same call
                            ' every control receives after it is added.
                            CtrlArrange_Set(Mytab, MyTemplate(i)) '★コントロールレイアウト情報無し

                        Else
                            'コントロールの追加
                            MyExeName = MyExeName & ",Type:" & .M91_Yobi(2)
                            ' Matching trims and upper-cases the type, so " label " and "Label"
                            ' both select the label branch. A blank type is skipped, and an
                            ' unknown type shows a message without stopping the loop.
                            Select Case .M91_Yobi(2).ToUpper.Trim

                                ' Plain Label whose text is the initial value from slot 4.
                                Case "LABEL"
                                    WorkLBL = New Label
                                    WorkLBL.Name = .M91_Yobi(3)
                                    WorkLBL.Text = .M91_Yobi(4)    '初期値
                                    ' Val reads the leading number and gives 0 for blank or
                                    ' non-numeric text. For example, "120px" gives 120 and ""
                                    ' gives 0, so a missing size yields a zero-sized control
                                    ' rather than an error.
                                    WorkLBL.Left = Val(.M91_Yobi(5))
                                    WorkLBL.Top = Val(.M91_Yobi(6))
                                    WorkLBL.Width = Val(.M91_Yobi(7))
                                    WorkLBL.Height = Val(.M91_Yobi(8))
                                    ' Right alignment is set only when slot 10 contains the marker
                                    ' text; otherwise the Label keeps its default top-left
                                    ' alignment.
                                    If .M91_Yobi(10).Contains("右寄せ") Then
                                        WorkLBL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
                                    End If
                                    WorkColor = .M91_Yobi(11).Trim
                                    If WorkColor <> "" Then
                                        WorkLBL.ForeColor = System.Drawing.ColorTranslator.FromHtml(WorkColor)
                                    End If
                                    WorkColor = .M91_Yobi(12).Trim
                                    If WorkColor <> "" Then
                                        WorkLBL.BackColor = System.Drawing.ColorTranslator.FromHtml(WorkColor)
                                    End If
                                    ' A blank font name falls back to DEFAULT_FONT_NAME; a
                                    ' non-blank name is used as given.
                                    WorkfontName = .M91_Yobi(13).Trim
                                    'フォント名称の取得
                                    If WorkfontName <> "" Then
                                    Else
                                        'デフォルト設定
                                        WorkfontName = DEFAULT_FONT_NAME
                                    End If
                                    'フォントサイズの取得
                                    wYobi2 = .M91_Yobi(14).Trim
                                    ' The size must be numeric and greater than 0, otherwise
                                    ' DEFAULT_FONT_SIZE is used. For example, "10.5" gives 10.5,
                                    ' while "0", "-3" or "abc" fall back. The text is converted to
                                    ' Single on assignment.
                                    If IsNumeric(wYobi2) AndAlso Val(wYobi2) > 0 Then
                                        WorkfontSize = wYobi2
                                    Else
                                        'デフォルト設定
                                        WorkfontSize = DEFAULT_FONT_SIZE
                                    End If
                                    ' Each control gets its own Font object. Only Regular style is
                                    ' used, because no slot for bold or italic is read.
                                    WorkLBL.Font = New System.Drawing.Font(WorkfontName, WorkfontSize, FontStyle.Regular) 'FontName & FontSize)
                                    ' FontHistory grows by one element for each new name. ReDim
                                    ' Preserve up to index FontHistory_Cnt keeps the earlier
                                    ' entries, the name is stored there, and the counter advances.
                                    ' With two names already recorded, a third new name goes into
                                    ' element 2. A name already present is not added again.
                                    If WorkfontName <> "" AndAlso FontHistory.Contains(WorkfontName) = False Then
                                        ReDim Preserve FontHistory(FontHistory_Cnt)
                                        FontHistory(FontHistory_Cnt) = WorkfontName
                                        FontHistory_Cnt += 1
                                    End If
                                    Select Case .M91_Yobi(16).Trim.ToUpper   'StdFormのLabelはEnabledをサポートしていない
                                        Case "FALSE", "0"

                                    End Select
                                    ' The row's M91_value is kept in Tag for this control.
                                    WorkLBL.Tag = .M91_value    'InexTitle  '項目個別変数名称
                                    ' The same three mouse handlers are attached in every control
                                    ' branch below, whatever the control kind.
                                    AddHandler WorkLBL.MouseDown, AddressOf Ctrl_MouseDown
                                    AddHandler WorkLBL.MouseMove, AddressOf Ctrl_MouseMove
                                    AddHandler WorkLBL.MouseUp, AddressOf Ctrl_MouseUp
                                    ' The control is placed on the page before CtrlArrange_Set is
                                    ' called, so that call sees it already parented to the tab
                                    ' page.
                                    Mytab.Controls.Add(WorkLBL)
                                    '
                                    ctrCnt += 1
                                    CtrlArrange_Set(WorkLBL, MyTemplate(i)) '★コントロールレイアウト情報

                                Case "TEXTBOX"
                                    '変数定義
                                    WorkLBL = New Label
                                    ' A textbox row is drawn as a Label with a single border and a
                                    ' window background so it looks like an input box. Slot 12,
                                    ' applied further down, can still replace that background.
                                    WorkLBL.BorderStyle = BorderStyle.FixedSingle
                                    WorkLBL.BackColor = SystemColors.Window
                                    ' Name, initial text, position and size follow the same slots
                                    ' and Val rules as the label branch.
                                    WorkLBL.Name = .M91_Yobi(3)
                                    WorkLBL.Text = .M91_Yobi(4)    '初期値(ラベル)
                                    WorkLBL.Left = Val(.M91_Yobi(5))
                                    WorkLBL.Top = Val(.M91_Yobi(6))
                                    WorkLBL.Width = Val(.M91_Yobi(7))
                                    WorkLBL.Height = Val(.M91_Yobi(8))
                                    If IsNumeric(.M91_Yobi(9)) Then '(欠番)
                                        '文字数PROPはLABELには無い
                                    End If
                                    WorkColor = .M91_Yobi(11).Trim
                                    If WorkColor <> "" Then
                                        WorkLBL.ForeColor = System.Drawing.ColorTranslator.FromHtml(WorkColor)
                                    End If
                                    WorkColor = .M91_Yobi(12).Trim
                                    If WorkColor <> "" Then
                                        WorkLBL.BackColor = System.Drawing.ColorTranslator.FromHtml(WorkColor)
                                    End If
                                    WorkfontName = .M91_Yobi(13).Trim
                                    'フォント名称の取得
                                    If WorkfontName <> "" Then
                                    Else
                                        'デフォルト設定
                                        WorkfontName = DEFAULT_FONT_NAME
                                    End If
                                    'フォントサイズの取得
                                    wYobi2 = .M91_Yobi(14).Trim
                                    ' Same size rule as for labels: numeric and positive,
                                    ' otherwise DEFAULT_FONT_SIZE.
                                    If IsNumeric(wYobi2) AndAlso Val(wYobi2) > 0 Then
                                        WorkfontSize = wYobi2
                                    Else
                                        'デフォルト設定
                                        WorkfontSize = DEFAULT_FONT_SIZE
                                    End If
                                    WorkLBL.Font = New System.Drawing.Font(WorkfontName, WorkfontSize, FontStyle.Regular) 'FontName & FontSize)
                                    ' Records a new font name in FontHistory exactly as the label
                                    ' branch does.
                                    If WorkfontName <> "" AndAlso FontHistory.Contains(WorkfontName) = False Then
                                        ReDim Preserve FontHistory(FontHistory_Cnt)
                                        FontHistory(FontHistory_Cnt) = WorkfontName
                                        FontHistory_Cnt += 1
                                    End If
                                    Select Case .M91_Yobi(16).Trim.ToUpper   'StdFormのLabelはEnabledをサポートしていない
                                        Case "FALSE", "0"

                                    End Select
                                    '入力シーケンス
                                    wYobi3 = .M91_Yobi(23).Trim
                                    ' A numeric slot 23 sets the input order directly through
                                    ' CInt, which rounds half to even, so "2.5" becomes 2 and
                                    ' "3.5" becomes 4. Otherwise the next counter value is taken.
                                    ' An explicit value does not advance the counter, so an
                                    ' explicit order and a counted order can coincide.
                                    If IsNumeric(wYobi3) Then
                                        WorkLBL.TabIndex = CInt(.M91_Yobi(23))
                                    Else
                                        WorkLBL.TabIndex = WorkTabIndex
                                        WorkTabIndex += 1
                                    End If
                                    WorkLBL.Tag = .M91_value    'InexTitle  '項目個別変数名称
                                    AddHandler WorkLBL.MouseDown, AddressOf Ctrl_MouseDown
                                    AddHandler WorkLBL.MouseMove, AddressOf Ctrl_MouseMove
                                    AddHandler WorkLBL.MouseUp, AddressOf Ctrl_MouseUp
                                    ' Added to the page before CtrlArrange_Set, matching the order
                                    ' used for labels.
                                    Mytab.Controls.Add(WorkLBL)
                                    'coordination
                                    '
                                    ctrCnt += 1
                                    CtrlArrange_Set(WorkLBL, MyTemplate(i)) '★コントロールレイアウト情報

                                    '連携
                                    wYobi1 = .M91_Yobi(21).Trim.ToUpper
                                    ' Upper-casing affects only the Latin part of the link kind,
                                    ' so "連携:picturebox" also matches. The link target from slot
                                    ' 22 is stored under the control name. The Contains check
                                    ' keeps the first registration for a name, because
                                    ' Hashtable.Add throws on a duplicate key.
                                    Select Case wYobi1
                                        Case "連携:PICTUREBOX"
                                            If Ht_Pic.Contains(WorkLBL.Name) = False Then
                                                Ht_Pic.Add(WorkLBL.Name, .M91_Yobi(22))
                                            End If
                                        Case "連携:WEBBROWSER"
                                            If Ht_Web.Contains(WorkLBL.Name) = False Then
                                                Ht_Web.Add(WorkLBL.Name, .M91_Yobi(22))
                                            End If
                                        Case "連携:GETNAME"
                                            If Ht_GetName.Contains(WorkLBL.Name) = False Then
                                                Ht_GetName.Add(WorkLBL.Name, .M91_Yobi(22))
                                            End If
                                    End Select


                                Case "CHECKBOX"
                                    ' A real CheckBox with its caption from slot 4; it keeps its
                                    ' own default look unless slots 11 or 12 set colors.
                                    WorkCHK = New CheckBox
                                    WorkCHK.Name = .M91_Yobi(3)
                                    WorkCHK.Text = .M91_Yobi(4)    '初期値
                                    WorkCHK.Left = Val(.M91_Yobi(5))
                                    WorkCHK.Top = Val(.M91_Yobi(6))
                                    WorkCHK.Width = Val(.M91_Yobi(7))
                                    WorkCHK.Height = Val(.M91_Yobi(8))
                                    WorkColor = .M91_Yobi(11).Trim
                                    If WorkColor <> "" Then
                                        WorkCHK.ForeColor = System.Drawing.ColorTranslator.FromHtml(WorkColor)
                                    End If
                                    WorkColor = .M91_Yobi(12).Trim
                                    If WorkColor <> "" Then
                                        WorkCHK.BackColor = System.Drawing.ColorTranslator.FromHtml(WorkColor)
                                    End If
                                    WorkfontName = .M91_Yobi(13).Trim
                                    'フォント名称の取得
                                    If WorkfontName <> "" Then
                                    Else
                                        'デフォルト設定
                                        WorkfontName = DEFAULT_FONT_NAME
                                    End If
                                    'フォントサイズの取得
                                    wYobi2 = .M91_Yobi(14).Trim
                                    If IsNumeric(wYobi2) AndAlso Val(wYobi2) > 0 Then
                                        WorkfontSize = wYobi2
                                    Else
                                        'デフォルト設定
                                        WorkfontSize = DEFAULT_FONT_SIZE
                                    End If
                                    WorkCHK.Font = New System.Drawing.Font(WorkfontName, WorkfontSize, FontStyle.Regular) 'FontName & FontSize)
                                    If WorkfontName <> "" AndAlso FontHistory.Contains(WorkfontName) = False Then
                                        ReDim Preserve FontHistory(FontHistory_Cnt)
                                        FontHistory(FontHistory_Cnt) = WorkfontName
                                        FontHistory_Cnt += 1
                                    End If
                                    Select Case .M91_Yobi(16).Trim.ToUpper   'StdFormのLabelはEnabledをサポートしていない
                                        Case "FALSE", "0"

                                    End Select
                                    '入力シーケンス
                                    wYobi3 = .M91_Yobi(23).Trim
                                    ' Input order follows the same rule as the textbox branch:
                                    ' CInt of a numeric slot 23, otherwise the next counter value.
                                    If IsNumeric(wYobi3) Then
                                        WorkCHK.TabIndex = CInt(.M91_Yobi(23))
                                    Else
                                        WorkCHK.TabIndex = WorkTabIndex
                                        WorkTabIndex += 1
                                    End If
                                    ' TabStop copies Enabled as it stands here. This branch never
                                    ' changes Enabled, so the CheckBox default applies.
                                    WorkCHK.TabStop = WorkCHK.Enabled
                                    WorkCHK.Tag = .M91_value '項目個別変数名称
                                    AddHandler WorkCHK.MouseDown, AddressOf Ctrl_MouseDown
                                    AddHandler WorkCHK.MouseMove, AddressOf Ctrl_MouseMove
                                    AddHandler WorkCHK.MouseUp, AddressOf Ctrl_MouseUp
                                    Mytab.Controls.Add(WorkCHK)

                                    '
                                    ctrCnt += 1
                                    CtrlArrange_Set(WorkCHK, MyTemplate(i)) '★コントロールレイアウト情報


                                Case "COMBOBOX"
                                    ' A real ComboBox. DropDownList style limits it to its list
                                    ' items, and slot 4 is not read for this type.
                                    WorkCMB = New ComboBox
                                    WorkCMB.Name = .M91_Yobi(3)
                                    WorkCMB.DropDownStyle = ComboBoxStyle.DropDownList
                                    WorkCMB.Left = Val(.M91_Yobi(5))
                                    WorkCMB.Top = Val(.M91_Yobi(6))
                                    WorkCMB.Width = Val(.M91_Yobi(7))
                                    WorkCMB.Height = Val(.M91_Yobi(8))
                                    WorkColor = .M91_Yobi(11).Trim
                                    If WorkColor <> "" Then
                                        WorkCMB.ForeColor = System.Drawing.ColorTranslator.FromHtml(WorkColor)
                                    End If
                                    WorkColor = .M91_Yobi(12).Trim
                                    If WorkColor <> "" Then
                                        WorkCMB.BackColor = System.Drawing.ColorTranslator.FromHtml(WorkColor)
                                    End If
                                    WorkfontName = .M91_Yobi(13).Trim
                                    'フォント名称の取得
                                    If WorkfontName <> "" Then
                                    Else
                                        'デフォルト設定
                                        WorkfontName = DEFAULT_FONT_NAME
                                    End If
                                    'フォントサイズの取得
                                    wYobi2 = .M91_Yobi(14).Trim
                                    ' Same size rule as for labels: numeric and positive,
                                    ' otherwise DEFAULT_FONT_SIZE.
                                    If IsNumeric(wYobi2) AndAlso Val(wYobi2) > 0 Then
                                        WorkfontSize = wYobi2
                                    Else
                                        'デフォルト設定
                                        WorkfontSize = DEFAULT_FONT_SIZE
                                    End If
                                    WorkCMB.Font = New System.Drawing.Font(WorkfontName, WorkfontSize, FontStyle.Regular) 'FontName & FontSize)
                                    If WorkfontName <> "" AndAlso FontHistory.Contains(WorkfontName) = False Then
                                        ReDim Preserve FontHistory(FontHistory_Cnt)
                                        FontHistory(FontHistory_Cnt) = WorkfontName
                                        FontHistory_Cnt += 1
                                    End If
                                    ' MakeListItems receives the combo and its full template row
                                    ' after the font is set and before the input order is
                                    ' assigned.
                                    MakeListItems(WorkCMB, MyTemplate(i))
                                    Select Case .M91_Yobi(16).Trim.ToUpper   'StdFormのLabelはEnabledをサポートしていない
                                        Case "FALSE", "0"

                                    End Select
                                    '入力シーケンス
                                    wYobi3 = .M91_Yobi(23).Trim
                                    ' Input order follows the same CInt-or-counter rule as the
                                    ' other input kinds.
                                    If IsNumeric(wYobi3) Then
                                        WorkCMB.TabIndex = CInt(.M91_Yobi(23))
                                    Else
                                        WorkCMB.TabIndex = WorkTabIndex
                                        WorkTabIndex += 1
                                    End If
                                    ' TabStop copies Enabled, which this branch does not change
                                    ' before this point.
                                    WorkCMB.TabStop = WorkCMB.Enabled
                                    WorkCMB.Tag = .M91_value '項目個別変数名称
                                    '
                                    AddHandler WorkCMB.MouseDown, AddressOf Ctrl_MouseDown
                                    AddHandler WorkCMB.MouseMove, AddressOf Ctrl_MouseMove
                                    AddHandler WorkCMB.MouseUp, AddressOf Ctrl_MouseUp
                                    Mytab.Controls.Add(WorkCMB)

                                    ctrCnt += 1
                                    CtrlArrange_Set(WorkCMB, MyTemplate(i)) '★コントロールレイアウト情報

                                Case "PICTUREBOX"
                                    ' A picture row uses Zoom sizing and a single border. It has
                                    ' no fore color, font, Tag or input order.
                                    WorkPIC = New PictureBox
                                    WorkPIC.Name = .M91_Yobi(3)
                                    '
                                    WorkPIC.SizeMode = PictureBoxSizeMode.Zoom
                                    WorkPIC.BorderStyle = BorderStyle.FixedSingle
                                    ' A non-blank slot 4 is passed to CreateImage, and the result
                                    ' becomes the background image with Zoom layout. A blank slot
                                    ' leaves the box without an image.
                                    wstr = .M91_Yobi(4).Trim
                                    If wstr <> "" Then
                                        WorkPIC.BackgroundImage = CreateImage(wstr)
                                        WorkPIC.BackgroundImageLayout = ImageLayout.Zoom
                                    End If

                                    WorkPIC.Left = Val(.M91_Yobi(5))
                                    WorkPIC.Top = Val(.M91_Yobi(6))
                                    WorkPIC.Width = Val(.M91_Yobi(7))
                                    WorkPIC.Height = Val(.M91_Yobi(8))
                                    WorkColor = .M91_Yobi(12).Trim
                                    If WorkColor <> "" Then
                                        WorkPIC.BackColor = System.Drawing.ColorTranslator.FromHtml(WorkColor)
                                    End If

                                    ' This is the only branch where slot 16 changes Enabled.
                                    ' "FALSE" or "0", in any letter case and with surrounding
                                    ' blanks, disables the box; any other value leaves it enabled.
                                    wstr = .M91_Yobi(16).Trim.ToUpper   'StdFormのLabelはEnabledをサポートしていない
                                    If wstr = "FALSE" OrElse wstr = "0" Then
                                        WorkPIC.Enabled = False
                                    Else
                                        '未定義はTrue
                                    End If

                                    AddHandler WorkPIC.MouseDown, AddressOf Ctrl_MouseDown
                                    AddHandler WorkPIC.MouseMove, AddressOf Ctrl_MouseMove
                                    AddHandler WorkPIC.MouseUp, AddressOf Ctrl_MouseUp
                                    Mytab.Controls.Add(WorkPIC)

                                    ctrCnt += 1
                                    CtrlArrange_Set(WorkPIC, MyTemplate(i)) '★コントロールレイアウト情報

                                Case "WEBBROWSER"
                                    ' A web browser row is drawn as a bordered Label in system
                                    ' control colors. It has no text, font, Tag or input order;
                                    ' only the name, position and size come from the row.
                                    WorkLBL1 = New Label
                                    WorkLBL1.BorderStyle = BorderStyle.FixedSingle
                                    WorkLBL1.Name = .M91_Yobi(3)
                                    WorkLBL1.Left = Val(.M91_Yobi(5))
                                    WorkLBL1.Top = Val(.M91_Yobi(6))
                                    WorkLBL1.Width = Val(.M91_Yobi(7))
                                    WorkLBL1.Height = Val(.M91_Yobi(8))
                                    WorkLBL1.ForeColor = SystemColors.ControlText
                                    WorkLBL1.BackColor = SystemColors.Control

                                    AddHandler WorkLBL1.MouseDown, AddressOf Ctrl_MouseDown
                                    AddHandler WorkLBL1.MouseMove, AddressOf Ctrl_MouseMove
                                    AddHandler WorkLBL1.MouseUp, AddressOf Ctrl_MouseUp
                                    Mytab.Controls.Add(WorkLBL1)

                                    ctrCnt += 1
                                    CtrlArrange_Set(WorkLBL1, MyTemplate(i)) '★コントロールレイアウト情報

                                Case "BUTTON"
                                    ' A button row is drawn as a Label with centered text in
                                    ' system control colors. Slots 11 and 12, applied below,
                                    ' replace those colors when they are filled. No Tag is set for
                                    ' this kind.
                                    WorkLBL2 = New Label
                                    WorkLBL2.BorderStyle = BorderStyle.FixedSingle
                                    WorkLBL2.TextAlign = ContentAlignment.MiddleCenter
                                    WorkLBL2.ForeColor = SystemColors.ControlText
                                    WorkLBL2.BackColor = SystemColors.Control

                                    WorkLBL2.Name = .M91_Yobi(3)
                                    WorkLBL2.Text = .M91_Yobi(4)    '初期値(ラベル)
                                    WorkLBL2.Left = Val(.M91_Yobi(5))
                                    WorkLBL2.Top = Val(.M91_Yobi(6))
                                    WorkLBL2.Width = Val(.M91_Yobi(7))
                                    WorkLBL2.Height = Val(.M91_Yobi(8))
                                    WorkColor = .M91_Yobi(11).Trim
                                    If WorkColor <> "" Then
                                        WorkLBL2.ForeColor = System.Drawing.ColorTranslator.FromHtml(WorkColor)
                                    End If
                                    WorkColor = .M91_Yobi(12).Trim
                                    If WorkColor <> "" Then
                                        WorkLBL2.BackColor = System.Drawing.ColorTranslator.FromHtml(WorkColor)
                                    End If
                                    WorkfontName = .M91_Yobi(13).Trim
                                    'フォント名称の取得
                                    If WorkfontName <> "" Then
                                    Else
                                        'デフォルト設定
                                        WorkfontName = DEFAULT_FONT_NAME
                                    End If
                                    'フォントサイズの取得
                                    wYobi2 = .M91_Yobi(14).Trim
                                    If IsNumeric(wYobi2) AndAlso Val(wYobi2) > 0 Then
                                        WorkfontSize = wYobi2
                                    Else
                                        'デフォルト設定
                                        WorkfontSize = DEFAULT_FONT_SIZE
                                    End If
                                    WorkLBL2.Font = New System.Drawing.Font(WorkfontName, WorkfontSize, FontStyle.Regular) 'FontName & FontSize)
                                    If WorkfontName <> "" AndAlso FontHistory.Contains(WorkfontName) = False Then
                                        ReDim Preserve FontHistory(FontHistory_Cnt)
                                        FontHistory(FontHistory_Cnt) = WorkfontName
                                        FontHistory_Cnt += 1
                                    End If
                                    Select Case .M91_Yobi(16).Trim.ToUpper
                                        Case "FALSE", "0"

                                    End Select
                                    '入力シーケンス
                                    wYobi3 = .M91_Yobi(23).Trim
                                    ' Input order uses the same CInt-or-counter rule as the other
                                    ' kinds.
                                    If IsNumeric(wYobi3) Then
                                        WorkLBL2.TabIndex = CInt(.M91_Yobi(23))
                                    Else
                                        WorkLBL2.TabIndex = WorkTabIndex
                                        WorkTabIndex += 1
                                    End If
                                    AddHandler WorkLBL2.MouseDown, AddressOf Ctrl_MouseDown
                                    AddHandler WorkLBL2.MouseMove, AddressOf Ctrl_MouseMove
                                    AddHandler WorkLBL2.MouseUp, AddressOf Ctrl_MouseUp
                                    Mytab.Controls.Add(WorkLBL2)

                                    ctrCnt += 1
                                    ' Layout information is applied after the Label is added, as
                                    ' in every other branch.
                                    CtrlArrange_Set(WorkLBL2, MyTemplate(i)) '★コントロールレイアウト情報

                                    '変数定義 '連携
                                    wYobi1 = .M91_Yobi(21).Trim.ToUpper
                                    ' The file-search link is the only link kind checked for
                                    ' buttons. It stores slot 22 under the button name in Ht_File
                                    ' and keeps the first entry for each name.
                                    If wYobi1 = "連携:FILESEARCH" Then
                                        If Ht_File.Contains(WorkLBL2.Name) = False Then
                                            Ht_File.Add(WorkLBL2.Name, .M91_Yobi(22))
                                        End If

                                    End If

                                ' A row with a blank type adds nothing, and the loop continues
                                ' with the next row.
                                Case ""

                                ' An unknown type shows an information message naming the key, row
                                ' number and type; the loop then continues, so the other rows are
                                ' still built.
                                Case Else
                                    'エラー
                                    MessageBox.Show("未対応のコントロールです。マスタ設定を確認して下さい。" & vbCrLf &
                                            SearchStr & "(" & MyTemplate(i).M91_number & ") 種別:" & MyTemplate(i).M91_Yobi(2), "入力画面作成", MessageBoxButtons.OK, MessageBoxIcon.Information)

                            End Select
                        End If
                    End With
                End If
            Next
            '
        Catch ex As Exception
            ' Any exception inside the loop, such as an unparsable color or a failed font, lands
            ' here. Rows after the failing one are not processed, while controls already added
            ' stay on the page. The message shows the progress text and the exception text.
            MessageBox.Show("入力画面作成中にエラーが発生しました。マスタ設定を確認して下さい。" & vbCrLf &
                            MyExeName & vbCrLf & ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub
End Class
