' Adds one layout control to the selected page of TabControl1, either as a new control centred on
' the page or as a copy of an existing CtrlArrange entry shifted 20 pixels. Each branch fills a
' CtrlArrange_Type record and builds a matching WinForms control from it. It then attaches the
' shared Ctrl_MouseDown, Ctrl_MouseMove and Ctrl_MouseUp handlers, puts the control on BaseTabPage
' and appends the record to CtrlArrange. The common tail adds the new name to CmbControls and
' passes it to GridProperty_Disp. Every branch grows the CtrlArrange array and the CtrlArrangeCnt
' count together.
Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form

    'UI関連

    'レイアウト情報

    'コントロール追加
    Private Sub Control_Add(ByVal ctrlType As String, Optional ByVal mode As String = "", Optional optValue As Integer = -1)
        ' ctrlType is matched without regard to case. mode must be exactly "Copy" (case-sensitive)
        ' to make a copy, and optValue is then the CtrlArrange index of the source entry, so its
        ' default of -1 fails inside the Try. The guard refuses any page whose Control_Count is
        ' below 1; the message says the tab must first be initialised and its Line range changed
        ' in the master settings.
        If Control_Count(TabControl1.SelectedIndex) < 1 Then
            MessageBox.Show("このページに追加するにはマスタ設定でタブの初期化とLineの範囲変更が必要です。", "コントロール追加", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' SelectedIndex starts at zero but records number their tabs from 1, so the second tab
        ' gives tabNo 2 and name prefixes such as Lbl2.
        Dim tabNo = 1 + TabControl1.SelectedIndex

        Dim ctl As New CtrlArrange_Type
        ' Each branch calls Clear on this record. In Copy mode the branch then replaces it with
        ' the source entry, so only the fields assigned after that point differ from the source.
        ctl = Nothing

        Try
            Select Case ctrlType.ToUpper
                Case "LABEL"
                    Dim lbl As New Label()
                    ctl.Clear()
                    If mode = "Copy" Then
                        ' A copy takes every field of the source first. It then gets new TabNo,
                        ' Number, Line, TabIndex, CtrlType and CtrlName values, so its text, size,
                        ' colours, font and TextFormat come from the source.
                        ctl = CtrlArrange(optValue)
                    End If
                    ctl.TabNo = tabNo
                    ctl.Number = GetNewCtrlNumber(tabNo, "Number")
                    ctl.Line = GetNewCtrlNumber(tabNo, "Line")
                    ' Number and Line come from GetNewCtrlNumber for this tab, but a label gets
                    ' TabIndex 0 instead of a new value, as a picture box does further down.
                    ctl.TabIndex = 0
                    ctl.CtrlType = "Label"
                    ctl.CtrlName = GetNewCtrlName("Lbl" & tabNo)
                    If mode = "Copy" Then
                        ' A copy is placed 20 pixels right of and below its source, so a source at
                        ' Left 100, Top 50 gives a copy at 120, 70 rather than directly on top of
                        ' it.
                        ctl.CtrlLeft += 20
                        ctl.CtrlTop += 20
                        ctl.Status = "Add(Copy)"
                    Else
                        ctl.CtrlText = ctl.CtrlName
                        ctl.CtrlWidth = 145
                        ctl.CtrlHeight = 23
                        ' A new control is centred in BaseTabPage. With a client area 600 wide,
                        ' Left is 300 - 72.5 = 227.5 before it is stored in CtrlLeft, and Top is
                        ' worked out the same way from the height and 23.
                        ctl.CtrlLeft = (BaseTabPage.ClientRectangle.Width / 2) - ctl.CtrlWidth / 2
                        ctl.CtrlTop = (BaseTabPage.ClientRectangle.Height / 2) - ctl.CtrlHeight / 2
                        ctl.Status = "Add"
                    End If
                    ' Colours and font are set only when blank, so a copy keeps its source's
                    ' values. ColorTranslator.FromHtml later reads these strings; it accepts named
                    ' colours such as Black as well as hex forms, and a string it cannot read
                    ' throws into the Catch.
                    If ctl.ForeColor.Trim = "" Then ctl.ForeColor = "Black"
                    If ctl.BackColor.Trim = "" Then ctl.BackColor = "LightYellow"
                    If ctl.FontName.Trim = "" Then ctl.FontName = DEFAULT_FONT_NAME
                    If ctl.FontSize <= 0 Then ctl.FontSize = DEFAULT_FONT_SIZE
                    ctl.Ctrl = lbl
                    lbl.Name = ctl.CtrlName
                    lbl.Text = ctl.CtrlText
                    lbl.Width = ctl.CtrlWidth
                    lbl.Height = ctl.CtrlHeight
                    lbl.Left = ctl.CtrlLeft
                    lbl.Top = ctl.CtrlTop
                    lbl.ForeColor = ColorTranslator.FromHtml(ctl.ForeColor)
                    lbl.BackColor = ColorTranslator.FromHtml(ctl.BackColor)
                    ' The font is always rebuilt with FontStyle.Regular, so no font style carries
                    ' over from a copied source.
                    lbl.Font = New Font(ctl.FontName, ctl.FontSize, FontStyle.Regular)
                    ' Only the label branch reads TextFormat. A value containing 右寄せ
                    ' (right-aligned) sets the text to MiddleRight; otherwise the Label keeps its
                    ' default alignment.
                    If ctl.TextFormat.Contains("右寄せ") Then
                        lbl.TextAlign = ContentAlignment.MiddleRight
                    End If
                    ' All branches attach the same three mouse handlers, so mouse handling on the
                    ' page does not depend on the control type.
                    AddHandler lbl.MouseDown, AddressOf Ctrl_MouseDown
                    AddHandler lbl.MouseMove, AddressOf Ctrl_MouseMove
                    AddHandler lbl.MouseUp, AddressOf Ctrl_MouseUp
                    BaseTabPage.Controls.Add(lbl)
                    ' BringToFront puts the new control on top of the page's stack of controls, so
                    ' a copy offset by 20 pixels is drawn over its source, not under it.
                    lbl.BringToFront()
                    ' ReDim Preserve resizes the array to CtrlArrangeCnt + 1 elements and keeps
                    ' the existing entries. With a count of 5 the array gets indexes 0 to 5, the
                    ' record goes to index 5 and the count becomes 6, so after each add the count
                    ' matches the array length.
                    ReDim Preserve CtrlArrange(CtrlArrangeCnt)
                    CtrlArrange(CtrlArrangeCnt) = ctl
                    CtrlArrangeCnt += 1

                Case "TEXTBOX"
                    ' A bordered Label shows the text box on the page, while the record's CtrlType
                    ' says TextBox. Unlike the label branch, this one gets a new TabIndex.
                    Dim txt As New Label
                    txt.BorderStyle = BorderStyle.FixedSingle
                    ctl.Clear()
                    If mode = "Copy" Then
                        ctl = CtrlArrange(optValue)
                    End If
                    ctl.TabNo = tabNo
                    ctl.Number = GetNewCtrlNumber(tabNo, "Number")
                    ctl.Line = GetNewCtrlNumber(tabNo, "Line")
                    ctl.TabIndex = GetNewCtrlNumber(tabNo, "TabIndex")
                    ctl.CtrlType = "TextBox"
                    ctl.CtrlName = GetNewCtrlName("Txt" & tabNo)
                    If mode = "Copy" Then
                        ctl.CtrlLeft += 20
                        ctl.CtrlTop += 20
                        ctl.Status = "Add(Copy)"
                    Else
                        ' A new text box starts with empty text and a size of 200 by 23. Its
                        ' default background below is White, not the label's LightYellow.
                        ctl.CtrlText = ""
                        ctl.CtrlWidth = 200
                        ctl.CtrlHeight = 23
                        ctl.CtrlLeft = (BaseTabPage.ClientRectangle.Width / 2) - ctl.CtrlWidth / 2
                        ctl.CtrlTop = (BaseTabPage.ClientRectangle.Height / 2) - ctl.CtrlHeight / 2
                        ctl.Status = "Add"
                    End If
                    If ctl.ForeColor.Trim = "" Then ctl.ForeColor = "Black"
                    If ctl.BackColor.Trim = "" Then ctl.BackColor = "White"
                    If ctl.FontName.Trim = "" Then ctl.FontName = DEFAULT_FONT_NAME
                    If ctl.FontSize <= 0 Then ctl.FontSize = DEFAULT_FONT_SIZE
                    ctl.Ctrl = txt
                    txt.Name = ctl.CtrlName
                    txt.Text = ctl.CtrlText
                    txt.Width = ctl.CtrlWidth
                    txt.Height = ctl.CtrlHeight
                    txt.Left = ctl.CtrlLeft
                    txt.Top = ctl.CtrlTop
                    txt.ForeColor = ColorTranslator.FromHtml(ctl.ForeColor)
                    txt.BackColor = ColorTranslator.FromHtml(ctl.BackColor)
                    txt.Font = New Font(ctl.FontName, ctl.FontSize, FontStyle.Regular)
                    AddHandler txt.MouseDown, AddressOf Ctrl_MouseDown
                    AddHandler txt.MouseMove, AddressOf Ctrl_MouseMove
                    AddHandler txt.MouseUp, AddressOf Ctrl_MouseUp
                    BaseTabPage.Controls.Add(txt)
                    txt.BringToFront()
                    ReDim Preserve CtrlArrange(CtrlArrangeCnt)
                    CtrlArrange(CtrlArrangeCnt) = ctl
                    CtrlArrangeCnt += 1

                Case "CHECKBOX"
                    Dim chk As New CheckBox
                    ctl.Clear()
                    If mode = "Copy" Then
                        ctl = CtrlArrange(optValue)
                    End If
                    ctl.TabNo = tabNo
                    ctl.Number = GetNewCtrlNumber(tabNo, "Number")
                    ctl.Line = GetNewCtrlNumber(tabNo, "Line")
                    ctl.TabIndex = GetNewCtrlNumber(tabNo, "TabIndex")
                    ctl.CtrlType = "CheckBox"
                    ctl.CtrlName = GetNewCtrlName("Chk" & tabNo)
                    If mode = "Copy" Then
                        ctl.CtrlLeft += 20
                        ctl.CtrlTop += 20
                        ctl.Status = "Add(Copy)"
                    Else
                        ' A check box is an actual CheckBox control. A new one shows its generated
                        ' name as its text and defaults to a WhiteSmoke background.
                        ctl.CtrlText = ctl.CtrlName
                        ctl.CtrlWidth = 145
                        ctl.CtrlHeight = 23
                        ctl.CtrlLeft = (BaseTabPage.ClientRectangle.Width / 2) - ctl.CtrlWidth / 2
                        ctl.CtrlTop = (BaseTabPage.ClientRectangle.Height / 2) - ctl.CtrlHeight / 2
                        ctl.Status = "Add"
                    End If
                    If ctl.ForeColor.Trim = "" Then ctl.ForeColor = "Black"
                    If ctl.BackColor.Trim = "" Then ctl.BackColor = "WhiteSmoke"
                    If ctl.FontName.Trim = "" Then ctl.FontName = DEFAULT_FONT_NAME
                    If ctl.FontSize <= 0 Then ctl.FontSize = DEFAULT_FONT_SIZE
                    ctl.Ctrl = chk
                    chk.Name = ctl.CtrlName
                    chk.Text = ctl.CtrlText
                    chk.Width = ctl.CtrlWidth
                    chk.Height = ctl.CtrlHeight
                    chk.Left = ctl.CtrlLeft
                    chk.Top = ctl.CtrlTop
                    chk.ForeColor = ColorTranslator.FromHtml(ctl.ForeColor)
                    chk.BackColor = ColorTranslator.FromHtml(ctl.BackColor)
                    chk.Font = New Font(ctl.FontName, ctl.FontSize, FontStyle.Regular)
                    AddHandler chk.MouseDown, AddressOf Ctrl_MouseDown
                    AddHandler chk.MouseMove, AddressOf Ctrl_MouseMove
                    AddHandler chk.MouseUp, AddressOf Ctrl_MouseUp
                    BaseTabPage.Controls.Add(chk)
                    chk.BringToFront()
                    ReDim Preserve CtrlArrange(CtrlArrangeCnt)
                    CtrlArrange(CtrlArrangeCnt) = ctl
                    CtrlArrangeCnt += 1

                Case "COMBOBOX"
                    Dim cmb As New ComboBox
                    ' DropDownList stops the combo box from taking typed text, so its Text is
                    ' cleared below and its contents come only from Items.
                    cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    ctl.Clear()
                    If mode = "Copy" Then
                        ctl = CtrlArrange(optValue)
                    End If
                    ctl.TabNo = tabNo
                    ctl.Number = GetNewCtrlNumber(tabNo, "Number")
                    ctl.Line = GetNewCtrlNumber(tabNo, "Line")
                    ctl.TabIndex = GetNewCtrlNumber(tabNo, "TabIndex")
                    ctl.CtrlType = "ComboBox"
                    ctl.CtrlName = GetNewCtrlName("Cmb" & tabNo)
                    If mode = "Copy" Then
                        ctl.CtrlLeft += 20
                        ctl.CtrlTop += 20
                        ctl.Status = "Add(Copy)"
                    Else
                        ctl.CtrlText = ""
                        ctl.CtrlWidth = 120
                        ctl.CtrlHeight = 23
                        ctl.CtrlLeft = (BaseTabPage.ClientRectangle.Width / 2) - ctl.CtrlWidth / 2
                        ctl.CtrlTop = (BaseTabPage.ClientRectangle.Height / 2) - ctl.CtrlHeight / 2
                        ' A new combo box clears both colour names, so the defaults below always
                        ' apply to it: Black on WhiteSmoke.
                        ctl.ForeColor = ""
                        ctl.BackColor = ""
                        ctl.Status = "Add"
                    End If
                    If ctl.ForeColor.Trim = "" Then ctl.ForeColor = "Black"
                    If ctl.BackColor.Trim = "" Then ctl.BackColor = "WhiteSmoke"
                    If ctl.FontName.Trim = "" Then ctl.FontName = DEFAULT_FONT_NAME
                    If ctl.FontSize <= 0 Then ctl.FontSize = DEFAULT_FONT_SIZE
                    ctl.Ctrl = cmb
                    cmb.Name = ctl.CtrlName
                    cmb.Text = ""
                    cmb.Width = ctl.CtrlWidth
                    cmb.Height = ctl.CtrlHeight
                    cmb.Left = ctl.CtrlLeft
                    cmb.Top = ctl.CtrlTop
                    cmb.ForeColor = ColorTranslator.FromHtml(ctl.ForeColor)
                    cmb.BackColor = ColorTranslator.FromHtml(ctl.BackColor)
                    cmb.Font = New Font(ctl.FontName, ctl.FontSize, FontStyle.Regular)
                    ' Items are copied only when CtrlText is not empty. A new combo box has
                    ' CtrlText set to empty, so this runs only in Copy mode, where optValue points
                    ' to the source and its Ctrl is cast back to ComboBox.
                    If ctl.CtrlText <> "" Then
                        cmb.Items.AddRange(CType(CtrlArrange(optValue).Ctrl, ComboBox).Items.Cast(Of Object).ToArray)
                    End If
                    AddHandler cmb.MouseDown, AddressOf Ctrl_MouseDown
                    AddHandler cmb.MouseMove, AddressOf Ctrl_MouseMove
                    AddHandler cmb.MouseUp, AddressOf Ctrl_MouseUp
                    BaseTabPage.Controls.Add(cmb)
                    cmb.BringToFront()
                    ReDim Preserve CtrlArrange(CtrlArrangeCnt)
                    CtrlArrange(CtrlArrangeCnt) = ctl
                    CtrlArrangeCnt += 1

                Case "PICTUREBOX"
                    Dim pic As New PictureBox
                    ' The picture is shown with Zoom scaling and a single border. No foreground
                    ' colour is set for this type.
                    pic.SizeMode = PictureBoxSizeMode.Zoom
                    pic.BorderStyle = BorderStyle.FixedSingle
                    ctl.Clear()
                    If mode = "Copy" Then
                        ctl = CtrlArrange(optValue)
                    End If
                    ctl.TabNo = tabNo
                    ctl.Number = GetNewCtrlNumber(tabNo, "Number")
                    ctl.Line = GetNewCtrlNumber(tabNo, "Line")
                    ctl.TabIndex = 0
                    ctl.CtrlType = "PictureBox"
                    ctl.CtrlName = GetNewCtrlName("Pic" & tabNo)
                    If mode = "Copy" Then
                        ctl.CtrlLeft += 20
                        ctl.CtrlTop += 20
                        ctl.Status = "Add(Copy)"
                    Else
                        ctl.CtrlText = ""
                        ctl.CtrlWidth = 120
                        ctl.CtrlHeight = 120
                        ctl.CtrlLeft = (BaseTabPage.ClientRectangle.Width / 2) - ctl.CtrlWidth / 2
                        ctl.CtrlTop = (BaseTabPage.ClientRectangle.Height / 2) - ctl.CtrlHeight / 2
                        ctl.ForeColor = ""
                        ctl.BackColor = ""
                        ctl.Status = "Add"
                    End If
                    If ctl.FontName.Trim = "" Then ctl.FontName = DEFAULT_FONT_NAME
                    If ctl.FontSize <= 0 Then ctl.FontSize = DEFAULT_FONT_SIZE
                    ctl.Ctrl = pic
                    pic.Name = ctl.CtrlName
                    pic.Width = ctl.CtrlWidth
                    pic.Height = ctl.CtrlHeight
                    pic.Left = ctl.CtrlLeft
                    pic.Top = ctl.CtrlTop
                    ' A blank BackColor is shown as White on the control but stays blank in the
                    ' record, unlike the label, text box and check box branches, which write the
                    ' default name back.
                    If ctl.BackColor.Trim = "" Then
                        pic.BackColor = Color.White
                    Else
                        pic.BackColor = ColorTranslator.FromHtml(ctl.BackColor)
                    End If
                    pic.Font = New Font(ctl.FontName, ctl.FontSize, FontStyle.Regular)
                    ' For a picture box, CtrlText holds the image source. CreateImage turns the
                    ' trimmed value into the background image, shown with Zoom layout, and nothing
                    ' is loaded when the value is blank.
                    If ctl.CtrlText.Trim <> "" Then
                        pic.BackgroundImage = CreateImage(ctl.CtrlText.Trim)
                        pic.BackgroundImageLayout = ImageLayout.Zoom
                    End If
                    AddHandler pic.MouseDown, AddressOf Ctrl_MouseDown
                    AddHandler pic.MouseMove, AddressOf Ctrl_MouseMove
                    AddHandler pic.MouseUp, AddressOf Ctrl_MouseUp
                    BaseTabPage.Controls.Add(pic)
                    pic.BringToFront()
                    ReDim Preserve CtrlArrange(CtrlArrangeCnt)
                    CtrlArrange(CtrlArrangeCnt) = ctl
                    CtrlArrangeCnt += 1

                Case "WEBBROWSER"
                    ' A bordered Label shows the web browser on the page, while CtrlType still
                    ' records WebBrowser. A new one is 200 by 200, and its Text is never set here.
                    Dim web As New Label
                    web.BorderStyle = BorderStyle.FixedSingle
                    ctl.Clear()
                    If mode = "Copy" Then
                        ctl = CtrlArrange(optValue)
                    End If
                    ctl.TabNo = tabNo
                    ctl.Number = GetNewCtrlNumber(tabNo, "Number")
                    ctl.Line = GetNewCtrlNumber(tabNo, "Line")
                    ctl.TabIndex = GetNewCtrlNumber(tabNo, "TabIndex")
                    ctl.CtrlType = "WebBrowser"
                    ctl.CtrlName = GetNewCtrlName("Web" & tabNo)
                    If mode = "Copy" Then
                        ctl.CtrlLeft += 20
                        ctl.CtrlTop += 20
                        ctl.Status = "Add(Copy)"
                    Else
                        ctl.CtrlText = ""
                        ctl.CtrlWidth = 200
                        ctl.CtrlHeight = 200
                        ctl.CtrlLeft = (BaseTabPage.ClientRectangle.Width / 2) - ctl.CtrlWidth / 2
                        ctl.CtrlTop = (BaseTabPage.ClientRectangle.Height / 2) - ctl.CtrlHeight / 2
                        ctl.ForeColor = ""
                        ctl.BackColor = ""
                        ctl.Status = "Add"
                    End If
                    If ctl.FontName.Trim = "" Then ctl.FontName = DEFAULT_FONT_NAME
                    If ctl.FontSize <= 0 Then ctl.FontSize = DEFAULT_FONT_SIZE
                    ctl.Ctrl = web
                    web.Name = ctl.CtrlName
                    web.Width = ctl.CtrlWidth
                    web.Height = ctl.CtrlHeight
                    web.Left = ctl.CtrlLeft
                    web.Top = ctl.CtrlTop
                    ' Blank colours fall back to the system control colours on the Label only, so
                    ' the record keeps them blank; the button branch does the same.
                    If ctl.ForeColor.Trim = "" Then
                        web.ForeColor = SystemColors.ControlText
                    Else
                        web.ForeColor = ColorTranslator.FromHtml(ctl.ForeColor)
                    End If
                    If ctl.BackColor.Trim = "" Then
                        web.BackColor = SystemColors.Control
                    Else
                        web.BackColor = ColorTranslator.FromHtml(ctl.BackColor)
                    End If
                    web.Font = New Font(ctl.FontName, ctl.FontSize, FontStyle.Regular)
                    AddHandler web.MouseDown, AddressOf Ctrl_MouseDown
                    AddHandler web.MouseMove, AddressOf Ctrl_MouseMove
                    AddHandler web.MouseUp, AddressOf Ctrl_MouseUp
                    BaseTabPage.Controls.Add(web)
                    web.BringToFront()
                    ReDim Preserve CtrlArrange(CtrlArrangeCnt)
                    CtrlArrange(CtrlArrangeCnt) = ctl
                    CtrlArrangeCnt += 1

                Case "BUTTON"
                    ' The button is also a bordered Label, with its text centred. A new one is 50
                    ' wide and shows its generated name.
                    Dim btn As New Label
                    btn.BorderStyle = BorderStyle.FixedSingle
                    btn.TextAlign = ContentAlignment.MiddleCenter
                    ctl.Clear()
                    If mode = "Copy" Then
                        ctl = CtrlArrange(optValue)
                    End If
                    ctl.TabNo = tabNo
                    ctl.Number = GetNewCtrlNumber(tabNo, "Number")
                    ctl.Line = GetNewCtrlNumber(tabNo, "Line")
                    ctl.TabIndex = GetNewCtrlNumber(tabNo, "TabIndex")
                    ctl.CtrlType = "Button"
                    ctl.CtrlName = GetNewCtrlName("Btn" & tabNo)
                    If mode = "Copy" Then
                        ctl.CtrlLeft += 20
                        ctl.CtrlTop += 20
                        ctl.Status = "Add(Copy)"
                    Else
                        ctl.CtrlText = ctl.CtrlName
                        ctl.CtrlWidth = 50
                        ctl.CtrlHeight = 23
                        ctl.CtrlLeft = (BaseTabPage.ClientRectangle.Width / 2) - ctl.CtrlWidth / 2
                        ctl.CtrlTop = (BaseTabPage.ClientRectangle.Height / 2) - ctl.CtrlHeight / 2
                        ctl.ForeColor = ""
                        ctl.BackColor = ""
                        ctl.Status = "Add"
                    End If
                    If ctl.FontName.Trim = "" Then ctl.FontName = DEFAULT_FONT_NAME
                    If ctl.FontSize <= 0 Then ctl.FontSize = DEFAULT_FONT_SIZE
                    ctl.Ctrl = btn
                    btn.Name = ctl.CtrlName
                    btn.Text = ctl.CtrlText
                    btn.Width = ctl.CtrlWidth
                    btn.Height = ctl.CtrlHeight
                    btn.Left = ctl.CtrlLeft
                    btn.Top = ctl.CtrlTop
                    If ctl.ForeColor.Trim = "" Then
                        btn.ForeColor = SystemColors.ControlText
                    Else
                        btn.ForeColor = ColorTranslator.FromHtml(ctl.ForeColor)
                    End If
                    If ctl.BackColor.Trim = "" Then
                        btn.BackColor = SystemColors.Control
                    Else
                        btn.BackColor = ColorTranslator.FromHtml(ctl.BackColor)
                    End If
                    btn.Font = New Font(ctl.FontName, ctl.FontSize, FontStyle.Regular)
                    AddHandler btn.MouseDown, AddressOf Ctrl_MouseDown
                    AddHandler btn.MouseMove, AddressOf Ctrl_MouseMove
                    AddHandler btn.MouseUp, AddressOf Ctrl_MouseUp
                    BaseTabPage.Controls.Add(btn)
                    btn.BringToFront()
                    ReDim Preserve CtrlArrange(CtrlArrangeCnt)
                    CtrlArrange(CtrlArrangeCnt) = ctl
                    CtrlArrangeCnt += 1

                ' An unknown type returns before CmbControls and the property grid are touched, so
                ' nothing is added anywhere.
                Case Else
                    Exit Sub

            End Select

            ' This runs only after a branch has appended its record. The name is added to the
            ' CmbControls list and passed to GridProperty_Disp.
            CmbControls.Items.Add(ctl.CtrlName)

            GridProperty_Disp(ctl.CtrlName)


        Catch ex As Exception
            ' Any failure, such as a colour string that cannot be read or an optValue outside the
            ' array, is shown with the exception's Message as the text and its Source as the
            ' caption, and the add stops at the step that failed.
            MessageBox.Show("コントロールを追加できません。" & ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Class
