<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PersonWorkReportEdit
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
        Me.TxtBody = New System.Windows.Forms.TextBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PnlName = New System.Windows.Forms.Panel()
        Me.LblShiftName = New System.Windows.Forms.Label()
        Me.LblTantouName = New System.Windows.Forms.Label()
        Me.LblDate = New System.Windows.Forms.Label()
        Me.LblWorkTitle = New System.Windows.Forms.Label()
        Me.LblFooter = New System.Windows.Forms.Label()
        Me.ToolTipBtn = New System.Windows.Forms.ToolTip(Me.components)
        Me.LblHolidayFlg = New System.Windows.Forms.Label()
        Me.LblSecondEgc = New System.Windows.Forms.Label()
        Me.BtnTemplate = New System.Windows.Forms.Button()
        Me.MenuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.PnlName.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtBody
        '
        Me.TxtBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtBody.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtBody.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtBody.Location = New System.Drawing.Point(7, 121)
        Me.TxtBody.Multiline = True
        Me.TxtBody.Name = "TxtBody"
        Me.TxtBody.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtBody.Size = New System.Drawing.Size(610, 446)
        Me.TxtBody.TabIndex = 201
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnOK.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOK.ForeColor = System.Drawing.Color.Black
        Me.BtnOK.Location = New System.Drawing.Point(530, 6)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnOK.Size = New System.Drawing.Size(88, 58)
        Me.BtnOK.TabIndex = 901
        Me.BtnOK.Text = "保存"
        Me.BtnOK.UseVisualStyleBackColor = False
        '
        'BtnSearch
        '
        Me.BtnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnSearch.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnSearch.ForeColor = System.Drawing.Color.Black
        Me.BtnSearch.Location = New System.Drawing.Point(6, 6)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnSearch.Size = New System.Drawing.Size(88, 58)
        Me.BtnSearch.TabIndex = 101
        Me.BtnSearch.Text = "検索"
        Me.BtnSearch.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.FloralWhite
        Me.Panel1.Controls.Add(Me.PnlName)
        Me.Panel1.Location = New System.Drawing.Point(8, 76)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(609, 45)
        Me.Panel1.TabIndex = 904
        '
        'PnlName
        '
        Me.PnlName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlName.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PnlName.Controls.Add(Me.LblShiftName)
        Me.PnlName.Controls.Add(Me.LblTantouName)
        Me.PnlName.Location = New System.Drawing.Point(3, 4)
        Me.PnlName.Name = "PnlName"
        Me.PnlName.Size = New System.Drawing.Size(602, 37)
        Me.PnlName.TabIndex = 1042
        '
        'LblShiftName
        '
        Me.LblShiftName.BackColor = System.Drawing.Color.FloralWhite
        Me.LblShiftName.Font = New System.Drawing.Font("游ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblShiftName.Location = New System.Drawing.Point(3, 5)
        Me.LblShiftName.Name = "LblShiftName"
        Me.LblShiftName.Size = New System.Drawing.Size(249, 28)
        Me.LblShiftName.TabIndex = 1045
        Me.LblShiftName.Text = "6050　ER直"
        Me.LblShiftName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblTantouName
        '
        Me.LblTantouName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTantouName.BackColor = System.Drawing.Color.FloralWhite
        Me.LblTantouName.Font = New System.Drawing.Font("游ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTantouName.Location = New System.Drawing.Point(332, 5)
        Me.LblTantouName.Name = "LblTantouName"
        Me.LblTantouName.Size = New System.Drawing.Size(267, 28)
        Me.LblTantouName.TabIndex = 1047
        Me.LblTantouName.Text = "山田　太郎　00000　"
        Me.LblTantouName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblDate
        '
        Me.LblDate.BackColor = System.Drawing.Color.White
        Me.LblDate.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold)
        Me.LblDate.Location = New System.Drawing.Point(203, 4)
        Me.LblDate.Name = "LblDate"
        Me.LblDate.Size = New System.Drawing.Size(176, 42)
        Me.LblDate.TabIndex = 1040
        Me.LblDate.Text = "12月10日 (火)"
        Me.LblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWorkTitle
        '
        Me.LblWorkTitle.AutoSize = True
        Me.LblWorkTitle.BackColor = System.Drawing.Color.AntiqueWhite
        Me.LblWorkTitle.Font = New System.Drawing.Font("游ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWorkTitle.Location = New System.Drawing.Point(385, 14)
        Me.LblWorkTitle.Name = "LblWorkTitle"
        Me.LblWorkTitle.Size = New System.Drawing.Size(54, 27)
        Me.LblWorkTitle.TabIndex = 1041
        Me.LblWorkTitle.Text = "当直"
        Me.LblWorkTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblFooter
        '
        Me.LblFooter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblFooter.BackColor = System.Drawing.Color.FloralWhite
        Me.LblFooter.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblFooter.Location = New System.Drawing.Point(9, 570)
        Me.LblFooter.Name = "LblFooter"
        Me.LblFooter.Size = New System.Drawing.Size(606, 25)
        Me.LblFooter.TabIndex = 1042
        Me.LblFooter.Text = "山田　太郎　16:38"
        Me.LblFooter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblHolidayFlg
        '
        Me.LblHolidayFlg.BackColor = System.Drawing.Color.AntiqueWhite
        Me.LblHolidayFlg.Font = New System.Drawing.Font("游ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblHolidayFlg.Location = New System.Drawing.Point(242, 48)
        Me.LblHolidayFlg.Name = "LblHolidayFlg"
        Me.LblHolidayFlg.Size = New System.Drawing.Size(31, 27)
        Me.LblHolidayFlg.TabIndex = 1054
        Me.LblHolidayFlg.Text = "🚩"
        Me.LblHolidayFlg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblHolidayFlg.Visible = False
        '
        'LblSecondEgc
        '
        Me.LblSecondEgc.AutoSize = True
        Me.LblSecondEgc.BackColor = System.Drawing.Color.AntiqueWhite
        Me.LblSecondEgc.Font = New System.Drawing.Font("游ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblSecondEgc.Location = New System.Drawing.Point(275, 48)
        Me.LblSecondEgc.Name = "LblSecondEgc"
        Me.LblSecondEgc.Size = New System.Drawing.Size(75, 27)
        Me.LblSecondEgc.TabIndex = 1053
        Me.LblSecondEgc.Text = "二次救"
        Me.LblSecondEgc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblSecondEgc.Visible = False
        '
        'BtnTemplate
        '
        Me.BtnTemplate.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnTemplate.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnTemplate.ForeColor = System.Drawing.Color.Black
        Me.BtnTemplate.Location = New System.Drawing.Point(100, 6)
        Me.BtnTemplate.Name = "BtnTemplate"
        Me.BtnTemplate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnTemplate.Size = New System.Drawing.Size(88, 58)
        Me.BtnTemplate.TabIndex = 301
        Me.BtnTemplate.Text = "テンプレート入力"
        Me.BtnTemplate.UseVisualStyleBackColor = False
        '
        'MenuMain
        '
        Me.MenuMain.Name = "MenuMain"
        Me.MenuMain.Size = New System.Drawing.Size(61, 4)
        '
        'PersonWorkReportEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AntiqueWhite
        Me.ClientSize = New System.Drawing.Size(624, 601)
        Me.Controls.Add(Me.BtnTemplate)
        Me.Controls.Add(Me.LblDate)
        Me.Controls.Add(Me.LblHolidayFlg)
        Me.Controls.Add(Me.BtnSearch)
        Me.Controls.Add(Me.LblWorkTitle)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.LblSecondEgc)
        Me.Controls.Add(Me.LblFooter)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TxtBody)
        Me.MinimizeBox = False
        Me.Name = "PersonWorkReportEdit"
        Me.Text = "日誌入力"
        Me.Panel1.ResumeLayout(False)
        Me.PnlName.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtBody As TextBox
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnSearch As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents LblShiftName As Label
    Friend WithEvents LblTantouName As Label
    Friend WithEvents LblDate As Label
    Friend WithEvents LblWorkTitle As Label
    Friend WithEvents PnlName As Panel
    Friend WithEvents LblFooter As Label
    Friend WithEvents ToolTipBtn As ToolTip
    Friend WithEvents LblHolidayFlg As Label
    Friend WithEvents LblSecondEgc As Label
    Friend WithEvents BtnTemplate As Button
    Friend WithEvents MenuMain As ContextMenuStrip
End Class
