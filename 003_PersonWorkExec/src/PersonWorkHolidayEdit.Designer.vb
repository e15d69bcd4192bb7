<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PersonWorkHolidayEdit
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
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.BtnAutoSet = New System.Windows.Forms.Button()
        Me.BtnDateNext = New System.Windows.Forms.Button()
        Me.BtnDatePrev = New System.Windows.Forms.Button()
        Me.LblDate = New System.Windows.Forms.Label()
        Me.GridSub = New System.Windows.Forms.DataGridView()
        Me.PnlWaitMsg = New System.Windows.Forms.Panel()
        Me.LblWaitMsg = New System.Windows.Forms.Label()
        Me.ToolTipBtn = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.GridMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.GridSub, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlWaitMsg.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridMain
        '
        Me.GridMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridMain.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.GridMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridMain.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.GridMain.Location = New System.Drawing.Point(3, 66)
        Me.GridMain.Margin = New System.Windows.Forms.Padding(4)
        Me.GridMain.Name = "GridMain"
        Me.GridMain.RowTemplate.Height = 21
        Me.GridMain.Size = New System.Drawing.Size(642, 767)
        Me.GridMain.TabIndex = 501
        Me.GridMain.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 835)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(816, 22)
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
        Me.LblTitle.BackColor = System.Drawing.Color.Tan
        Me.LblTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTitle.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitle.Location = New System.Drawing.Point(8, 7)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(208, 33)
        Me.LblTitle.TabIndex = 1033
        Me.LblTitle.Text = "休日・二次救設定"
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnAutoSet
        '
        Me.BtnAutoSet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAutoSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnAutoSet.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnAutoSet.ForeColor = System.Drawing.Color.Black
        Me.BtnAutoSet.Location = New System.Drawing.Point(711, 4)
        Me.BtnAutoSet.Name = "BtnAutoSet"
        Me.BtnAutoSet.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnAutoSet.Size = New System.Drawing.Size(88, 58)
        Me.BtnAutoSet.TabIndex = 201
        Me.BtnAutoSet.Text = "土日の休診日設定"
        Me.BtnAutoSet.UseVisualStyleBackColor = False
        '
        'BtnDateNext
        '
        Me.BtnDateNext.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnDateNext.Location = New System.Drawing.Point(474, 7)
        Me.BtnDateNext.Name = "BtnDateNext"
        Me.BtnDateNext.Size = New System.Drawing.Size(46, 46)
        Me.BtnDateNext.TabIndex = 102
        Me.BtnDateNext.Text = "▷"
        Me.BtnDateNext.UseVisualStyleBackColor = True
        '
        'BtnDatePrev
        '
        Me.BtnDatePrev.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnDatePrev.Location = New System.Drawing.Point(240, 6)
        Me.BtnDatePrev.Name = "BtnDatePrev"
        Me.BtnDatePrev.Size = New System.Drawing.Size(46, 46)
        Me.BtnDatePrev.TabIndex = 101
        Me.BtnDatePrev.Text = "◁"
        Me.BtnDatePrev.UseVisualStyleBackColor = True
        '
        'LblDate
        '
        Me.LblDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblDate.Font = New System.Drawing.Font("游ゴシック", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDate.Location = New System.Drawing.Point(286, 9)
        Me.LblDate.Name = "LblDate"
        Me.LblDate.Size = New System.Drawing.Size(188, 42)
        Me.LblDate.TabIndex = 1039
        Me.LblDate.Text = "2024年 10月"
        Me.LblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GridSub
        '
        Me.GridSub.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridSub.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.GridSub.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridSub.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.GridSub.Location = New System.Drawing.Point(650, 66)
        Me.GridSub.Margin = New System.Windows.Forms.Padding(4)
        Me.GridSub.Name = "GridSub"
        Me.GridSub.RowTemplate.Height = 21
        Me.GridSub.Size = New System.Drawing.Size(161, 767)
        Me.GridSub.TabIndex = 1040
        Me.GridSub.TabStop = False
        '
        'PnlWaitMsg
        '
        Me.PnlWaitMsg.Controls.Add(Me.LblWaitMsg)
        Me.PnlWaitMsg.Location = New System.Drawing.Point(12, 76)
        Me.PnlWaitMsg.Name = "PnlWaitMsg"
        Me.PnlWaitMsg.Size = New System.Drawing.Size(613, 146)
        Me.PnlWaitMsg.TabIndex = 1049
        Me.PnlWaitMsg.Visible = False
        '
        'LblWaitMsg
        '
        Me.LblWaitMsg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        'PersonWorkHolidayEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(816, 857)
        Me.Controls.Add(Me.PnlWaitMsg)
        Me.Controls.Add(Me.GridSub)
        Me.Controls.Add(Me.LblDate)
        Me.Controls.Add(Me.BtnDateNext)
        Me.Controls.Add(Me.BtnDatePrev)
        Me.Controls.Add(Me.BtnAutoSet)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GridMain)
        Me.Name = "PersonWorkHolidayEdit"
        Me.Text = "PersonWorkHolidayEdit"
        CType(Me.GridMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.GridSub, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlWaitMsg.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GridMain As DataGridView
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents StatusMessage As ToolStripStatusLabel
    Friend WithEvents MenuMain As ContextMenuStrip
    Friend WithEvents LblTitle As Label
    Friend WithEvents BtnAutoSet As Button
    Friend WithEvents BtnDateNext As Button
    Friend WithEvents BtnDatePrev As Button
    Friend WithEvents LblDate As Label
    Friend WithEvents GridSub As DataGridView
    Friend WithEvents PnlWaitMsg As Panel
    Friend WithEvents LblWaitMsg As Label
    Friend WithEvents ToolTipBtn As ToolTip
End Class
