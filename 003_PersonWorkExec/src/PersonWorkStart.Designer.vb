<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PersonWorkStart
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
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
        Me.Radio_1Day = New System.Windows.Forms.RadioButton()
        Me.Radio_3Day = New System.Windows.Forms.RadioButton()
        Me.Radio_1Month = New System.Windows.Forms.RadioButton()
        Me.Lbl_Title = New System.Windows.Forms.Label()
        Me.Btn_Help = New System.Windows.Forms.Button()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.Btn_1Month = New System.Windows.Forms.Button()
        Me.Btn_3Day = New System.Windows.Forms.Button()
        Me.Btn_1Day = New System.Windows.Forms.Button()
        Me.Btn_Nissi = New System.Windows.Forms.Button()
        Me.Lbl_User = New System.Windows.Forms.Label()
        Me.Btn_Manager = New System.Windows.Forms.Button()
        Me.Btn_PersonWork = New System.Windows.Forms.Button()
        Me.Btn_2Emergency = New System.Windows.Forms.Button()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.ToolTipBtn = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnTemplateEdit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Radio_1Day
        '
        Me.Radio_1Day.AutoSize = True
        Me.Radio_1Day.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Radio_1Day.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Radio_1Day.Location = New System.Drawing.Point(244, 26)
        Me.Radio_1Day.Name = "Radio_1Day"
        Me.Radio_1Day.Size = New System.Drawing.Size(78, 21)
        Me.Radio_1Day.TabIndex = 50
        Me.Radio_1Day.Text = "１日表示"
        Me.Radio_1Day.UseVisualStyleBackColor = True
        '
        'Radio_3Day
        '
        Me.Radio_3Day.AutoSize = True
        Me.Radio_3Day.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Radio_3Day.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Radio_3Day.Location = New System.Drawing.Point(147, 26)
        Me.Radio_3Day.Name = "Radio_3Day"
        Me.Radio_3Day.Size = New System.Drawing.Size(78, 21)
        Me.Radio_3Day.TabIndex = 40
        Me.Radio_3Day.Text = "３日表示"
        Me.Radio_3Day.UseVisualStyleBackColor = True
        '
        'Radio_1Month
        '
        Me.Radio_1Month.AutoSize = True
        Me.Radio_1Month.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Radio_1Month.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Radio_1Month.Location = New System.Drawing.Point(52, 26)
        Me.Radio_1Month.Name = "Radio_1Month"
        Me.Radio_1Month.Size = New System.Drawing.Size(89, 21)
        Me.Radio_1Month.TabIndex = 30
        Me.Radio_1Month.Text = "１か月表示"
        Me.Radio_1Month.UseVisualStyleBackColor = True
        '
        'Lbl_Title
        '
        Me.Lbl_Title.AutoSize = True
        Me.Lbl_Title.BackColor = System.Drawing.SystemColors.Control
        Me.Lbl_Title.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Title.Location = New System.Drawing.Point(12, 1)
        Me.Lbl_Title.Name = "Lbl_Title"
        Me.Lbl_Title.Size = New System.Drawing.Size(60, 21)
        Me.Lbl_Title.TabIndex = 1059
        Me.Lbl_Title.Text = "Label1"
        '
        'Btn_Help
        '
        Me.Btn_Help.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Help.Location = New System.Drawing.Point(1083, 1)
        Me.Btn_Help.Name = "Btn_Help"
        Me.Btn_Help.Size = New System.Drawing.Size(28, 28)
        Me.Btn_Help.TabIndex = 10
        Me.Btn_Help.Text = "？"
        Me.Btn_Help.UseVisualStyleBackColor = True
        '
        'Btn_Close
        '
        Me.Btn_Close.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Close.Location = New System.Drawing.Point(1117, 1)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(28, 28)
        Me.Btn_Close.TabIndex = 20
        Me.Btn_Close.Tag = ""
        Me.Btn_Close.Text = "×"
        Me.Btn_Close.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Close.UseVisualStyleBackColor = True
        '
        'Btn_1Month
        '
        Me.Btn_1Month.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_1Month.Location = New System.Drawing.Point(306, 1)
        Me.Btn_1Month.Name = "Btn_1Month"
        Me.Btn_1Month.Size = New System.Drawing.Size(100, 46)
        Me.Btn_1Month.TabIndex = 1063
        Me.Btn_1Month.Text = "１か月表示"
        Me.Btn_1Month.UseVisualStyleBackColor = True
        '
        'Btn_3Day
        '
        Me.Btn_3Day.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_3Day.Location = New System.Drawing.Point(412, 3)
        Me.Btn_3Day.Name = "Btn_3Day"
        Me.Btn_3Day.Size = New System.Drawing.Size(100, 46)
        Me.Btn_3Day.TabIndex = 1064
        Me.Btn_3Day.Text = "３日表示"
        Me.Btn_3Day.UseVisualStyleBackColor = True
        '
        'Btn_1Day
        '
        Me.Btn_1Day.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_1Day.Location = New System.Drawing.Point(518, 3)
        Me.Btn_1Day.Name = "Btn_1Day"
        Me.Btn_1Day.Size = New System.Drawing.Size(100, 46)
        Me.Btn_1Day.TabIndex = 1065
        Me.Btn_1Day.Text = "１日表示"
        Me.Btn_1Day.UseVisualStyleBackColor = True
        '
        'Btn_Nissi
        '
        Me.Btn_Nissi.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Nissi.Location = New System.Drawing.Point(624, 3)
        Me.Btn_Nissi.Name = "Btn_Nissi"
        Me.Btn_Nissi.Size = New System.Drawing.Size(100, 46)
        Me.Btn_Nissi.TabIndex = 1193
        Me.Btn_Nissi.Text = "当直日誌"
        Me.Btn_Nissi.UseVisualStyleBackColor = True
        '
        'Lbl_User
        '
        Me.Lbl_User.AutoSize = True
        Me.Lbl_User.BackColor = System.Drawing.SystemColors.Control
        Me.Lbl_User.Font = New System.Drawing.Font("游ゴシック", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Lbl_User.ForeColor = System.Drawing.Color.Black
        Me.Lbl_User.Location = New System.Drawing.Point(155, 3)
        Me.Lbl_User.Name = "Lbl_User"
        Me.Lbl_User.Size = New System.Drawing.Size(167, 29)
        Me.Lbl_User.TabIndex = 1194
        Me.Lbl_User.Text = "【山田　太郎】"
        '
        'Btn_Manager
        '
        Me.Btn_Manager.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Manager.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Manager.ForeColor = System.Drawing.Color.Black
        Me.Btn_Manager.Location = New System.Drawing.Point(905, 3)
        Me.Btn_Manager.Name = "Btn_Manager"
        Me.Btn_Manager.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Btn_Manager.Size = New System.Drawing.Size(100, 46)
        Me.Btn_Manager.TabIndex = 1195
        Me.Btn_Manager.Text = "管理者" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "メニュー"
        Me.Btn_Manager.UseVisualStyleBackColor = False
        '
        'Btn_PersonWork
        '
        Me.Btn_PersonWork.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_PersonWork.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_PersonWork.ForeColor = System.Drawing.Color.Black
        Me.Btn_PersonWork.Location = New System.Drawing.Point(836, 51)
        Me.Btn_PersonWork.Name = "Btn_PersonWork"
        Me.Btn_PersonWork.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Btn_PersonWork.Size = New System.Drawing.Size(100, 46)
        Me.Btn_PersonWork.TabIndex = 1197
        Me.Btn_PersonWork.Text = "部署直設定"
        Me.Btn_PersonWork.UseVisualStyleBackColor = False
        '
        'Btn_2Emergency
        '
        Me.Btn_2Emergency.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_2Emergency.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_2Emergency.ForeColor = System.Drawing.Color.Black
        Me.Btn_2Emergency.Location = New System.Drawing.Point(942, 51)
        Me.Btn_2Emergency.Name = "Btn_2Emergency"
        Me.Btn_2Emergency.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Btn_2Emergency.Size = New System.Drawing.Size(100, 46)
        Me.Btn_2Emergency.TabIndex = 1196
        Me.Btn_2Emergency.Text = "二次救" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "休日設定"
        Me.Btn_2Emergency.UseVisualStyleBackColor = False
        '
        'LblVersion
        '
        Me.LblVersion.AutoSize = True
        Me.LblVersion.BackColor = System.Drawing.SystemColors.Control
        Me.LblVersion.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblVersion.Location = New System.Drawing.Point(1031, 31)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(113, 16)
        Me.LblVersion.TabIndex = 1198
        Me.LblVersion.Text = "2025/01/01 Ver1.0"
        '
        'BtnTemplateEdit
        '
        Me.BtnTemplateEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnTemplateEdit.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnTemplateEdit.ForeColor = System.Drawing.Color.Black
        Me.BtnTemplateEdit.Location = New System.Drawing.Point(730, 51)
        Me.BtnTemplateEdit.Name = "BtnTemplateEdit"
        Me.BtnTemplateEdit.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnTemplateEdit.Size = New System.Drawing.Size(100, 46)
        Me.BtnTemplateEdit.TabIndex = 1199
        Me.BtnTemplateEdit.Text = "テンプレート変更"
        Me.BtnTemplateEdit.UseVisualStyleBackColor = False
        '
        'PersonWorkStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1169, 100)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnTemplateEdit)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.Btn_PersonWork)
        Me.Controls.Add(Me.Btn_2Emergency)
        Me.Controls.Add(Me.Btn_Manager)
        Me.Controls.Add(Me.Lbl_User)
        Me.Controls.Add(Me.Btn_Nissi)
        Me.Controls.Add(Me.Btn_1Day)
        Me.Controls.Add(Me.Btn_3Day)
        Me.Controls.Add(Me.Btn_1Month)
        Me.Controls.Add(Me.Btn_Help)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Lbl_Title)
        Me.Controls.Add(Me.Radio_1Day)
        Me.Controls.Add(Me.Radio_3Day)
        Me.Controls.Add(Me.Radio_1Month)
        Me.Name = "PersonWorkStart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Radio_1Day As RadioButton
    Friend WithEvents Radio_3Day As RadioButton
    Friend WithEvents Radio_1Month As RadioButton
    Friend WithEvents Lbl_Title As Label
    Friend WithEvents Btn_Help As Button
    Friend WithEvents Btn_Close As Button
    Friend WithEvents Btn_1Month As Button
    Friend WithEvents Btn_3Day As Button
    Friend WithEvents Btn_1Day As Button
    Friend WithEvents Btn_Nissi As Button
    Friend WithEvents Lbl_User As Label
    Friend WithEvents Btn_Manager As Button
    Friend WithEvents Btn_PersonWork As Button
    Friend WithEvents Btn_2Emergency As Button
    Friend WithEvents LblVersion As Label
    Friend WithEvents ToolTipBtn As ToolTip
    Friend WithEvents BtnTemplateEdit As Button
End Class
