<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputPhoneDialog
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
        Me.GridMain = New System.Windows.Forms.DataGridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.PnlFilter = New System.Windows.Forms.Panel()
        Me.TxtTreeSearch = New System.Windows.Forms.TextBox()
        Me.BtnFilterLift = New System.Windows.Forms.Button()
        Me.BtnFilterDisp = New System.Windows.Forms.Button()
        Me.FilterTreeView = New System.Windows.Forms.TreeView()
        Me.BtnFilterClose = New System.Windows.Forms.Button()
        Me.LblGuide = New System.Windows.Forms.Label()
        Me.TxtSearch = New System.Windows.Forms.TextBox()
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.LblSearchMsg = New System.Windows.Forms.Label()
        Me.ToolTipBtn = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.GridMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.PnlFilter.SuspendLayout()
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
        Me.GridMain.Location = New System.Drawing.Point(3, 64)
        Me.GridMain.Margin = New System.Windows.Forms.Padding(4)
        Me.GridMain.Name = "GridMain"
        Me.GridMain.RowTemplate.Height = 21
        Me.GridMain.Size = New System.Drawing.Size(1022, 769)
        Me.GridMain.TabIndex = 501
        Me.GridMain.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 835)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1027, 22)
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
        Me.LblTitle.Location = New System.Drawing.Point(6, 6)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(119, 29)
        Me.LblTitle.TabIndex = 1033
        Me.LblTitle.Text = "担当者選択"
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.BackColor = System.Drawing.SystemColors.Control
        Me.BtnOk.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOk.ForeColor = System.Drawing.Color.Black
        Me.BtnOk.Location = New System.Drawing.Point(906, 1)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnOk.Size = New System.Drawing.Size(88, 58)
        Me.BtnOk.TabIndex = 201
        Me.BtnOk.Text = "追加"
        Me.BtnOk.UseVisualStyleBackColor = False
        '
        'PnlFilter
        '
        Me.PnlFilter.BackColor = System.Drawing.Color.FloralWhite
        Me.PnlFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlFilter.Controls.Add(Me.TxtTreeSearch)
        Me.PnlFilter.Controls.Add(Me.BtnFilterLift)
        Me.PnlFilter.Controls.Add(Me.BtnFilterDisp)
        Me.PnlFilter.Controls.Add(Me.FilterTreeView)
        Me.PnlFilter.Controls.Add(Me.BtnFilterClose)
        Me.PnlFilter.Location = New System.Drawing.Point(31, 114)
        Me.PnlFilter.Name = "PnlFilter"
        Me.PnlFilter.Size = New System.Drawing.Size(208, 266)
        Me.PnlFilter.TabIndex = 1046
        Me.PnlFilter.Visible = False
        '
        'TxtTreeSearch
        '
        Me.TxtTreeSearch.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtTreeSearch.ForeColor = System.Drawing.Color.Silver
        Me.TxtTreeSearch.Location = New System.Drawing.Point(5, 36)
        Me.TxtTreeSearch.Name = "TxtTreeSearch"
        Me.TxtTreeSearch.Size = New System.Drawing.Size(175, 24)
        Me.TxtTreeSearch.TabIndex = 405
        Me.TxtTreeSearch.Text = "検索文字"
        '
        'BtnFilterLift
        '
        Me.BtnFilterLift.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnFilterLift.Location = New System.Drawing.Point(4, 3)
        Me.BtnFilterLift.Name = "BtnFilterLift"
        Me.BtnFilterLift.Size = New System.Drawing.Size(50, 30)
        Me.BtnFilterLift.TabIndex = 401
        Me.BtnFilterLift.Text = "解除"
        Me.BtnFilterLift.UseVisualStyleBackColor = True
        '
        'BtnFilterDisp
        '
        Me.BtnFilterDisp.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnFilterDisp.Location = New System.Drawing.Point(56, 3)
        Me.BtnFilterDisp.Name = "BtnFilterDisp"
        Me.BtnFilterDisp.Size = New System.Drawing.Size(108, 30)
        Me.BtnFilterDisp.TabIndex = 402
        Me.BtnFilterDisp.Text = "絞込実行"
        Me.BtnFilterDisp.UseVisualStyleBackColor = True
        '
        'FilterTreeView
        '
        Me.FilterTreeView.BackColor = System.Drawing.Color.FloralWhite
        Me.FilterTreeView.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FilterTreeView.Location = New System.Drawing.Point(4, 61)
        Me.FilterTreeView.Name = "FilterTreeView"
        Me.FilterTreeView.Size = New System.Drawing.Size(197, 198)
        Me.FilterTreeView.TabIndex = 404
        '
        'BtnFilterClose
        '
        Me.BtnFilterClose.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnFilterClose.Location = New System.Drawing.Point(176, 3)
        Me.BtnFilterClose.Name = "BtnFilterClose"
        Me.BtnFilterClose.Size = New System.Drawing.Size(26, 26)
        Me.BtnFilterClose.TabIndex = 403
        Me.BtnFilterClose.Text = "×"
        Me.BtnFilterClose.UseVisualStyleBackColor = True
        '
        'LblGuide
        '
        Me.LblGuide.AutoSize = True
        Me.LblGuide.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblGuide.Location = New System.Drawing.Point(158, 41)
        Me.LblGuide.Name = "LblGuide"
        Me.LblGuide.Size = New System.Drawing.Size(191, 17)
        Me.LblGuide.TabIndex = 1047
        Me.LblGuide.Text = "Ctrl＋クリックで複数選択できます。"
        '
        'TxtSearch
        '
        Me.TxtSearch.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtSearch.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtSearch.Location = New System.Drawing.Point(147, 8)
        Me.TxtSearch.Name = "TxtSearch"
        Me.TxtSearch.Size = New System.Drawing.Size(226, 27)
        Me.TxtSearch.TabIndex = 301
        '
        'BtnSearch
        '
        Me.BtnSearch.BackColor = System.Drawing.SystemColors.Control
        Me.BtnSearch.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnSearch.ForeColor = System.Drawing.Color.Black
        Me.BtnSearch.Location = New System.Drawing.Point(373, 7)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnSearch.Size = New System.Drawing.Size(47, 30)
        Me.BtnSearch.TabIndex = 302
        Me.BtnSearch.Text = "検索"
        Me.BtnSearch.UseVisualStyleBackColor = False
        '
        'LblSearchMsg
        '
        Me.LblSearchMsg.AutoSize = True
        Me.LblSearchMsg.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblSearchMsg.Location = New System.Drawing.Point(436, 15)
        Me.LblSearchMsg.Name = "LblSearchMsg"
        Me.LblSearchMsg.Size = New System.Drawing.Size(33, 17)
        Me.LblSearchMsg.TabIndex = 1048
        Me.LblSearchMsg.Text = "0 件"
        Me.LblSearchMsg.Visible = False
        '
        'InputPhoneDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1027, 857)
        Me.Controls.Add(Me.LblSearchMsg)
        Me.Controls.Add(Me.BtnSearch)
        Me.Controls.Add(Me.TxtSearch)
        Me.Controls.Add(Me.LblGuide)
        Me.Controls.Add(Me.PnlFilter)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GridMain)
        Me.Name = "InputPhoneDialog"
        Me.Text = "担当者選択"
        CType(Me.GridMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PnlFilter.ResumeLayout(False)
        Me.PnlFilter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GridMain As DataGridView
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents StatusMessage As ToolStripStatusLabel
    Friend WithEvents MenuMain As ContextMenuStrip
    Friend WithEvents LblTitle As Label
    Friend WithEvents BtnOk As Button
    Friend WithEvents PnlFilter As Panel
    Friend WithEvents BtnFilterLift As Button
    Friend WithEvents BtnFilterDisp As Button
    Friend WithEvents FilterTreeView As TreeView
    Friend WithEvents BtnFilterClose As Button
    Friend WithEvents LblGuide As Label
    Friend WithEvents TxtSearch As TextBox
    Friend WithEvents BtnSearch As Button
    Friend WithEvents LblSearchMsg As Label
    Friend WithEvents TxtTreeSearch As TextBox
    Friend WithEvents ToolTipBtn As ToolTip
End Class
