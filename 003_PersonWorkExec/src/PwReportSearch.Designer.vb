<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PwReportSearch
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
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.PnlFilter = New System.Windows.Forms.Panel()
        Me.TxtTreeSearch = New System.Windows.Forms.TextBox()
        Me.BtnFilterLift = New System.Windows.Forms.Button()
        Me.BtnFilterDisp = New System.Windows.Forms.Button()
        Me.FilterTreeView = New System.Windows.Forms.TreeView()
        Me.BtnFilterClose = New System.Windows.Forms.Button()
        Me.TxtSearch = New System.Windows.Forms.TextBox()
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.LblSearchMsg = New System.Windows.Forms.Label()
        Me.CmbDateRange = New System.Windows.Forms.ComboBox()
        Me.RBtnAll = New System.Windows.Forms.RadioButton()
        Me.RBtnShift = New System.Windows.Forms.RadioButton()
        Me.RBtnTantou = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnExcel = New System.Windows.Forms.Button()
        Me.ToolTipBtn = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.GridMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.PnlFilter.SuspendLayout()
        Me.Panel1.SuspendLayout()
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
        Me.GridMain.Location = New System.Drawing.Point(3, 72)
        Me.GridMain.Margin = New System.Windows.Forms.Padding(4)
        Me.GridMain.Name = "GridMain"
        Me.GridMain.RowTemplate.Height = 21
        Me.GridMain.Size = New System.Drawing.Size(814, 745)
        Me.GridMain.TabIndex = 501
        Me.GridMain.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 819)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(819, 22)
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
        Me.LblTitle.Text = "日誌検索"
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnOk.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOk.ForeColor = System.Drawing.Color.Black
        Me.BtnOk.Location = New System.Drawing.Point(720, 6)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnOk.Size = New System.Drawing.Size(88, 58)
        Me.BtnOk.TabIndex = 201
        Me.BtnOk.Text = "転送"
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
        'TxtSearch
        '
        Me.TxtSearch.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtSearch.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtSearch.Location = New System.Drawing.Point(38, 40)
        Me.TxtSearch.Name = "TxtSearch"
        Me.TxtSearch.Size = New System.Drawing.Size(186, 27)
        Me.TxtSearch.TabIndex = 301
        '
        'BtnSearch
        '
        Me.BtnSearch.BackColor = System.Drawing.SystemColors.Control
        Me.BtnSearch.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnSearch.ForeColor = System.Drawing.Color.Black
        Me.BtnSearch.Location = New System.Drawing.Point(230, 40)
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
        Me.LblSearchMsg.Location = New System.Drawing.Point(284, 47)
        Me.LblSearchMsg.Name = "LblSearchMsg"
        Me.LblSearchMsg.Size = New System.Drawing.Size(33, 17)
        Me.LblSearchMsg.TabIndex = 1048
        Me.LblSearchMsg.Text = "0 件"
        Me.LblSearchMsg.Visible = False
        '
        'CmbDateRange
        '
        Me.CmbDateRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDateRange.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmbDateRange.FormattingEnabled = True
        Me.CmbDateRange.Items.AddRange(New Object() {"過去90日", "過去1年", "全て検索"})
        Me.CmbDateRange.Location = New System.Drawing.Point(108, 7)
        Me.CmbDateRange.Name = "CmbDateRange"
        Me.CmbDateRange.Size = New System.Drawing.Size(116, 27)
        Me.CmbDateRange.TabIndex = 1050
        '
        'RBtnAll
        '
        Me.RBtnAll.AutoSize = True
        Me.RBtnAll.Font = New System.Drawing.Font("Meiryo UI", 9.75!)
        Me.RBtnAll.Location = New System.Drawing.Point(5, 6)
        Me.RBtnAll.Name = "RBtnAll"
        Me.RBtnAll.Size = New System.Drawing.Size(78, 21)
        Me.RBtnAll.TabIndex = 311
        Me.RBtnAll.Text = "全部署直"
        Me.RBtnAll.UseVisualStyleBackColor = True
        '
        'RBtnShift
        '
        Me.RBtnShift.AutoSize = True
        Me.RBtnShift.Font = New System.Drawing.Font("Meiryo UI", 9.75!)
        Me.RBtnShift.Location = New System.Drawing.Point(89, 6)
        Me.RBtnShift.Name = "RBtnShift"
        Me.RBtnShift.Size = New System.Drawing.Size(130, 21)
        Me.RBtnShift.TabIndex = 312
        Me.RBtnShift.Text = "部署●●●●●●"
        Me.RBtnShift.UseVisualStyleBackColor = True
        '
        'RBtnTantou
        '
        Me.RBtnTantou.AutoSize = True
        Me.RBtnTantou.Checked = True
        Me.RBtnTantou.Font = New System.Drawing.Font("Meiryo UI", 9.75!)
        Me.RBtnTantou.Location = New System.Drawing.Point(5, 31)
        Me.RBtnTantou.Name = "RBtnTantou"
        Me.RBtnTantou.Size = New System.Drawing.Size(104, 21)
        Me.RBtnTantou.TabIndex = 313
        Me.RBtnTantou.TabStop = True
        Me.RBtnTantou.Text = "担当者●●●"
        Me.RBtnTantou.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel1.Controls.Add(Me.RBtnTantou)
        Me.Panel1.Controls.Add(Me.RBtnShift)
        Me.Panel1.Controls.Add(Me.RBtnAll)
        Me.Panel1.Location = New System.Drawing.Point(354, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(247, 57)
        Me.Panel1.TabIndex = 1054
        '
        'BtnExcel
        '
        Me.BtnExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnExcel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnExcel.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnExcel.ForeColor = System.Drawing.Color.Black
        Me.BtnExcel.Location = New System.Drawing.Point(629, 6)
        Me.BtnExcel.Name = "BtnExcel"
        Me.BtnExcel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnExcel.Size = New System.Drawing.Size(88, 58)
        Me.BtnExcel.TabIndex = 1055
        Me.BtnExcel.Text = "Excel 出力"
        Me.BtnExcel.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        '
        'PwReportSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(819, 841)
        Me.Controls.Add(Me.BtnExcel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CmbDateRange)
        Me.Controls.Add(Me.LblSearchMsg)
        Me.Controls.Add(Me.BtnSearch)
        Me.Controls.Add(Me.TxtSearch)
        Me.Controls.Add(Me.PnlFilter)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GridMain)
        Me.Name = "PwReportSearch"
        Me.Text = "日誌検索"
        CType(Me.GridMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PnlFilter.ResumeLayout(False)
        Me.PnlFilter.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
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
    Friend WithEvents TxtSearch As TextBox
    Friend WithEvents BtnSearch As Button
    Friend WithEvents LblSearchMsg As Label
    Friend WithEvents TxtTreeSearch As TextBox
    Friend WithEvents CmbDateRange As ComboBox
    Friend WithEvents RBtnAll As RadioButton
    Friend WithEvents RBtnShift As RadioButton
    Friend WithEvents RBtnTantou As RadioButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents BtnExcel As Button
    Friend WithEvents ToolTipBtn As ToolTip
    Friend WithEvents Timer1 As Timer
End Class
