<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageDialog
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LblMsg = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.BtnFunc2 = New System.Windows.Forms.Button()
        Me.BtnFunc1 = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BtnFunc3 = New System.Windows.Forms.Button()
        Me.BtnFunc4 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblMsg
        '
        Me.LblMsg.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.LblMsg.Location = New System.Drawing.Point(11, 10)
        Me.LblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.Size = New System.Drawing.Size(632, 67)
        Me.LblMsg.TabIndex = 8
        Me.LblMsg.Text = "LblMsg"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.BtnFunc2)
        Me.Panel1.Controls.Add(Me.BtnFunc1)
        Me.Panel1.Location = New System.Drawing.Point(16, 52)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(617, 224)
        Me.Panel1.TabIndex = 13
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(103, 54)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(193, 24)
        Me.RadioButton2.TabIndex = 16
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "ディスクトップに出力"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(103, 15)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(372, 24)
        Me.RadioButton1.TabIndex = 15
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "DevArrangeExcelOutputフォルダに出力"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'BtnFunc2
        '
        Me.BtnFunc2.BackColor = System.Drawing.SystemColors.Control
        Me.BtnFunc2.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnFunc2.Location = New System.Drawing.Point(16, 159)
        Me.BtnFunc2.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnFunc2.Name = "BtnFunc2"
        Me.BtnFunc2.Size = New System.Drawing.Size(582, 49)
        Me.BtnFunc2.TabIndex = 14
        Me.BtnFunc2.Text = "出力先を指定しないで出力へ"
        Me.BtnFunc2.UseVisualStyleBackColor = True
        '
        'BtnFunc1
        '
        Me.BtnFunc1.BackColor = System.Drawing.SystemColors.Control
        Me.BtnFunc1.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnFunc1.Location = New System.Drawing.Point(16, 103)
        Me.BtnFunc1.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnFunc1.Name = "BtnFunc1"
        Me.BtnFunc1.Size = New System.Drawing.Size(584, 49)
        Me.BtnFunc1.TabIndex = 13
        Me.BtnFunc1.Text = "出力先を指定して出力へ"
        Me.BtnFunc1.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BtnFunc3)
        Me.Panel2.Controls.Add(Me.BtnFunc4)
        Me.Panel2.Location = New System.Drawing.Point(16, 52)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(617, 224)
        Me.Panel2.TabIndex = 14
        '
        'BtnFunc3
        '
        Me.BtnFunc3.BackColor = System.Drawing.SystemColors.Control
        Me.BtnFunc3.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnFunc3.Location = New System.Drawing.Point(16, 46)
        Me.BtnFunc3.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnFunc3.Name = "BtnFunc3"
        Me.BtnFunc3.Size = New System.Drawing.Size(584, 49)
        Me.BtnFunc3.TabIndex = 15
        Me.BtnFunc3.Text = "当直日誌画面のハードコピーを出力する"
        Me.BtnFunc3.UseVisualStyleBackColor = True
        '
        'BtnFunc4
        '
        Me.BtnFunc4.BackColor = System.Drawing.SystemColors.Control
        Me.BtnFunc4.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnFunc4.Location = New System.Drawing.Point(14, 109)
        Me.BtnFunc4.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnFunc4.Name = "BtnFunc4"
        Me.BtnFunc4.Size = New System.Drawing.Size(584, 49)
        Me.BtnFunc4.TabIndex = 13
        Me.BtnFunc4.Text = "当直日誌画面の日誌を縦に並べて出力する"
        Me.BtnFunc4.UseVisualStyleBackColor = True
        '
        'MessageDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(649, 276)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LblMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MessageDialog"
        Me.Text = "MessageDialog"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblMsg As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents BtnFunc2 As Button
    Friend WithEvents BtnFunc1 As Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BtnFunc3 As Button
    Friend WithEvents BtnFunc4 As Button
End Class
