<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TemplateSubEdit
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.LblGuide = New System.Windows.Forms.Label()
        Me.ToolTipBtn = New System.Windows.Forms.ToolTip(Me.components)
        Me.TxtItemList = New System.Windows.Forms.TextBox()
        Me.LblCtrlName = New System.Windows.Forms.Label()
        Me.LblCntTitle = New System.Windows.Forms.Label()
        Me.LblItemCnt = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmbField = New System.Windows.Forms.ComboBox()
        Me.RBtnText = New System.Windows.Forms.RadioButton()
        Me.RBtnYobi = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblListTitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblYobi4Data = New System.Windows.Forms.Label()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 653)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(589, 22)
        Me.StatusStrip1.TabIndex = 1032
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusMessage
        '
        Me.StatusMessage.Name = "StatusMessage"
        Me.StatusMessage.Size = New System.Drawing.Size(0, 17)
        '
        'MenuMain
        '
        Me.MenuMain.Name = "MenuPhone"
        Me.MenuMain.Size = New System.Drawing.Size(61, 4)
        '
        'LblTitle
        '
        Me.LblTitle.AutoSize = True
        Me.LblTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTitle.Font = New System.Drawing.Font("游ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitle.Location = New System.Drawing.Point(4, 4)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(98, 29)
        Me.LblTitle.TabIndex = 1033
        Me.LblTitle.Text = "一覧編集"
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.BackColor = System.Drawing.SystemColors.Control
        Me.BtnOk.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOk.ForeColor = System.Drawing.Color.Black
        Me.BtnOk.Location = New System.Drawing.Point(479, 6)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnOk.Size = New System.Drawing.Size(88, 41)
        Me.BtnOk.TabIndex = 201
        Me.BtnOk.Text = "OK"
        Me.BtnOk.UseVisualStyleBackColor = False
        '
        'LblGuide
        '
        Me.LblGuide.AutoSize = True
        Me.LblGuide.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblGuide.Location = New System.Drawing.Point(17, 97)
        Me.LblGuide.Name = "LblGuide"
        Me.LblGuide.Size = New System.Drawing.Size(265, 17)
        Me.LblGuide.TabIndex = 1047
        Me.LblGuide.Text = "1項目1行でセットしてください。（改行のみも可）"
        '
        'TxtItemList
        '
        Me.TxtItemList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TxtItemList.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtItemList.Location = New System.Drawing.Point(16, 123)
        Me.TxtItemList.Multiline = True
        Me.TxtItemList.Name = "TxtItemList"
        Me.TxtItemList.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtItemList.Size = New System.Drawing.Size(274, 527)
        Me.TxtItemList.TabIndex = 1049
        '
        'LblCtrlName
        '
        Me.LblCtrlName.AutoSize = True
        Me.LblCtrlName.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblCtrlName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblCtrlName.Location = New System.Drawing.Point(16, 38)
        Me.LblCtrlName.Name = "LblCtrlName"
        Me.LblCtrlName.Size = New System.Drawing.Size(204, 20)
        Me.LblCtrlName.TabIndex = 1050
        Me.LblCtrlName.Text = "コントロール名：CmbXXXXX"
        '
        'LblCntTitle
        '
        Me.LblCntTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblCntTitle.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblCntTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCntTitle.Location = New System.Drawing.Point(308, 67)
        Me.LblCntTitle.Name = "LblCntTitle"
        Me.LblCntTitle.Size = New System.Drawing.Size(265, 20)
        Me.LblCntTitle.TabIndex = 1051
        Me.LblCntTitle.Text = "項目数"
        '
        'LblItemCnt
        '
        Me.LblItemCnt.BackColor = System.Drawing.SystemColors.Control
        Me.LblItemCnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblItemCnt.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblItemCnt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblItemCnt.Location = New System.Drawing.Point(403, 94)
        Me.LblItemCnt.Name = "LblItemCnt"
        Me.LblItemCnt.Size = New System.Drawing.Size(70, 37)
        Me.LblItemCnt.TabIndex = 1052
        Me.LblItemCnt.Text = "99"
        Me.LblItemCnt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(353, 251)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 20)
        Me.Label2.TabIndex = 1053
        Me.Label2.Text = "先頭フィールド"
        '
        'CmbField
        '
        Me.CmbField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbField.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmbField.FormattingEnabled = True
        Me.CmbField.Location = New System.Drawing.Point(352, 277)
        Me.CmbField.Name = "CmbField"
        Me.CmbField.Size = New System.Drawing.Size(134, 28)
        Me.CmbField.TabIndex = 1054
        '
        'RBtnText
        '
        Me.RBtnText.AutoSize = True
        Me.RBtnText.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.RBtnText.Location = New System.Drawing.Point(316, 179)
        Me.RBtnText.Name = "RBtnText"
        Me.RBtnText.Size = New System.Drawing.Size(211, 24)
        Me.RBtnText.TabIndex = 1055
        Me.RBtnText.Text = "テキスト欄（Yobi4）に格納"
        Me.RBtnText.UseVisualStyleBackColor = True
        '
        'RBtnYobi
        '
        Me.RBtnYobi.AutoSize = True
        Me.RBtnYobi.Checked = True
        Me.RBtnYobi.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.RBtnYobi.Location = New System.Drawing.Point(316, 216)
        Me.RBtnYobi.Name = "RBtnYobi"
        Me.RBtnYobi.Size = New System.Drawing.Size(230, 24)
        Me.RBtnYobi.TabIndex = 1056
        Me.RBtnYobi.TabStop = True
        Me.RBtnYobi.Text = "その他欄（Yobi24～）に格納"
        Me.RBtnYobi.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(308, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(265, 20)
        Me.Label3.TabIndex = 1057
        Me.Label3.Text = "格納先"
        '
        'LblListTitle
        '
        Me.LblListTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblListTitle.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblListTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblListTitle.Location = New System.Drawing.Point(16, 67)
        Me.LblListTitle.Name = "LblListTitle"
        Me.LblListTitle.Size = New System.Drawing.Size(274, 20)
        Me.LblListTitle.TabIndex = 1058
        Me.LblListTitle.Text = "選択項目一覧"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(306, 525)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(268, 20)
        Me.Label1.TabIndex = 1059
        Me.Label1.Text = "Yobi4 の自動生成結果"
        '
        'LblYobi4Data
        '
        Me.LblYobi4Data.BackColor = System.Drawing.SystemColors.Control
        Me.LblYobi4Data.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblYobi4Data.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblYobi4Data.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblYobi4Data.Location = New System.Drawing.Point(304, 550)
        Me.LblYobi4Data.Name = "LblYobi4Data"
        Me.LblYobi4Data.Size = New System.Drawing.Size(269, 95)
        Me.LblYobi4Data.TabIndex = 1060
        Me.LblYobi4Data.Text = "#YobiXX,XX"
        '
        'TemplateSubEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(589, 675)
        Me.Controls.Add(Me.LblYobi4Data)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblListTitle)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.RBtnYobi)
        Me.Controls.Add(Me.RBtnText)
        Me.Controls.Add(Me.CmbField)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LblItemCnt)
        Me.Controls.Add(Me.LblCntTitle)
        Me.Controls.Add(Me.LblCtrlName)
        Me.Controls.Add(Me.TxtItemList)
        Me.Controls.Add(Me.LblGuide)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TemplateSubEdit"
        Me.Text = "TemplateBuilder - 一覧編集"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents StatusMessage As ToolStripStatusLabel
    Friend WithEvents MenuMain As ContextMenuStrip
    Friend WithEvents LblTitle As Label
    Friend WithEvents BtnOk As Button
    Friend WithEvents LblGuide As Label
    Friend WithEvents ToolTipBtn As ToolTip
    Friend WithEvents TxtItemList As TextBox
    Friend WithEvents LblCtrlName As Label
    Friend WithEvents LblCntTitle As Label
    Friend WithEvents LblItemCnt As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents CmbField As ComboBox
    Friend WithEvents RBtnText As RadioButton
    Friend WithEvents RBtnYobi As RadioButton
    Friend WithEvents Label3 As Label
    Friend WithEvents LblListTitle As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents LblYobi4Data As Label
End Class
