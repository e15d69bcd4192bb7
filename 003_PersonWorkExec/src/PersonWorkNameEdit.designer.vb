<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PersonWorkNameEdit
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GridMain = New System.Windows.Forms.DataGridView()
        Me.PnlReplace = New System.Windows.Forms.Panel()
        Me.LblRepClose = New System.Windows.Forms.Label()
        Me.BtnReplace = New System.Windows.Forms.Button()
        Me.TxtAfter = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.CmbField = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtBefore = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ChkExact = New System.Windows.Forms.CheckBox()
        Me.LblRepShow = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.PnlWaitMsg = New System.Windows.Forms.Panel()
        Me.LblWaitMsg = New System.Windows.Forms.Label()
        Me.BtnTaikiColor = New System.Windows.Forms.Button()
        CType(Me.GridMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlReplace.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.PnlWaitMsg.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridMain
        '
        Me.GridMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GridMain.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.GridMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridMain.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.GridMain.Location = New System.Drawing.Point(2, 64)
        Me.GridMain.Margin = New System.Windows.Forms.Padding(4)
        Me.GridMain.Name = "GridMain"
        Me.GridMain.RowTemplate.Height = 21
        Me.GridMain.Size = New System.Drawing.Size(1260, 454)
        Me.GridMain.TabIndex = 101
        Me.GridMain.TabStop = False
        '
        'PnlReplace
        '
        Me.PnlReplace.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.PnlReplace.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlReplace.Controls.Add(Me.LblRepClose)
        Me.PnlReplace.Controls.Add(Me.BtnReplace)
        Me.PnlReplace.Controls.Add(Me.TxtAfter)
        Me.PnlReplace.Controls.Add(Me.Label2)
        Me.PnlReplace.Location = New System.Drawing.Point(620, 28)
        Me.PnlReplace.Name = "PnlReplace"
        Me.PnlReplace.Size = New System.Drawing.Size(224, 33)
        Me.PnlReplace.TabIndex = 1030
        Me.PnlReplace.Visible = False
        '
        'LblRepClose
        '
        Me.LblRepClose.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.LblRepClose.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRepClose.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRepClose.Location = New System.Drawing.Point(198, 1)
        Me.LblRepClose.Name = "LblRepClose"
        Me.LblRepClose.Size = New System.Drawing.Size(20, 21)
        Me.LblRepClose.TabIndex = 1007
        Me.LblRepClose.Text = "×"
        Me.LblRepClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnReplace
        '
        Me.BtnReplace.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnReplace.Location = New System.Drawing.Point(141, 1)
        Me.BtnReplace.Name = "BtnReplace"
        Me.BtnReplace.Size = New System.Drawing.Size(53, 27)
        Me.BtnReplace.TabIndex = 15
        Me.BtnReplace.Text = "全置換"
        Me.BtnReplace.UseVisualStyleBackColor = True
        '
        'TxtAfter
        '
        Me.TxtAfter.BackColor = System.Drawing.Color.White
        Me.TxtAfter.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtAfter.Location = New System.Drawing.Point(48, 3)
        Me.TxtAfter.Name = "TxtAfter"
        Me.TxtAfter.Size = New System.Drawing.Size(90, 24)
        Me.TxtAfter.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "置換先"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnSearch
        '
        Me.BtnSearch.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnSearch.Location = New System.Drawing.Point(288, 1)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.Size = New System.Drawing.Size(40, 27)
        Me.BtnSearch.TabIndex = 13
        Me.BtnSearch.Text = "検索"
        Me.BtnSearch.UseVisualStyleBackColor = True
        '
        'CmbField
        '
        Me.CmbField.BackColor = System.Drawing.Color.LightGray
        Me.CmbField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbField.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmbField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbField.FormattingEnabled = True
        Me.CmbField.Location = New System.Drawing.Point(27, 2)
        Me.CmbField.Name = "CmbField"
        Me.CmbField.Size = New System.Drawing.Size(104, 25)
        Me.CmbField.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(19, 15)
        Me.Label3.TabIndex = 1005
        Me.Label3.Text = "列"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtBefore
        '
        Me.TxtBefore.BackColor = System.Drawing.Color.White
        Me.TxtBefore.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtBefore.Location = New System.Drawing.Point(194, 3)
        Me.TxtBefore.Name = "TxtBefore"
        Me.TxtBefore.Size = New System.Drawing.Size(90, 24)
        Me.TxtBefore.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(137, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "検索文字"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Beige
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.ChkExact)
        Me.Panel1.Controls.Add(Me.LblRepShow)
        Me.Panel1.Controls.Add(Me.BtnSearch)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.CmbField)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.TxtBefore)
        Me.Panel1.Location = New System.Drawing.Point(212, 28)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(450, 33)
        Me.Panel1.TabIndex = 1031
        Me.Panel1.Visible = False
        '
        'ChkExact
        '
        Me.ChkExact.AutoSize = True
        Me.ChkExact.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
        Me.ChkExact.Location = New System.Drawing.Point(332, 7)
        Me.ChkExact.Name = "ChkExact"
        Me.ChkExact.Size = New System.Drawing.Size(74, 19)
        Me.ChkExact.TabIndex = 1009
        Me.ChkExact.Text = "完全一致"
        Me.ChkExact.UseVisualStyleBackColor = True
        '
        'LblRepShow
        '
        Me.LblRepShow.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.LblRepShow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRepShow.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRepShow.Location = New System.Drawing.Point(408, 3)
        Me.LblRepShow.Name = "LblRepShow"
        Me.LblRepShow.Size = New System.Drawing.Size(35, 23)
        Me.LblRepShow.TabIndex = 1006
        Me.LblRepShow.Text = "置換"
        Me.LblRepShow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 519)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1264, 22)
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
        Me.LblTitle.Font = New System.Drawing.Font("游ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitle.Location = New System.Drawing.Point(4, 1)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(159, 27)
        Me.LblTitle.TabIndex = 1033
        Me.LblTitle.Text = "名称マスタ編集"
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlWaitMsg
        '
        Me.PnlWaitMsg.Controls.Add(Me.LblWaitMsg)
        Me.PnlWaitMsg.Location = New System.Drawing.Point(332, 73)
        Me.PnlWaitMsg.Name = "PnlWaitMsg"
        Me.PnlWaitMsg.Size = New System.Drawing.Size(613, 146)
        Me.PnlWaitMsg.TabIndex = 1048
        Me.PnlWaitMsg.Visible = False
        '
        'LblWaitMsg
        '
        Me.LblWaitMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LblWaitMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblWaitMsg.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWaitMsg.ForeColor = System.Drawing.Color.MediumBlue
        Me.LblWaitMsg.Location = New System.Drawing.Point(6, 7)
        Me.LblWaitMsg.Name = "LblWaitMsg"
        Me.LblWaitMsg.Size = New System.Drawing.Size(600, 132)
        Me.LblWaitMsg.TabIndex = 0
        Me.LblWaitMsg.Text = "お待ちください。"
        Me.LblWaitMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnTaikiColor
        '
        Me.BtnTaikiColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnTaikiColor.BackColor = System.Drawing.SystemColors.Control
        Me.BtnTaikiColor.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnTaikiColor.ForeColor = System.Drawing.Color.Black
        Me.BtnTaikiColor.Location = New System.Drawing.Point(1087, 6)
        Me.BtnTaikiColor.Name = "BtnTaikiColor"
        Me.BtnTaikiColor.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnTaikiColor.Size = New System.Drawing.Size(155, 34)
        Me.BtnTaikiColor.TabIndex = 1049
        Me.BtnTaikiColor.Text = "待機用ラベル色設定"
        Me.BtnTaikiColor.UseVisualStyleBackColor = False
        '
        'PersonWorkNameEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1264, 541)
        Me.Controls.Add(Me.BtnTaikiColor)
        Me.Controls.Add(Me.PnlWaitMsg)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.PnlReplace)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GridMain)
        Me.Name = "PersonWorkNameEdit"
        Me.Text = "PersonWorkNameEdit"
        CType(Me.GridMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlReplace.ResumeLayout(False)
        Me.PnlReplace.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PnlWaitMsg.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GridMain As DataGridView
    Friend WithEvents PnlReplace As Panel
    Friend WithEvents TxtAfter As TextBox
    Friend WithEvents TxtBefore As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents BtnReplace As Button
    Friend WithEvents BtnSearch As Button
    Friend WithEvents CmbField As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents LblRepShow As Label
    Friend WithEvents LblRepClose As Label
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents StatusMessage As ToolStripStatusLabel
    Friend WithEvents MenuMain As ContextMenuStrip
    Friend WithEvents ChkExact As CheckBox
    Friend WithEvents LblTitle As Label
    Friend WithEvents PnlWaitMsg As Panel
    Friend WithEvents LblWaitMsg As Label
    Friend WithEvents BtnTaikiColor As Button
End Class
