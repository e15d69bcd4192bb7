<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FontSelector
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
        Me.LstFont = New System.Windows.Forms.ListBox()
        Me.LblSample = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.BtnOK = New System.Windows.Forms.Button()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LstFont
        '
        Me.LstFont.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LstFont.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LstFont.FormattingEnabled = True
        Me.LstFont.ItemHeight = 20
        Me.LstFont.Location = New System.Drawing.Point(5, 86)
        Me.LstFont.Name = "LstFont"
        Me.LstFont.Size = New System.Drawing.Size(301, 604)
        Me.LstFont.TabIndex = 9
        '
        'LblSample
        '
        Me.LblSample.BackColor = System.Drawing.Color.Azure
        Me.LblSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblSample.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblSample.Location = New System.Drawing.Point(5, 5)
        Me.LblSample.Name = "LblSample"
        Me.LblSample.Size = New System.Drawing.Size(241, 76)
        Me.LblSample.TabIndex = 10
        Me.LblSample.Text = "1234567890ABCDEFGabcdefg+-*#!あいうえおカキクケコ日月火水木金土"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDown1.Location = New System.Drawing.Point(251, 51)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(52, 31)
        Me.NumericUpDown1.TabIndex = 11
        Me.NumericUpDown1.Value = New Decimal(New Integer() {14, 0, 0, 0})
        Me.NumericUpDown1.Visible = False
        '
        'BtnOK
        '
        Me.BtnOK.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOK.Location = New System.Drawing.Point(253, 5)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(56, 36)
        Me.BtnOK.TabIndex = 12
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'FontSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.ClientSize = New System.Drawing.Size(311, 699)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.LblSample)
        Me.Controls.Add(Me.LstFont)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FontSelector"
        Me.Text = "フォント選択"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LstFont As ListBox
    Friend WithEvents LblSample As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents BtnOK As Button
End Class
