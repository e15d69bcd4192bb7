<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorDialog2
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
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RBtnSort1 = New System.Windows.Forms.RadioButton()
        Me.RBtnSort2 = New System.Windows.Forms.RadioButton()
        Me.flpColorCollection1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PicLineD = New System.Windows.Forms.PictureBox()
        Me.PicLineU = New System.Windows.Forms.PictureBox()
        Me.PicLine2 = New System.Windows.Forms.PictureBox()
        Me.PicLine1 = New System.Windows.Forms.PictureBox()
        Me.LblSampleDisp = New System.Windows.Forms.Label()
        Me.LblForeColor = New System.Windows.Forms.Label()
        Me.LblBackColor = New System.Windows.Forms.Label()
        Me.RBtnFore = New System.Windows.Forms.RadioButton()
        Me.RBtnBack = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PicLineD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLineU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLine2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLine1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOK.Location = New System.Drawing.Point(797, 8)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(66, 38)
        Me.BtnOK.TabIndex = 1035
        Me.BtnOK.Text = "確定"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RBtnSort1)
        Me.GroupBox1.Controls.Add(Me.RBtnSort2)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(194, 43)
        Me.GroupBox1.TabIndex = 1037
        Me.GroupBox1.TabStop = False
        '
        'RBtnSort1
        '
        Me.RBtnSort1.AutoSize = True
        Me.RBtnSort1.Checked = True
        Me.RBtnSort1.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnSort1.Location = New System.Drawing.Point(3, 9)
        Me.RBtnSort1.Name = "RBtnSort1"
        Me.RBtnSort1.Size = New System.Drawing.Size(87, 23)
        Me.RBtnSort1.TabIndex = 15
        Me.RBtnSort1.TabStop = True
        Me.RBtnSort1.Text = "基本色順"
        Me.RBtnSort1.UseVisualStyleBackColor = True
        '
        'RBtnSort2
        '
        Me.RBtnSort2.AutoSize = True
        Me.RBtnSort2.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnSort2.Location = New System.Drawing.Point(96, 10)
        Me.RBtnSort2.Name = "RBtnSort2"
        Me.RBtnSort2.Size = New System.Drawing.Size(72, 23)
        Me.RBtnSort2.TabIndex = 12
        Me.RBtnSort2.Text = "名前順"
        Me.RBtnSort2.UseVisualStyleBackColor = True
        '
        'flpColorCollection1
        '
        Me.flpColorCollection1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.flpColorCollection1.AutoScroll = True
        Me.flpColorCollection1.BackColor = System.Drawing.Color.White
        Me.flpColorCollection1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.flpColorCollection1.Location = New System.Drawing.Point(8, 81)
        Me.flpColorCollection1.Name = "flpColorCollection1"
        Me.flpColorCollection1.Size = New System.Drawing.Size(856, 672)
        Me.flpColorCollection1.TabIndex = 1047
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PicLineD)
        Me.GroupBox2.Controls.Add(Me.PicLineU)
        Me.GroupBox2.Controls.Add(Me.PicLine2)
        Me.GroupBox2.Controls.Add(Me.PicLine1)
        Me.GroupBox2.Controls.Add(Me.LblSampleDisp)
        Me.GroupBox2.Controls.Add(Me.LblForeColor)
        Me.GroupBox2.Controls.Add(Me.LblBackColor)
        Me.GroupBox2.Controls.Add(Me.RBtnFore)
        Me.GroupBox2.Controls.Add(Me.RBtnBack)
        Me.GroupBox2.Location = New System.Drawing.Point(289, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(448, 78)
        Me.GroupBox2.TabIndex = 1048
        Me.GroupBox2.TabStop = False
        '
        'PicLineD
        '
        Me.PicLineD.BackColor = System.Drawing.SystemColors.Highlight
        Me.PicLineD.Location = New System.Drawing.Point(6, 69)
        Me.PicLineD.Name = "PicLineD"
        Me.PicLineD.Size = New System.Drawing.Size(140, 4)
        Me.PicLineD.TabIndex = 8
        Me.PicLineD.TabStop = False
        '
        'PicLineU
        '
        Me.PicLineU.BackColor = System.Drawing.SystemColors.Highlight
        Me.PicLineU.Location = New System.Drawing.Point(6, 6)
        Me.PicLineU.Name = "PicLineU"
        Me.PicLineU.Size = New System.Drawing.Size(140, 4)
        Me.PicLineU.TabIndex = 7
        Me.PicLineU.TabStop = False
        '
        'PicLine2
        '
        Me.PicLine2.BackColor = System.Drawing.SystemColors.Highlight
        Me.PicLine2.Location = New System.Drawing.Point(144, 7)
        Me.PicLine2.Name = "PicLine2"
        Me.PicLine2.Size = New System.Drawing.Size(4, 65)
        Me.PicLine2.TabIndex = 6
        Me.PicLine2.TabStop = False
        '
        'PicLine1
        '
        Me.PicLine1.BackColor = System.Drawing.SystemColors.Highlight
        Me.PicLine1.Location = New System.Drawing.Point(4, 7)
        Me.PicLine1.Name = "PicLine1"
        Me.PicLine1.Size = New System.Drawing.Size(4, 65)
        Me.PicLine1.TabIndex = 5
        Me.PicLine1.TabStop = False
        '
        'LblSampleDisp
        '
        Me.LblSampleDisp.BackColor = System.Drawing.Color.White
        Me.LblSampleDisp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblSampleDisp.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblSampleDisp.Location = New System.Drawing.Point(298, 17)
        Me.LblSampleDisp.Name = "LblSampleDisp"
        Me.LblSampleDisp.Size = New System.Drawing.Size(135, 51)
        Me.LblSampleDisp.TabIndex = 4
        Me.LblSampleDisp.Text = "表示サンプル"
        Me.LblSampleDisp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblForeColor
        '
        Me.LblForeColor.BackColor = System.Drawing.Color.Black
        Me.LblForeColor.Font = New System.Drawing.Font("Meiryo UI", 9.75!)
        Me.LblForeColor.ForeColor = System.Drawing.Color.White
        Me.LblForeColor.Location = New System.Drawing.Point(151, 37)
        Me.LblForeColor.Name = "LblForeColor"
        Me.LblForeColor.Size = New System.Drawing.Size(129, 30)
        Me.LblForeColor.TabIndex = 3
        Me.LblForeColor.Text = "Black"
        Me.LblForeColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblBackColor
        '
        Me.LblBackColor.BackColor = System.Drawing.Color.White
        Me.LblBackColor.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblBackColor.Location = New System.Drawing.Point(12, 37)
        Me.LblBackColor.Name = "LblBackColor"
        Me.LblBackColor.Size = New System.Drawing.Size(129, 30)
        Me.LblBackColor.TabIndex = 2
        Me.LblBackColor.Text = "White"
        Me.LblBackColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RBtnFore
        '
        Me.RBtnFore.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnFore.Location = New System.Drawing.Point(153, 9)
        Me.RBtnFore.Name = "RBtnFore"
        Me.RBtnFore.Size = New System.Drawing.Size(127, 28)
        Me.RBtnFore.TabIndex = 1
        Me.RBtnFore.Text = "文字色"
        Me.RBtnFore.UseVisualStyleBackColor = True
        '
        'RBtnBack
        '
        Me.RBtnBack.BackColor = System.Drawing.SystemColors.Control
        Me.RBtnBack.Checked = True
        Me.RBtnBack.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnBack.Location = New System.Drawing.Point(14, 9)
        Me.RBtnBack.Name = "RBtnBack"
        Me.RBtnBack.Size = New System.Drawing.Size(127, 28)
        Me.RBtnBack.TabIndex = 0
        Me.RBtnBack.TabStop = True
        Me.RBtnBack.Text = "背景色"
        Me.RBtnBack.UseVisualStyleBackColor = False
        '
        'ColorDialog2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(872, 761)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.flpColorCollection1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ColorDialog2"
        Me.Text = "色の設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.PicLineD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLineU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLine2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLine1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents BtnOK As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RBtnSort1 As RadioButton
    Friend WithEvents RBtnSort2 As RadioButton
    Friend WithEvents flpColorCollection1 As FlowLayoutPanel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents LblBackColor As Label
    Friend WithEvents RBtnFore As RadioButton
    Friend WithEvents RBtnBack As RadioButton
    Friend WithEvents LblForeColor As Label
    Friend WithEvents LblSampleDisp As Label
    Friend WithEvents PicLine1 As PictureBox
    Friend WithEvents PicLine2 As PictureBox
    Friend WithEvents PicLineD As PictureBox
    Friend WithEvents PicLineU As PictureBox
End Class
