<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PwCalendar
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
        Me.LblMonth = New System.Windows.Forms.Label()
        Me.BtnPrev = New System.Windows.Forms.Button()
        Me.BtnNext = New System.Windows.Forms.Button()
        Me.GridCal = New System.Windows.Forms.DataGridView()
        CType(Me.GridCal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblMonth
        '
        Me.LblMonth.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMonth.Location = New System.Drawing.Point(37, 4)
        Me.LblMonth.Name = "LblMonth"
        Me.LblMonth.Size = New System.Drawing.Size(172, 26)
        Me.LblMonth.TabIndex = 0
        Me.LblMonth.Text = "2020年 1月"
        Me.LblMonth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnPrev
        '
        Me.BtnPrev.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnPrev.Location = New System.Drawing.Point(3, 4)
        Me.BtnPrev.Name = "BtnPrev"
        Me.BtnPrev.Size = New System.Drawing.Size(30, 26)
        Me.BtnPrev.TabIndex = 1
        Me.BtnPrev.TabStop = False
        Me.BtnPrev.Text = "◁"
        Me.BtnPrev.UseVisualStyleBackColor = True
        '
        'BtnNext
        '
        Me.BtnNext.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnNext.Location = New System.Drawing.Point(213, 4)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(30, 26)
        Me.BtnNext.TabIndex = 2
        Me.BtnNext.TabStop = False
        Me.BtnNext.Text = "▷"
        Me.BtnNext.UseVisualStyleBackColor = True
        '
        'GridCal
        '
        Me.GridCal.AllowUserToAddRows = False
        Me.GridCal.AllowUserToDeleteRows = False
        Me.GridCal.AllowUserToResizeColumns = False
        Me.GridCal.AllowUserToResizeRows = False
        Me.GridCal.BackgroundColor = System.Drawing.SystemColors.Window
        Me.GridCal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GridCal.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GridCal.Location = New System.Drawing.Point(3, 34)
        Me.GridCal.MultiSelect = False
        Me.GridCal.Name = "GridCal"
        Me.GridCal.ReadOnly = True
        Me.GridCal.RowHeadersVisible = False
        Me.GridCal.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.GridCal.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GridCal.Size = New System.Drawing.Size(240, 180)
        Me.GridCal.TabIndex = 3
        '
        'PwCalendar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(246, 217)
        Me.Controls.Add(Me.GridCal)
        Me.Controls.Add(Me.BtnNext)
        Me.Controls.Add(Me.BtnPrev)
        Me.Controls.Add(Me.LblMonth)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PwCalendar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "日付選択"
        CType(Me.GridCal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblMonth As System.Windows.Forms.Label
    Friend WithEvents BtnPrev As System.Windows.Forms.Button
    Friend WithEvents BtnNext As System.Windows.Forms.Button
    Friend WithEvents GridCal As System.Windows.Forms.DataGridView
End Class
