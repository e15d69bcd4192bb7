Partial Class TemplateBuilder
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        TabControl1 = New TabControl()
        TabPage1 = New TabPage()
        TabPage2 = New TabPage()
        TabPage3 = New TabPage()
        TabPage4 = New TabPage()
        TabPage5 = New TabPage()
        BtnOK = New Button()
        GridProperty = New DataGridView()
        Column1 = New DataGridViewTextBoxColumn()
        Column2 = New DataGridViewTextBoxColumn()
        CmbControls = New ComboBox()
        ShapeHandleL = New Label()
        ShapeHandleU = New Label()
        ShapeHandleR = New Label()
        ShapeHandleD = New Label()
        ShapeFrameR = New Label()
        ShapeFrameL = New Label()
        ShapeFrameD = New Label()
        ShapeFrameU = New Label()
        TxtDummy = New TextBox()
        Panel1 = New Panel()
        LblPropertyMsg = New Label()
        LblPropertyHeader = New Label()
        BtnAdd1 = New Button()
        Label1 = New Label()
        BtnAdd2 = New Button()
        BtnAdd3 = New Button()
        BtnAdd4 = New Button()
        BtnAdd5 = New Button()
        BtnAdd6 = New Button()
        BtnAdd7 = New Button()
        Panel2 = New Panel()
        LblConfigName = New Label()
        LblLine = New Label()
        MenuCtrl = New ContextMenuStrip(components)
        ChkLock = New CheckBox()
        LblMultiSelect = New Label()
        LblRectU = New Label()
        LblRectD = New Label()
        LblRectR = New Label()
        LblRectL = New Label()
        BtnSave = New Button()
        BtnCopy = New Button()
        Panel3 = New Panel()
        BtnItemEdit = New Button()
        BtnDelete = New Button()
        BtnFormSize = New Button()
        LblFormSizeR = New Label()
        LblFormSizeD = New Label()
        PnlFormSize = New Panel()
        LblFormSizeClose = New Label()
        BtnFormSizeReset = New Button()
        BtnFormSizeOK = New Button()
        LblFormWidth = New Label()
        LblFormHeight = New Label()
        BtnUndo = New Button()
        ToolTipMain = New ToolTip(components)
        MenuProperty = New ContextMenuStrip(components)
        TabControl1.SuspendLayout()
        CType(GridProperty, ComponentModel.ISupportInitialize).BeginInit()
        Panel1.SuspendLayout()
        Panel2.SuspendLayout()
        Panel3.SuspendLayout()
        PnlFormSize.SuspendLayout()
        SuspendLayout()
        ' 
        ' TabControl1
        ' 
        TabControl1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Controls.Add(TabPage3)
        TabControl1.Controls.Add(TabPage4)
        TabControl1.Controls.Add(TabPage5)
        TabControl1.Font = New Font("Meiryo UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        TabControl1.ItemSize = New Size(74, 22)
        TabControl1.Location = New Point(4, 63)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(1088, 687)
        TabControl1.TabIndex = 1
        ' 
        ' TabPage1
        ' 
        TabPage1.Location = New Point(4, 26)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(3)
        TabPage1.Size = New Size(1080, 657)
        TabPage1.TabIndex = 1
        TabPage1.Text = "TabPage1"
        TabPage1.UseVisualStyleBackColor = True
        ' 
        ' TabPage2
        ' 
        TabPage2.Location = New Point(4, 26)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New Padding(3)
        TabPage2.Size = New Size(1080, 657)
        TabPage2.TabIndex = 2
        TabPage2.Text = "TabPage2"
        TabPage2.UseVisualStyleBackColor = True
        ' 
        ' TabPage3
        ' 
        TabPage3.Location = New Point(4, 26)
        TabPage3.Name = "TabPage3"
        TabPage3.Padding = New Padding(3)
        TabPage3.Size = New Size(1080, 657)
        TabPage3.TabIndex = 3
        TabPage3.Text = "TabPage3"
        TabPage3.UseVisualStyleBackColor = True
        ' 
        ' TabPage4
        ' 
        TabPage4.Location = New Point(4, 26)
        TabPage4.Name = "TabPage4"
        TabPage4.Padding = New Padding(3)
        TabPage4.Size = New Size(1080, 657)
        TabPage4.TabIndex = 4
        TabPage4.Text = "TabPage4"
        TabPage4.UseVisualStyleBackColor = True
        ' 
        ' TabPage5
        ' 
        TabPage5.Location = New Point(4, 26)
        TabPage5.Name = "TabPage5"
        TabPage5.Padding = New Padding(3)
        TabPage5.Size = New Size(1080, 657)
        TabPage5.TabIndex = 5
        TabPage5.Text = "TabPage5"
        TabPage5.UseVisualStyleBackColor = True
        ' 
        ' BtnOK
        ' 
        BtnOK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BtnOK.Font = New Font("Meiryo UI", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnOK.Location = New Point(1294, 2)
        BtnOK.Name = "BtnOK"
        BtnOK.Size = New Size(101, 39)
        BtnOK.TabIndex = 376
        BtnOK.Text = "保存"
        BtnOK.UseVisualStyleBackColor = True
        ' 
        ' GridProperty
        ' 
        GridProperty.AllowUserToAddRows = False
        GridProperty.AllowUserToDeleteRows = False
        GridProperty.AllowUserToResizeRows = False
        GridProperty.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        GridProperty.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        GridProperty.ColumnHeadersVisible = False
        GridProperty.Columns.AddRange(New DataGridViewColumn() {Column1, Column2})
        GridProperty.Location = New Point(3, 37)
        GridProperty.Name = "GridProperty"
        GridProperty.RowHeadersVisible = False
        GridProperty.RowTemplate.Height = 21
        GridProperty.Size = New Size(312, 634)
        GridProperty.TabIndex = 1003
        ' 
        ' Column1
        ' 
        Column1.HeaderText = "Column1"
        Column1.Name = "Column1"
        Column1.ReadOnly = True
        Column1.Width = 145
        ' 
        ' Column2
        ' 
        Column2.HeaderText = "Column2"
        Column2.Name = "Column2"
        Column2.Width = 145
        ' 
        ' CmbControls
        ' 
        CmbControls.DropDownStyle = ComboBoxStyle.DropDownList
        CmbControls.Font = New Font("Meiryo UI", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        CmbControls.FormattingEnabled = True
        CmbControls.Location = New Point(4, 3)
        CmbControls.Name = "CmbControls"
        CmbControls.Size = New Size(169, 27)
        CmbControls.Sorted = True
        CmbControls.TabIndex = 1004
        ' 
        ' ShapeHandleL
        ' 
        ShapeHandleL.BackColor = Color.Gold
        ShapeHandleL.BorderStyle = BorderStyle.FixedSingle
        ShapeHandleL.Cursor = Cursors.SizeWE
        ShapeHandleL.Location = New Point(1164, 14)
        ShapeHandleL.Name = "ShapeHandleL"
        ShapeHandleL.Size = New Size(8, 8)
        ShapeHandleL.TabIndex = 1082
        ShapeHandleL.Visible = False
        ' 
        ' ShapeHandleU
        ' 
        ShapeHandleU.BackColor = Color.Gold
        ShapeHandleU.BorderStyle = BorderStyle.FixedSingle
        ShapeHandleU.Cursor = Cursors.SizeNS
        ShapeHandleU.Location = New Point(1180, 9)
        ShapeHandleU.Name = "ShapeHandleU"
        ShapeHandleU.Size = New Size(8, 8)
        ShapeHandleU.TabIndex = 1080
        ShapeHandleU.Visible = False
        ' 
        ' ShapeHandleR
        ' 
        ShapeHandleR.BackColor = Color.Gold
        ShapeHandleR.BorderStyle = BorderStyle.FixedSingle
        ShapeHandleR.Cursor = Cursors.SizeWE
        ShapeHandleR.Location = New Point(1192, 14)
        ShapeHandleR.Name = "ShapeHandleR"
        ShapeHandleR.Size = New Size(8, 8)
        ShapeHandleR.TabIndex = 1083
        ShapeHandleR.Visible = False
        ' 
        ' ShapeHandleD
        ' 
        ShapeHandleD.BackColor = Color.Gold
        ShapeHandleD.BorderStyle = BorderStyle.FixedSingle
        ShapeHandleD.Cursor = Cursors.SizeNS
        ShapeHandleD.Location = New Point(1180, 23)
        ShapeHandleD.Name = "ShapeHandleD"
        ShapeHandleD.Size = New Size(8, 8)
        ShapeHandleD.TabIndex = 1081
        ShapeHandleD.Visible = False
        ' 
        ' ShapeFrameR
        ' 
        ShapeFrameR.BackColor = Color.Silver
        ShapeFrameR.BorderStyle = BorderStyle.Fixed3D
        ShapeFrameR.Cursor = Cursors.Default
        ShapeFrameR.Location = New Point(1226, 15)
        ShapeFrameR.Name = "ShapeFrameR"
        ShapeFrameR.Size = New Size(2, 30)
        ShapeFrameR.TabIndex = 1087
        ShapeFrameR.Visible = False
        ' 
        ' ShapeFrameL
        ' 
        ShapeFrameL.BackColor = Color.Silver
        ShapeFrameL.BorderStyle = BorderStyle.Fixed3D
        ShapeFrameL.Cursor = Cursors.Default
        ShapeFrameL.Location = New Point(1219, 14)
        ShapeFrameL.Name = "ShapeFrameL"
        ShapeFrameL.Size = New Size(2, 30)
        ShapeFrameL.TabIndex = 1086
        ShapeFrameL.Visible = False
        ' 
        ' ShapeFrameD
        ' 
        ShapeFrameD.BackColor = Color.Silver
        ShapeFrameD.BorderStyle = BorderStyle.Fixed3D
        ShapeFrameD.Cursor = Cursors.Default
        ShapeFrameD.Location = New Point(1177, 11)
        ShapeFrameD.Name = "ShapeFrameD"
        ShapeFrameD.Size = New Size(46, 2)
        ShapeFrameD.TabIndex = 1085
        ShapeFrameD.Visible = False
        ' 
        ' ShapeFrameU
        ' 
        ShapeFrameU.BackColor = Color.Silver
        ShapeFrameU.BorderStyle = BorderStyle.Fixed3D
        ShapeFrameU.Cursor = Cursors.Default
        ShapeFrameU.Location = New Point(1177, 5)
        ShapeFrameU.Name = "ShapeFrameU"
        ShapeFrameU.Size = New Size(46, 2)
        ShapeFrameU.TabIndex = 1084
        ShapeFrameU.Visible = False
        ' 
        ' TxtDummy
        ' 
        TxtDummy.Location = New Point(1375, 111)
        TxtDummy.Name = "TxtDummy"
        TxtDummy.Size = New Size(66, 19)
        TxtDummy.TabIndex = 1089
        ' 
        ' Panel1
        ' 
        Panel1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        Panel1.BackColor = Color.FromArgb(CByte(224), CByte(224), CByte(224))
        Panel1.Controls.Add(LblPropertyMsg)
        Panel1.Controls.Add(LblPropertyHeader)
        Panel1.Controls.Add(GridProperty)
        Panel1.Controls.Add(CmbControls)
        Panel1.Location = New Point(1094, 69)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(318, 725)
        Panel1.TabIndex = 1090
        ' 
        ' LblPropertyMsg
        ' 
        LblPropertyMsg.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        LblPropertyMsg.Font = New Font("Meiryo UI", 9F)
        LblPropertyMsg.ForeColor = Color.Navy
        LblPropertyMsg.Location = New Point(4, 674)
        LblPropertyMsg.Name = "LblPropertyMsg"
        LblPropertyMsg.Size = New Size(310, 48)
        LblPropertyMsg.TabIndex = 1106
        ' 
        ' LblPropertyHeader
        ' 
        LblPropertyHeader.Font = New Font("Meiryo UI", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LblPropertyHeader.ForeColor = Color.Gray
        LblPropertyHeader.Location = New Point(179, 3)
        LblPropertyHeader.Name = "LblPropertyHeader"
        LblPropertyHeader.Size = New Size(117, 24)
        LblPropertyHeader.TabIndex = 1104
        LblPropertyHeader.Text = "複数選択モード"
        ' 
        ' BtnAdd1
        ' 
        BtnAdd1.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnAdd1.Location = New Point(48, 3)
        BtnAdd1.Name = "BtnAdd1"
        BtnAdd1.Size = New Size(62, 24)
        BtnAdd1.TabIndex = 1091
        BtnAdd1.Text = "ラベル"
        BtnAdd1.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Label1.Location = New Point(3, 8)
        Label1.Name = "Label1"
        Label1.Size = New Size(43, 15)
        Label1.TabIndex = 1092
        Label1.Text = "追加："
        ' 
        ' BtnAdd2
        ' 
        BtnAdd2.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnAdd2.Location = New Point(110, 3)
        BtnAdd2.Name = "BtnAdd2"
        BtnAdd2.Size = New Size(62, 24)
        BtnAdd2.TabIndex = 1093
        BtnAdd2.Text = "テキスト"
        BtnAdd2.UseVisualStyleBackColor = True
        ' 
        ' BtnAdd3
        ' 
        BtnAdd3.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnAdd3.Location = New Point(172, 3)
        BtnAdd3.Name = "BtnAdd3"
        BtnAdd3.Size = New Size(62, 24)
        BtnAdd3.TabIndex = 1094
        BtnAdd3.Text = "チェック"
        BtnAdd3.UseVisualStyleBackColor = True
        ' 
        ' BtnAdd4
        ' 
        BtnAdd4.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnAdd4.Location = New Point(234, 3)
        BtnAdd4.Name = "BtnAdd4"
        BtnAdd4.Size = New Size(62, 24)
        BtnAdd4.TabIndex = 1095
        BtnAdd4.Text = "コンボ"
        BtnAdd4.UseVisualStyleBackColor = True
        ' 
        ' BtnAdd5
        ' 
        BtnAdd5.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnAdd5.Location = New Point(48, 28)
        BtnAdd5.Name = "BtnAdd5"
        BtnAdd5.Size = New Size(62, 24)
        BtnAdd5.TabIndex = 1096
        BtnAdd5.Text = "ピクチャー"
        BtnAdd5.UseVisualStyleBackColor = True
        ' 
        ' BtnAdd6
        ' 
        BtnAdd6.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnAdd6.Location = New Point(110, 28)
        BtnAdd6.Name = "BtnAdd6"
        BtnAdd6.Size = New Size(62, 24)
        BtnAdd6.TabIndex = 1097
        BtnAdd6.Text = "ブラウザ"
        BtnAdd6.UseVisualStyleBackColor = True
        ' 
        ' BtnAdd7
        ' 
        BtnAdd7.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnAdd7.Location = New Point(172, 28)
        BtnAdd7.Name = "BtnAdd7"
        BtnAdd7.Size = New Size(62, 24)
        BtnAdd7.TabIndex = 1098
        BtnAdd7.Text = "ボタン"
        BtnAdd7.UseVisualStyleBackColor = True
        ' 
        ' Panel2
        ' 
        Panel2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Panel2.BackColor = Color.LightYellow
        Panel2.BorderStyle = BorderStyle.FixedSingle
        Panel2.Controls.Add(Label1)
        Panel2.Controls.Add(BtnAdd7)
        Panel2.Controls.Add(BtnAdd1)
        Panel2.Controls.Add(BtnAdd6)
        Panel2.Controls.Add(BtnAdd2)
        Panel2.Controls.Add(BtnAdd5)
        Panel2.Controls.Add(BtnAdd3)
        Panel2.Controls.Add(BtnAdd4)
        Panel2.Location = New Point(613, 0)
        Panel2.Name = "Panel2"
        Panel2.Size = New Size(316, 57)
        Panel2.TabIndex = 1099
        ' 
        ' LblConfigName
        ' 
        LblConfigName.Font = New Font("Times New Roman", 20.25F, FontStyle.Italic, GraphicsUnit.Point, CByte(0))
        LblConfigName.ForeColor = Color.Gray
        LblConfigName.Location = New Point(3, 2)
        LblConfigName.Name = "LblConfigName"
        LblConfigName.Size = New Size(352, 63)
        LblConfigName.TabIndex = 1100
        LblConfigName.Text = "Detail"
        ' 
        ' LblLine
        ' 
        LblLine.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        LblLine.AutoSize = True
        LblLine.Font = New Font("Times New Roman", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        LblLine.ForeColor = Color.Gray
        LblLine.Location = New Point(949, 68)
        LblLine.Name = "LblLine"
        LblLine.Size = New Size(77, 19)
        LblLine.TabIndex = 1101
        LblLine.Text = "Tab1 Line :"
        ' 
        ' MenuCtrl
        ' 
        MenuCtrl.Name = "MenuCtrl"
        MenuCtrl.Size = New Size(61, 4)
        ' 
        ' ChkLock
        ' 
        ChkLock.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ChkLock.Location = New Point(526, 9)
        ChkLock.Name = "ChkLock"
        ChkLock.Size = New Size(83, 38)
        ChkLock.TabIndex = 1102
        ChkLock.Text = "コントロールのロック"
        ChkLock.UseVisualStyleBackColor = True
        ' 
        ' LblMultiSelect
        ' 
        LblMultiSelect.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        LblMultiSelect.Font = New Font("Meiryo UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LblMultiSelect.ForeColor = Color.Gray
        LblMultiSelect.Location = New Point(5, 753)
        LblMultiSelect.Name = "LblMultiSelect"
        LblMultiSelect.Size = New Size(1000, 39)
        LblMultiSelect.TabIndex = 1103
        LblMultiSelect.Text = "複数選択モード："
        ' 
        ' LblRectU
        ' 
        LblRectU.BackColor = Color.Green
        LblRectU.Location = New Point(1204, 26)
        LblRectU.Name = "LblRectU"
        LblRectU.Size = New Size(10, 2)
        LblRectU.TabIndex = 1104
        LblRectU.Visible = False
        ' 
        ' LblRectD
        ' 
        LblRectD.BackColor = Color.Green
        LblRectD.Location = New Point(1204, 31)
        LblRectD.Name = "LblRectD"
        LblRectD.Size = New Size(10, 2)
        LblRectD.TabIndex = 1105
        LblRectD.Visible = False
        ' 
        ' LblRectR
        ' 
        LblRectR.BackColor = Color.Green
        LblRectR.Location = New Point(1212, 37)
        LblRectR.Name = "LblRectR"
        LblRectR.Size = New Size(2, 10)
        LblRectR.TabIndex = 1107
        LblRectR.Visible = False
        ' 
        ' LblRectL
        ' 
        LblRectL.BackColor = Color.Green
        LblRectL.Location = New Point(1204, 37)
        LblRectL.Name = "LblRectL"
        LblRectL.Size = New Size(2, 10)
        LblRectL.TabIndex = 1106
        LblRectL.Visible = False
        ' 
        ' BtnSave
        ' 
        BtnSave.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BtnSave.Font = New Font("Meiryo UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnSave.Location = New Point(1093, 2)
        BtnSave.Name = "BtnSave"
        BtnSave.Size = New Size(79, 29)
        BtnSave.TabIndex = 1108
        BtnSave.Text = "一時保存"
        BtnSave.UseVisualStyleBackColor = True
        ' 
        ' BtnCopy
        ' 
        BtnCopy.BackColor = SystemColors.Control
        BtnCopy.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnCopy.ForeColor = Color.Green
        BtnCopy.Location = New Point(3, 3)
        BtnCopy.Name = "BtnCopy"
        BtnCopy.Size = New Size(65, 24)
        BtnCopy.TabIndex = 1109
        BtnCopy.Text = "複製"
        BtnCopy.UseVisualStyleBackColor = True
        ' 
        ' Panel3
        ' 
        Panel3.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Panel3.BackColor = Color.AliceBlue
        Panel3.BorderStyle = BorderStyle.FixedSingle
        Panel3.Controls.Add(BtnItemEdit)
        Panel3.Controls.Add(BtnDelete)
        Panel3.Controls.Add(BtnCopy)
        Panel3.Location = New Point(938, 0)
        Panel3.Name = "Panel3"
        Panel3.Size = New Size(147, 57)
        Panel3.TabIndex = 1109
        ' 
        ' BtnItemEdit
        ' 
        BtnItemEdit.BackColor = SystemColors.Control
        BtnItemEdit.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnItemEdit.ForeColor = Color.FromArgb(CByte(0), CByte(0), CByte(192))
        BtnItemEdit.Location = New Point(3, 28)
        BtnItemEdit.Name = "BtnItemEdit"
        BtnItemEdit.Size = New Size(65, 24)
        BtnItemEdit.TabIndex = 1111
        BtnItemEdit.Text = "一覧編集"
        BtnItemEdit.UseVisualStyleBackColor = True
        ' 
        ' BtnDelete
        ' 
        BtnDelete.BackColor = SystemColors.Control
        BtnDelete.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnDelete.ForeColor = Color.FromArgb(CByte(192), CByte(0), CByte(0))
        BtnDelete.Location = New Point(73, 3)
        BtnDelete.Name = "BtnDelete"
        BtnDelete.Size = New Size(65, 24)
        BtnDelete.TabIndex = 1110
        BtnDelete.Text = "削除"
        BtnDelete.UseVisualStyleBackColor = True
        ' 
        ' BtnFormSize
        ' 
        BtnFormSize.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        BtnFormSize.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnFormSize.Location = New Point(1013, 750)
        BtnFormSize.Name = "BtnFormSize"
        BtnFormSize.Size = New Size(74, 29)
        BtnFormSize.TabIndex = 1110
        BtnFormSize.Text = "画面サイズ"
        BtnFormSize.UseVisualStyleBackColor = True
        ' 
        ' LblFormSizeR
        ' 
        LblFormSizeR.BackColor = Color.Tomato
        LblFormSizeR.Cursor = Cursors.SizeWE
        LblFormSizeR.Location = New Point(1237, 5)
        LblFormSizeR.Name = "LblFormSizeR"
        LblFormSizeR.Size = New Size(4, 30)
        LblFormSizeR.TabIndex = 1111
        LblFormSizeR.Visible = False
        ' 
        ' LblFormSizeD
        ' 
        LblFormSizeD.BackColor = Color.Tomato
        LblFormSizeD.Cursor = Cursors.SizeNS
        LblFormSizeD.Location = New Point(1237, 46)
        LblFormSizeD.Name = "LblFormSizeD"
        LblFormSizeD.Size = New Size(30, 4)
        LblFormSizeD.TabIndex = 1112
        LblFormSizeD.Visible = False
        ' 
        ' PnlFormSize
        ' 
        PnlFormSize.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        PnlFormSize.BackColor = Color.FromArgb(CByte(192), CByte(192), CByte(255))
        PnlFormSize.BorderStyle = BorderStyle.Fixed3D
        PnlFormSize.Controls.Add(LblFormSizeClose)
        PnlFormSize.Controls.Add(BtnFormSizeReset)
        PnlFormSize.Controls.Add(BtnFormSizeOK)
        PnlFormSize.Controls.Add(LblFormWidth)
        PnlFormSize.Controls.Add(LblFormHeight)
        PnlFormSize.Location = New Point(661, 751)
        PnlFormSize.Name = "PnlFormSize"
        PnlFormSize.Size = New Size(428, 42)
        PnlFormSize.TabIndex = 1113
        ' 
        ' LblFormSizeClose
        ' 
        LblFormSizeClose.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        LblFormSizeClose.BackColor = Color.FromArgb(CByte(224), CByte(224), CByte(224))
        LblFormSizeClose.BorderStyle = BorderStyle.FixedSingle
        LblFormSizeClose.Font = New Font("ＭＳ ゴシック", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        LblFormSizeClose.Location = New Point(400, 1)
        LblFormSizeClose.Name = "LblFormSizeClose"
        LblFormSizeClose.Size = New Size(22, 22)
        LblFormSizeClose.TabIndex = 1113
        LblFormSizeClose.Text = "×"
        LblFormSizeClose.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' BtnFormSizeReset
        ' 
        BtnFormSizeReset.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BtnFormSizeReset.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnFormSizeReset.Location = New Point(321, 4)
        BtnFormSizeReset.Name = "BtnFormSizeReset"
        BtnFormSizeReset.Size = New Size(68, 30)
        BtnFormSizeReset.TabIndex = 1112
        BtnFormSizeReset.Text = "元に戻す"
        BtnFormSizeReset.UseVisualStyleBackColor = True
        ' 
        ' BtnFormSizeOK
        ' 
        BtnFormSizeOK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BtnFormSizeOK.Font = New Font("Meiryo UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnFormSizeOK.Location = New Point(219, 4)
        BtnFormSizeOK.Name = "BtnFormSizeOK"
        BtnFormSizeOK.Size = New Size(96, 30)
        BtnFormSizeOK.TabIndex = 1111
        BtnFormSizeOK.Text = "サイズを保存"
        BtnFormSizeOK.UseVisualStyleBackColor = True
        ' 
        ' LblFormWidth
        ' 
        LblFormWidth.Font = New Font("Meiryo UI", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LblFormWidth.Location = New Point(107, 6)
        LblFormWidth.Name = "LblFormWidth"
        LblFormWidth.Size = New Size(88, 24)
        LblFormWidth.TabIndex = 1
        LblFormWidth.Text = "幅：XXX"
        ' 
        ' LblFormHeight
        ' 
        LblFormHeight.Font = New Font("Meiryo UI", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        LblFormHeight.Location = New Point(9, 6)
        LblFormHeight.Name = "LblFormHeight"
        LblFormHeight.Size = New Size(88, 24)
        LblFormHeight.TabIndex = 0
        LblFormHeight.Text = "高さ：XXX"
        ' 
        ' BtnUndo
        ' 
        BtnUndo.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BtnUndo.Enabled = False
        BtnUndo.Font = New Font("Meiryo UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        BtnUndo.Location = New Point(1093, 34)
        BtnUndo.Name = "BtnUndo"
        BtnUndo.Size = New Size(79, 29)
        BtnUndo.TabIndex = 1114
        BtnUndo.Text = "↶元に戻す"
        BtnUndo.UseVisualStyleBackColor = True
        ' 
        ' MenuProperty
        ' 
        MenuProperty.Name = "MenuCtrl"
        MenuProperty.Size = New Size(61, 4)
        ' 
        ' TemplateBuilder
        ' 
        AutoScaleDimensions = New SizeF(6F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1417, 797)
        Controls.Add(BtnUndo)
        Controls.Add(PnlFormSize)
        Controls.Add(LblFormSizeD)
        Controls.Add(LblFormSizeR)
        Controls.Add(BtnFormSize)
        Controls.Add(Panel3)
        Controls.Add(BtnSave)
        Controls.Add(LblRectR)
        Controls.Add(LblRectL)
        Controls.Add(LblRectD)
        Controls.Add(LblRectU)
        Controls.Add(LblMultiSelect)
        Controls.Add(ChkLock)
        Controls.Add(LblLine)
        Controls.Add(Panel2)
        Controls.Add(ShapeFrameR)
        Controls.Add(ShapeFrameL)
        Controls.Add(ShapeFrameD)
        Controls.Add(ShapeFrameU)
        Controls.Add(ShapeHandleD)
        Controls.Add(ShapeHandleL)
        Controls.Add(ShapeHandleU)
        Controls.Add(ShapeHandleR)
        Controls.Add(BtnOK)
        Controls.Add(TabControl1)
        Controls.Add(Panel1)
        Controls.Add(TxtDummy)
        Controls.Add(LblConfigName)
        Name = "TemplateBuilder"
        Text = "TemplateBuilder"
        TabControl1.ResumeLayout(False)
        CType(GridProperty, ComponentModel.ISupportInitialize).EndInit()
        Panel1.ResumeLayout(False)
        Panel2.ResumeLayout(False)
        Panel2.PerformLayout()
        Panel3.ResumeLayout(False)
        PnlFormSize.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
