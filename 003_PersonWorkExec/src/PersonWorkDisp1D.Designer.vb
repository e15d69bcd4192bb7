<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PersonWorkDisp1D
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
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Lbl_利用者 = New System.Windows.Forms.Label()
        Me.LblDate = New System.Windows.Forms.Label()
        Me.Btn_Excel = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.当直者設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Lbl_Holiday = New System.Windows.Forms.Label()
        Me.Label261 = New System.Windows.Forms.Label()
        Me.Label260 = New System.Windows.Forms.Label()
        Me.Label209 = New System.Windows.Forms.Label()
        Me.Label259 = New System.Windows.Forms.Label()
        Me.Label159 = New System.Windows.Forms.Label()
        Me.Label208 = New System.Windows.Forms.Label()
        Me.Label257 = New System.Windows.Forms.Label()
        Me.Label207 = New System.Windows.Forms.Label()
        Me.Label256 = New System.Windows.Forms.Label()
        Me.Label206 = New System.Windows.Forms.Label()
        Me.Label255 = New System.Windows.Forms.Label()
        Me.Label205 = New System.Windows.Forms.Label()
        Me.Label254 = New System.Windows.Forms.Label()
        Me.Label204 = New System.Windows.Forms.Label()
        Me.Label253 = New System.Windows.Forms.Label()
        Me.Label203 = New System.Windows.Forms.Label()
        Me.Label252 = New System.Windows.Forms.Label()
        Me.Label202 = New System.Windows.Forms.Label()
        Me.Label251 = New System.Windows.Forms.Label()
        Me.Label201 = New System.Windows.Forms.Label()
        Me.Label258 = New System.Windows.Forms.Label()
        Me.Label157 = New System.Windows.Forms.Label()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.Label155 = New System.Windows.Forms.Label()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.Label154 = New System.Windows.Forms.Label()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.Label153 = New System.Windows.Forms.Label()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.Label152 = New System.Windows.Forms.Label()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.Label210 = New System.Windows.Forms.Label()
        Me.Label211 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Lbl_Nikkin = New System.Windows.Forms.Label()
        Me.Lbl_Totyoku = New System.Windows.Forms.Label()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.Label158 = New System.Windows.Forms.Label()
        Me.Label161 = New System.Windows.Forms.Label()
        Me.Label160 = New System.Windows.Forms.Label()
        Me.Lbl_Rescue = New System.Windows.Forms.Label()
        Me.Lbl_Bumon1 = New System.Windows.Forms.Label()
        Me.Label162 = New System.Windows.Forms.Label()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.Label163 = New System.Windows.Forms.Label()
        Me.Label113 = New System.Windows.Forms.Label()
        Me.Label164 = New System.Windows.Forms.Label()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.Label263 = New System.Windows.Forms.Label()
        Me.Label213 = New System.Windows.Forms.Label()
        Me.Label262 = New System.Windows.Forms.Label()
        Me.Label212 = New System.Windows.Forms.Label()
        Me.Lbl_Bumon2 = New System.Windows.Forms.Label()
        Me.Lbl_Taiki = New System.Windows.Forms.Label()
        Me.Label266 = New System.Windows.Forms.Label()
        Me.Label216 = New System.Windows.Forms.Label()
        Me.Label267 = New System.Windows.Forms.Label()
        Me.Label217 = New System.Windows.Forms.Label()
        Me.Label116 = New System.Windows.Forms.Label()
        Me.Label166 = New System.Windows.Forms.Label()
        Me.Label117 = New System.Windows.Forms.Label()
        Me.Label167 = New System.Windows.Forms.Label()
        Me.Btn_Nissi = New System.Windows.Forms.Button()
        Me.BtnNext = New System.Windows.Forms.Button()
        Me.BtnPrev = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTipBtn = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label156 = New System.Windows.Forms.Label()
        Me.Label151 = New System.Windows.Forms.Label()
        Me.Label115 = New System.Windows.Forms.Label()
        Me.Label165 = New System.Windows.Forms.Label()
        Me.Label215 = New System.Windows.Forms.Label()
        Me.Label265 = New System.Windows.Forms.Label()
        Me.Radio_Nikkin = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(412, 563)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(156, 19)
        Me.TextBox1.TabIndex = 1000
        Me.TextBox1.Visible = False
        '
        'Lbl_利用者
        '
        Me.Lbl_利用者.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Lbl_利用者.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_利用者.Location = New System.Drawing.Point(724, 567)
        Me.Lbl_利用者.Name = "Lbl_利用者"
        Me.Lbl_利用者.Size = New System.Drawing.Size(123, 21)
        Me.Lbl_利用者.TabIndex = 1017
        Me.Lbl_利用者.Text = "外来　利用者"
        Me.Lbl_利用者.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lbl_利用者.Visible = False
        '
        'LblDate
        '
        Me.LblDate.BackColor = System.Drawing.Color.Aquamarine
        Me.LblDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDate.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDate.ForeColor = System.Drawing.Color.Black
        Me.LblDate.Location = New System.Drawing.Point(260, 1)
        Me.LblDate.Name = "LblDate"
        Me.LblDate.Size = New System.Drawing.Size(167, 33)
        Me.LblDate.TabIndex = 1039
        Me.LblDate.Tag = "拡大|||"
        Me.LblDate.Text = "LblDate"
        Me.LblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblDate.Visible = False
        '
        'Btn_Excel
        '
        Me.Btn_Excel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Excel.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Excel.ForeColor = System.Drawing.Color.Black
        Me.Btn_Excel.Location = New System.Drawing.Point(1021, -3)
        Me.Btn_Excel.Name = "Btn_Excel"
        Me.Btn_Excel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Btn_Excel.Size = New System.Drawing.Size(60, 38)
        Me.Btn_Excel.TabIndex = 54
        Me.Btn_Excel.Tag = "拡大||||"
        Me.Btn_Excel.Text = "Excel 出力"
        Me.Btn_Excel.UseVisualStyleBackColor = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.当直者設定ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(135, 26)
        '
        '当直者設定ToolStripMenuItem
        '
        Me.当直者設定ToolStripMenuItem.Name = "当直者設定ToolStripMenuItem"
        Me.当直者設定ToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.当直者設定ToolStripMenuItem.Text = "当直者設定"
        '
        'Lbl_Holiday
        '
        Me.Lbl_Holiday.AutoSize = True
        Me.Lbl_Holiday.BackColor = System.Drawing.SystemColors.Control
        Me.Lbl_Holiday.Font = New System.Drawing.Font("游ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Holiday.ForeColor = System.Drawing.Color.Red
        Me.Lbl_Holiday.Location = New System.Drawing.Point(182, 4)
        Me.Lbl_Holiday.Name = "Lbl_Holiday"
        Me.Lbl_Holiday.Size = New System.Drawing.Size(40, 27)
        Me.Lbl_Holiday.TabIndex = 1040
        Me.Lbl_Holiday.Tag = "拡大|休日|||"
        Me.Lbl_Holiday.Text = "🚩"
        Me.Lbl_Holiday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label261
        '
        Me.Label261.BackColor = System.Drawing.Color.White
        Me.Label261.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label261.Location = New System.Drawing.Point(849, 392)
        Me.Label261.Name = "Label261"
        Me.Label261.Size = New System.Drawing.Size(230, 48)
        Me.Label261.TabIndex = 1143
        Me.Label261.Tag = "拡大|6120|Bd|2|1|"
        Me.Label261.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label260
        '
        Me.Label260.BackColor = System.Drawing.Color.White
        Me.Label260.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label260.Location = New System.Drawing.Point(849, 342)
        Me.Label260.Name = "Label260"
        Me.Label260.Size = New System.Drawing.Size(230, 48)
        Me.Label260.TabIndex = 1142
        Me.Label260.Tag = "拡大|6110|Bd|2|1|"
        Me.Label260.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label209
        '
        Me.Label209.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label209.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label209.ForeColor = System.Drawing.Color.Black
        Me.Label209.Location = New System.Drawing.Point(787, 292)
        Me.Label209.Name = "Label209"
        Me.Label209.Size = New System.Drawing.Size(60, 48)
        Me.Label209.TabIndex = 1141
        Me.Label209.Tag = "拡大|6100|Hd|2|"
        Me.Label209.Text = "薬剤科"
        Me.Label209.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label259
        '
        Me.Label259.BackColor = System.Drawing.Color.White
        Me.Label259.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label259.Location = New System.Drawing.Point(849, 292)
        Me.Label259.Name = "Label259"
        Me.Label259.Size = New System.Drawing.Size(230, 48)
        Me.Label259.TabIndex = 1140
        Me.Label259.Tag = "拡大|6100|Bd|2|1|"
        Me.Label259.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label159
        '
        Me.Label159.BackColor = System.Drawing.Color.White
        Me.Label159.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label159.Location = New System.Drawing.Point(849, 42)
        Me.Label159.Name = "Label159"
        Me.Label159.Size = New System.Drawing.Size(230, 48)
        Me.Label159.TabIndex = 1139
        Me.Label159.Tag = "拡大|6100|Bd|1|1|"
        Me.Label159.Text = "山田　太郎　　10001"
        Me.Label159.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label208
        '
        Me.Label208.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label208.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label208.ForeColor = System.Drawing.Color.Black
        Me.Label208.Location = New System.Drawing.Point(490, 392)
        Me.Label208.Name = "Label208"
        Me.Label208.Size = New System.Drawing.Size(60, 48)
        Me.Label208.TabIndex = 1138
        Me.Label208.Tag = "拡大|6090|Hd|2|"
        Me.Label208.Text = "産婦人科"
        Me.Label208.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label257
        '
        Me.Label257.BackColor = System.Drawing.Color.White
        Me.Label257.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label257.Location = New System.Drawing.Point(552, 342)
        Me.Label257.Name = "Label257"
        Me.Label257.Size = New System.Drawing.Size(230, 48)
        Me.Label257.TabIndex = 1136
        Me.Label257.Tag = "拡大|6070|Bd|2|1|"
        Me.Label257.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label207
        '
        Me.Label207.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label207.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label207.ForeColor = System.Drawing.Color.Black
        Me.Label207.Location = New System.Drawing.Point(490, 342)
        Me.Label207.Name = "Label207"
        Me.Label207.Size = New System.Drawing.Size(60, 48)
        Me.Label207.TabIndex = 1135
        Me.Label207.Tag = "拡大|6070|Hd|2|"
        Me.Label207.Text = "NICU"
        Me.Label207.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label256
        '
        Me.Label256.BackColor = System.Drawing.Color.White
        Me.Label256.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label256.Location = New System.Drawing.Point(552, 292)
        Me.Label256.Name = "Label256"
        Me.Label256.Size = New System.Drawing.Size(230, 48)
        Me.Label256.TabIndex = 1133
        Me.Label256.Tag = "拡大|6060"
        Me.Label256.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label206
        '
        Me.Label206.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label206.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label206.ForeColor = System.Drawing.Color.Black
        Me.Label206.Location = New System.Drawing.Point(490, 292)
        Me.Label206.Name = "Label206"
        Me.Label206.Size = New System.Drawing.Size(60, 48)
        Me.Label206.TabIndex = 1132
        Me.Label206.Tag = "拡大|"
        Me.Label206.Text = "小児科"
        Me.Label206.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label255
        '
        Me.Label255.BackColor = System.Drawing.Color.White
        Me.Label255.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label255.Location = New System.Drawing.Point(255, 392)
        Me.Label255.Name = "Label255"
        Me.Label255.Size = New System.Drawing.Size(230, 48)
        Me.Label255.TabIndex = 1131
        Me.Label255.Tag = "拡大|6050|Bd|2|1|"
        Me.Label255.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label205
        '
        Me.Label205.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label205.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label205.ForeColor = System.Drawing.Color.Black
        Me.Label205.Location = New System.Drawing.Point(183, 392)
        Me.Label205.Name = "Label205"
        Me.Label205.Size = New System.Drawing.Size(70, 48)
        Me.Label205.TabIndex = 1130
        Me.Label205.Tag = "拡大|6050|Hd|2|"
        Me.Label205.Text = "副直2年目"
        Me.Label205.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label254
        '
        Me.Label254.BackColor = System.Drawing.Color.White
        Me.Label254.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label254.Location = New System.Drawing.Point(255, 342)
        Me.Label254.Name = "Label254"
        Me.Label254.Size = New System.Drawing.Size(230, 48)
        Me.Label254.TabIndex = 1129
        Me.Label254.Tag = "拡大|6040|Bd|2|1|"
        Me.Label254.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label204
        '
        Me.Label204.BackColor = System.Drawing.Color.Lime
        Me.Label204.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label204.ForeColor = System.Drawing.Color.Black
        Me.Label204.Location = New System.Drawing.Point(183, 342)
        Me.Label204.Name = "Label204"
        Me.Label204.Size = New System.Drawing.Size(70, 48)
        Me.Label204.TabIndex = 1128
        Me.Label204.Tag = "拡大|6040|Hd|2|"
        Me.Label204.Text = "内科直"
        Me.Label204.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label253
        '
        Me.Label253.BackColor = System.Drawing.Color.White
        Me.Label253.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label253.Location = New System.Drawing.Point(255, 292)
        Me.Label253.Name = "Label253"
        Me.Label253.Size = New System.Drawing.Size(230, 48)
        Me.Label253.TabIndex = 1127
        Me.Label253.Tag = "拡大|6030|Bd|2|1|"
        Me.Label253.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label203
        '
        Me.Label203.BackColor = System.Drawing.Color.Blue
        Me.Label203.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label203.ForeColor = System.Drawing.Color.White
        Me.Label203.Location = New System.Drawing.Point(183, 292)
        Me.Label203.Name = "Label203"
        Me.Label203.Size = New System.Drawing.Size(70, 48)
        Me.Label203.TabIndex = 1126
        Me.Label203.Tag = "拡大|6030|Hd|2|"
        Me.Label203.Text = "GICU直外科系"
        Me.Label203.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label252
        '
        Me.Label252.BackColor = System.Drawing.Color.White
        Me.Label252.Font = New System.Drawing.Font("游ゴシック", 16.0!)
        Me.Label252.Location = New System.Drawing.Point(8, 380)
        Me.Label252.Name = "Label252"
        Me.Label252.Size = New System.Drawing.Size(169, 45)
        Me.Label252.TabIndex = 1125
        Me.Label252.Tag = "拡大|6020|Bd|2|1|CR|"
        Me.Label252.Text = "佐藤　次郎" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " 1111"
        Me.Label252.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label202
        '
        Me.Label202.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label202.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label202.ForeColor = System.Drawing.Color.Black
        Me.Label202.Location = New System.Drawing.Point(8, 356)
        Me.Label202.Name = "Label202"
        Me.Label202.Size = New System.Drawing.Size(169, 23)
        Me.Label202.TabIndex = 1124
        Me.Label202.Tag = "拡大|6020|Hd|2|"
        Me.Label202.Text = "ICU直"
        Me.Label202.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label251
        '
        Me.Label251.BackColor = System.Drawing.Color.White
        Me.Label251.Font = New System.Drawing.Font("游ゴシック", 16.0!)
        Me.Label251.Location = New System.Drawing.Point(8, 308)
        Me.Label251.Name = "Label251"
        Me.Label251.Size = New System.Drawing.Size(169, 45)
        Me.Label251.TabIndex = 1123
        Me.Label251.Tag = "拡大|6010|Bd|2|1|CR|"
        Me.Label251.Text = "鈴木　一郎" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2222"
        Me.Label251.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label201
        '
        Me.Label201.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label201.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label201.Location = New System.Drawing.Point(8, 284)
        Me.Label201.Name = "Label201"
        Me.Label201.Size = New System.Drawing.Size(169, 23)
        Me.Label201.TabIndex = 1122
        Me.Label201.Tag = "拡大|6010|Hd|2|"
        Me.Label201.Text = "RRS直"
        Me.Label201.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label258
        '
        Me.Label258.BackColor = System.Drawing.Color.White
        Me.Label258.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label258.Location = New System.Drawing.Point(552, 392)
        Me.Label258.Name = "Label258"
        Me.Label258.Size = New System.Drawing.Size(230, 48)
        Me.Label258.TabIndex = 1117
        Me.Label258.Tag = "拡大|6090|Bd|2|1|"
        Me.Label258.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label157
        '
        Me.Label157.BackColor = System.Drawing.Color.White
        Me.Label157.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label157.Location = New System.Drawing.Point(552, 92)
        Me.Label157.Name = "Label157"
        Me.Label157.Size = New System.Drawing.Size(230, 48)
        Me.Label157.TabIndex = 1114
        Me.Label157.Tag = "拡大|6070|Bd|1|1|"
        Me.Label157.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label107
        '
        Me.Label107.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label107.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label107.ForeColor = System.Drawing.Color.Black
        Me.Label107.Location = New System.Drawing.Point(490, 92)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(60, 48)
        Me.Label107.TabIndex = 1113
        Me.Label107.Tag = "拡大|6070|Hd|1|"
        Me.Label107.Text = "副直１"
        Me.Label107.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label106
        '
        Me.Label106.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label106.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label106.ForeColor = System.Drawing.Color.Black
        Me.Label106.Location = New System.Drawing.Point(490, 42)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(60, 48)
        Me.Label106.TabIndex = 1110
        Me.Label106.Tag = "拡大|6060|Hd|1|"
        Me.Label106.Text = "副直２"
        Me.Label106.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label155
        '
        Me.Label155.BackColor = System.Drawing.Color.White
        Me.Label155.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label155.Location = New System.Drawing.Point(255, 142)
        Me.Label155.Name = "Label155"
        Me.Label155.Size = New System.Drawing.Size(230, 48)
        Me.Label155.TabIndex = 1109
        Me.Label155.Tag = "拡大|6050|Bd|1|1|"
        Me.Label155.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label105
        '
        Me.Label105.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label105.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label105.ForeColor = System.Drawing.Color.Black
        Me.Label105.Location = New System.Drawing.Point(183, 142)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(70, 48)
        Me.Label105.TabIndex = 1108
        Me.Label105.Tag = "拡大|6050|Hd|1|"
        Me.Label105.Text = "ＥＲ直"
        Me.Label105.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label154
        '
        Me.Label154.BackColor = System.Drawing.Color.White
        Me.Label154.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label154.Location = New System.Drawing.Point(255, 92)
        Me.Label154.Name = "Label154"
        Me.Label154.Size = New System.Drawing.Size(230, 48)
        Me.Label154.TabIndex = 1107
        Me.Label154.Tag = "拡大|6040|Bd|1|1|"
        Me.Label154.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label104
        '
        Me.Label104.BackColor = System.Drawing.Color.Lime
        Me.Label104.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label104.ForeColor = System.Drawing.Color.Black
        Me.Label104.Location = New System.Drawing.Point(183, 92)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(70, 48)
        Me.Label104.TabIndex = 1106
        Me.Label104.Tag = "拡大|6040|Hd|1|"
        Me.Label104.Text = "内科直"
        Me.Label104.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label153
        '
        Me.Label153.BackColor = System.Drawing.Color.White
        Me.Label153.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label153.Location = New System.Drawing.Point(255, 42)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(230, 48)
        Me.Label153.TabIndex = 1105
        Me.Label153.Tag = "拡大|6030|Bd|1|1|"
        Me.Label153.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label103
        '
        Me.Label103.BackColor = System.Drawing.Color.Blue
        Me.Label103.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label103.ForeColor = System.Drawing.Color.White
        Me.Label103.Location = New System.Drawing.Point(183, 42)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(70, 48)
        Me.Label103.TabIndex = 1104
        Me.Label103.Tag = "拡大|6030|Hd|1|"
        Me.Label103.Text = "GICU直外科系"
        Me.Label103.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label152
        '
        Me.Label152.BackColor = System.Drawing.Color.White
        Me.Label152.Font = New System.Drawing.Font("游ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label152.Location = New System.Drawing.Point(8, 131)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(169, 45)
        Me.Label152.TabIndex = 1103
        Me.Label152.Tag = "拡大|6020|Bd|1|1|CR|"
        Me.Label152.Text = "高橋　三郎" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " 1111"
        Me.Label152.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label102
        '
        Me.Label102.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label102.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label102.ForeColor = System.Drawing.Color.Black
        Me.Label102.Location = New System.Drawing.Point(8, 108)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(169, 23)
        Me.Label102.TabIndex = 1102
        Me.Label102.Tag = "拡大|6020|Hd|1|"
        Me.Label102.Text = "救命病棟"
        Me.Label102.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label101
        '
        Me.Label101.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label101.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label101.ForeColor = System.Drawing.Color.Black
        Me.Label101.Location = New System.Drawing.Point(8, 38)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(169, 23)
        Me.Label101.TabIndex = 1144
        Me.Label101.Tag = "拡大|6010|Hd|1|"
        Me.Label101.Text = "管理直（RRS）"
        Me.Label101.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label210
        '
        Me.Label210.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label210.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label210.ForeColor = System.Drawing.Color.White
        Me.Label210.Location = New System.Drawing.Point(787, 342)
        Me.Label210.Name = "Label210"
        Me.Label210.Size = New System.Drawing.Size(60, 48)
        Me.Label210.TabIndex = 1146
        Me.Label210.Tag = "拡大|6110|Hd|2|"
        Me.Label210.Text = "検査科"
        Me.Label210.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label211
        '
        Me.Label211.BackColor = System.Drawing.Color.Red
        Me.Label211.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label211.ForeColor = System.Drawing.Color.White
        Me.Label211.Location = New System.Drawing.Point(787, 392)
        Me.Label211.Name = "Label211"
        Me.Label211.Size = New System.Drawing.Size(60, 48)
        Me.Label211.TabIndex = 1147
        Me.Label211.Tag = "拡大|6120|Hd|2|"
        Me.Label211.Text = "放射線科"
        Me.Label211.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.Fuchsia
        Me.Label47.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label47.ForeColor = System.Drawing.Color.White
        Me.Label47.Location = New System.Drawing.Point(721, 2)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(60, 37)
        Me.Label47.TabIndex = 1148
        Me.Label47.Tag = "拡大||Hd||"
        Me.Label47.Text = "精神科輪番"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.Color.White
        Me.Label48.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label48.Location = New System.Drawing.Point(787, 2)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(218, 37)
        Me.Label48.TabIndex = 1149
        Me.Label48.Tag = "拡大|精神科輪番|Hd|||"
        Me.Label48.Text = "精神科" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "123456789"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_Nikkin
        '
        Me.Lbl_Nikkin.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Lbl_Nikkin.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Nikkin.Location = New System.Drawing.Point(12, 6)
        Me.Lbl_Nikkin.Name = "Lbl_Nikkin"
        Me.Lbl_Nikkin.Size = New System.Drawing.Size(69, 25)
        Me.Lbl_Nikkin.TabIndex = 1155
        Me.Lbl_Nikkin.Tag = "時間帯|||1|"
        Me.Lbl_Nikkin.Text = "日勤帯"
        '
        'Lbl_Totyoku
        '
        Me.Lbl_Totyoku.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Lbl_Totyoku.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Totyoku.Location = New System.Drawing.Point(6, 252)
        Me.Lbl_Totyoku.Name = "Lbl_Totyoku"
        Me.Lbl_Totyoku.Size = New System.Drawing.Size(69, 25)
        Me.Lbl_Totyoku.TabIndex = 1156
        Me.Lbl_Totyoku.Tag = "時間帯|||2|"
        Me.Lbl_Totyoku.Text = "当直帯"
        '
        'Label111
        '
        Me.Label111.BackColor = System.Drawing.Color.Red
        Me.Label111.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label111.ForeColor = System.Drawing.Color.White
        Me.Label111.Location = New System.Drawing.Point(787, 142)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(60, 48)
        Me.Label111.TabIndex = 1161
        Me.Label111.Tag = "拡大|6120|Hd|1|"
        Me.Label111.Text = "看護長"
        Me.Label111.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label110
        '
        Me.Label110.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label110.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label110.ForeColor = System.Drawing.Color.White
        Me.Label110.Location = New System.Drawing.Point(787, 92)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(60, 48)
        Me.Label110.TabIndex = 1160
        Me.Label110.Tag = "拡大|6110|Hd|1|"
        Me.Label110.Text = "NICU"
        Me.Label110.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label109
        '
        Me.Label109.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label109.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label109.ForeColor = System.Drawing.Color.Black
        Me.Label109.Location = New System.Drawing.Point(787, 42)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(60, 48)
        Me.Label109.TabIndex = 1159
        Me.Label109.Tag = "拡大|6100|Hd|1|"
        Me.Label109.Text = "小児科"
        Me.Label109.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label108
        '
        Me.Label108.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label108.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label108.ForeColor = System.Drawing.Color.Black
        Me.Label108.Location = New System.Drawing.Point(490, 142)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(60, 48)
        Me.Label108.TabIndex = 1158
        Me.Label108.Tag = "拡大|6090|Hd|1|"
        Me.Label108.Text = "産婦人科"
        Me.Label108.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label158
        '
        Me.Label158.BackColor = System.Drawing.Color.White
        Me.Label158.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label158.Location = New System.Drawing.Point(552, 142)
        Me.Label158.Name = "Label158"
        Me.Label158.Size = New System.Drawing.Size(230, 48)
        Me.Label158.TabIndex = 1162
        Me.Label158.Tag = "拡大|6090|Bd|1|1|"
        Me.Label158.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label161
        '
        Me.Label161.BackColor = System.Drawing.Color.White
        Me.Label161.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label161.Location = New System.Drawing.Point(849, 142)
        Me.Label161.Name = "Label161"
        Me.Label161.Size = New System.Drawing.Size(230, 48)
        Me.Label161.TabIndex = 1164
        Me.Label161.Tag = "拡大|6120|Bd|1|1|"
        Me.Label161.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label160
        '
        Me.Label160.BackColor = System.Drawing.Color.White
        Me.Label160.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label160.Location = New System.Drawing.Point(849, 92)
        Me.Label160.Name = "Label160"
        Me.Label160.Size = New System.Drawing.Size(230, 48)
        Me.Label160.TabIndex = 1163
        Me.Label160.Tag = "拡大|6110|Bd|1|1|"
        Me.Label160.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Rescue
        '
        Me.Lbl_Rescue.AutoSize = True
        Me.Lbl_Rescue.BackColor = System.Drawing.SystemColors.Control
        Me.Lbl_Rescue.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Rescue.ForeColor = System.Drawing.Color.Blue
        Me.Lbl_Rescue.Location = New System.Drawing.Point(466, 3)
        Me.Lbl_Rescue.Name = "Lbl_Rescue"
        Me.Lbl_Rescue.Size = New System.Drawing.Size(134, 31)
        Me.Lbl_Rescue.TabIndex = 1165
        Me.Lbl_Rescue.Tag = "拡大|二次救|||"
        Me.Lbl_Rescue.Text = "（二次救）"
        Me.Lbl_Rescue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_Bumon1
        '
        Me.Lbl_Bumon1.BackColor = System.Drawing.Color.Cyan
        Me.Lbl_Bumon1.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Bumon1.Location = New System.Drawing.Point(3, 36)
        Me.Lbl_Bumon1.Name = "Lbl_Bumon1"
        Me.Lbl_Bumon1.Size = New System.Drawing.Size(1081, 215)
        Me.Lbl_Bumon1.TabIndex = 1166
        Me.Lbl_Bumon1.Tag = "拡大||||"
        Me.Lbl_Bumon1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lbl_Bumon1.Visible = False
        '
        'Label162
        '
        Me.Label162.BackColor = System.Drawing.Color.White
        Me.Label162.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label162.Location = New System.Drawing.Point(255, 192)
        Me.Label162.Name = "Label162"
        Me.Label162.Size = New System.Drawing.Size(230, 48)
        Me.Label162.TabIndex = 1168
        Me.Label162.Tag = "拡大|6130|Bd|1|1|"
        Me.Label162.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label112
        '
        Me.Label112.BackColor = System.Drawing.Color.Salmon
        Me.Label112.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label112.ForeColor = System.Drawing.Color.White
        Me.Label112.Location = New System.Drawing.Point(183, 192)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(70, 48)
        Me.Label112.TabIndex = 1167
        Me.Label112.Tag = "拡大|6130|Hd|1|"
        Me.Label112.Text = "薬剤科"
        Me.Label112.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label163
        '
        Me.Label163.BackColor = System.Drawing.Color.White
        Me.Label163.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label163.Location = New System.Drawing.Point(552, 192)
        Me.Label163.Name = "Label163"
        Me.Label163.Size = New System.Drawing.Size(230, 48)
        Me.Label163.TabIndex = 1170
        Me.Label163.Tag = "拡大|6140|Bd|1|1|"
        Me.Label163.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label113
        '
        Me.Label113.BackColor = System.Drawing.Color.LightCyan
        Me.Label113.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label113.ForeColor = System.Drawing.Color.Black
        Me.Label113.Location = New System.Drawing.Point(490, 192)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(60, 48)
        Me.Label113.TabIndex = 1169
        Me.Label113.Tag = "拡大|6140|Hd|1|"
        Me.Label113.Text = "検査科"
        Me.Label113.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label164
        '
        Me.Label164.BackColor = System.Drawing.Color.White
        Me.Label164.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label164.Location = New System.Drawing.Point(552, 526)
        Me.Label164.Name = "Label164"
        Me.Label164.Size = New System.Drawing.Size(230, 22)
        Me.Label164.TabIndex = 1172
        Me.Label164.Tag = "拡大|6150|Bd|1|1|"
        Me.Label164.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label114
        '
        Me.Label114.BackColor = System.Drawing.Color.Gold
        Me.Label114.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label114.ForeColor = System.Drawing.Color.Black
        Me.Label114.Location = New System.Drawing.Point(490, 526)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(60, 22)
        Me.Label114.TabIndex = 1171
        Me.Label114.Tag = "拡大|6150|Hd|1|"
        Me.Label114.Text = "麻酔科"
        Me.Label114.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label263
        '
        Me.Label263.BackColor = System.Drawing.Color.White
        Me.Label263.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label263.Location = New System.Drawing.Point(552, 442)
        Me.Label263.Name = "Label263"
        Me.Label263.Size = New System.Drawing.Size(230, 48)
        Me.Label263.TabIndex = 1177
        Me.Label263.Tag = "拡大|6140|Bd|2|1|"
        Me.Label263.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label213
        '
        Me.Label213.BackColor = System.Drawing.Color.LightCyan
        Me.Label213.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label213.ForeColor = System.Drawing.Color.Black
        Me.Label213.Location = New System.Drawing.Point(490, 442)
        Me.Label213.Name = "Label213"
        Me.Label213.Size = New System.Drawing.Size(60, 48)
        Me.Label213.TabIndex = 1176
        Me.Label213.Tag = "拡大|6140|Hd|2|"
        Me.Label213.Text = "看護長"
        Me.Label213.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label262
        '
        Me.Label262.BackColor = System.Drawing.Color.White
        Me.Label262.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label262.Location = New System.Drawing.Point(255, 442)
        Me.Label262.Name = "Label262"
        Me.Label262.Size = New System.Drawing.Size(230, 48)
        Me.Label262.TabIndex = 1175
        Me.Label262.Tag = "拡大|6130|Bd|2|1|"
        Me.Label262.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label212
        '
        Me.Label212.BackColor = System.Drawing.Color.Salmon
        Me.Label212.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label212.ForeColor = System.Drawing.Color.White
        Me.Label212.Location = New System.Drawing.Point(183, 442)
        Me.Label212.Name = "Label212"
        Me.Label212.Size = New System.Drawing.Size(70, 48)
        Me.Label212.TabIndex = 1174
        Me.Label212.Tag = "拡大|6130|Hd|2|"
        Me.Label212.Text = "副直1年目"
        Me.Label212.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_Bumon2
        '
        Me.Lbl_Bumon2.BackColor = System.Drawing.Color.Cyan
        Me.Lbl_Bumon2.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Bumon2.Location = New System.Drawing.Point(0, 279)
        Me.Lbl_Bumon2.Name = "Lbl_Bumon2"
        Me.Lbl_Bumon2.Size = New System.Drawing.Size(1084, 219)
        Me.Lbl_Bumon2.TabIndex = 1173
        Me.Lbl_Bumon2.Tag = "拡大||||"
        Me.Lbl_Bumon2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lbl_Bumon2.Visible = False
        '
        'Lbl_Taiki
        '
        Me.Lbl_Taiki.BackColor = System.Drawing.Color.Green
        Me.Lbl_Taiki.Font = New System.Drawing.Font("游ゴシック Medium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Taiki.Location = New System.Drawing.Point(179, 498)
        Me.Lbl_Taiki.Name = "Lbl_Taiki"
        Me.Lbl_Taiki.Size = New System.Drawing.Size(906, 54)
        Me.Lbl_Taiki.TabIndex = 1180
        Me.Lbl_Taiki.Tag = "拡大||||"
        Me.Lbl_Taiki.Text = "　各科 待機情報"
        Me.Lbl_Taiki.Visible = False
        '
        'Label266
        '
        Me.Label266.BackColor = System.Drawing.Color.White
        Me.Label266.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label266.Location = New System.Drawing.Point(849, 442)
        Me.Label266.Name = "Label266"
        Me.Label266.Size = New System.Drawing.Size(230, 48)
        Me.Label266.TabIndex = 1182
        Me.Label266.Tag = "待機|||2|1|"
        Me.Label266.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label216
        '
        Me.Label216.BackColor = System.Drawing.Color.LightGray
        Me.Label216.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label216.ForeColor = System.Drawing.Color.Black
        Me.Label216.Location = New System.Drawing.Point(787, 442)
        Me.Label216.Name = "Label216"
        Me.Label216.Size = New System.Drawing.Size(60, 48)
        Me.Label216.TabIndex = 1181
        Me.Label216.Tag = "待機||Hd|2|"
        Me.Label216.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label267
        '
        Me.Label267.BackColor = System.Drawing.Color.White
        Me.Label267.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label267.Location = New System.Drawing.Point(849, 192)
        Me.Label267.Name = "Label267"
        Me.Label267.Size = New System.Drawing.Size(230, 48)
        Me.Label267.TabIndex = 1184
        Me.Label267.Tag = "待機|||2|1|"
        Me.Label267.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label217
        '
        Me.Label217.BackColor = System.Drawing.Color.LightGray
        Me.Label217.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label217.ForeColor = System.Drawing.Color.Black
        Me.Label217.Location = New System.Drawing.Point(787, 192)
        Me.Label217.Name = "Label217"
        Me.Label217.Size = New System.Drawing.Size(60, 48)
        Me.Label217.TabIndex = 1183
        Me.Label217.Tag = "待機||Hd|1|"
        Me.Label217.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label116
        '
        Me.Label116.BackColor = System.Drawing.Color.LightGray
        Me.Label116.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label116.ForeColor = System.Drawing.Color.Black
        Me.Label116.Location = New System.Drawing.Point(490, 502)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(60, 22)
        Me.Label116.TabIndex = 1186
        Me.Label116.Tag = "待機|6170|Hd|2|"
        Me.Label116.Text = "手術室"
        Me.Label116.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label166
        '
        Me.Label166.BackColor = System.Drawing.Color.White
        Me.Label166.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label166.Location = New System.Drawing.Point(552, 502)
        Me.Label166.Name = "Label166"
        Me.Label166.Size = New System.Drawing.Size(230, 22)
        Me.Label166.TabIndex = 1187
        Me.Label166.Tag = "待機|6170|Bd|1|1|"
        Me.Label166.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label117
        '
        Me.Label117.BackColor = System.Drawing.Color.Orange
        Me.Label117.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label117.ForeColor = System.Drawing.Color.Black
        Me.Label117.Location = New System.Drawing.Point(787, 502)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(60, 47)
        Me.Label117.TabIndex = 1188
        Me.Label117.Tag = "待機|6180|Hd|2|"
        Me.Label117.Text = "ＣＥ"
        Me.Label117.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label167
        '
        Me.Label167.BackColor = System.Drawing.Color.White
        Me.Label167.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label167.Location = New System.Drawing.Point(849, 502)
        Me.Label167.Name = "Label167"
        Me.Label167.Size = New System.Drawing.Size(230, 47)
        Me.Label167.TabIndex = 1189
        Me.Label167.Tag = "待機|6180|Bd|1|1|"
        Me.Label167.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Btn_Nissi
        '
        Me.Btn_Nissi.BackColor = System.Drawing.SystemColors.Control
        Me.Btn_Nissi.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Nissi.ForeColor = System.Drawing.Color.Black
        Me.Btn_Nissi.Location = New System.Drawing.Point(18, 504)
        Me.Btn_Nissi.Name = "Btn_Nissi"
        Me.Btn_Nissi.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Btn_Nissi.Size = New System.Drawing.Size(90, 46)
        Me.Btn_Nissi.TabIndex = 1191
        Me.Btn_Nissi.Tag = "拡大|||"
        Me.Btn_Nissi.Text = "当直日誌"
        Me.Btn_Nissi.UseVisualStyleBackColor = False
        '
        'BtnNext
        '
        Me.BtnNext.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnNext.Location = New System.Drawing.Point(446, 3)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(28, 30)
        Me.BtnNext.TabIndex = 1193
        Me.BtnNext.Tag = "拡大|||"
        Me.BtnNext.Text = "▷"
        Me.BtnNext.UseVisualStyleBackColor = True
        '
        'BtnPrev
        '
        Me.BtnPrev.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnPrev.Location = New System.Drawing.Point(226, 1)
        Me.BtnPrev.Name = "BtnPrev"
        Me.BtnPrev.Size = New System.Drawing.Size(28, 30)
        Me.BtnPrev.TabIndex = 1192
        Me.BtnPrev.Tag = "拡大|||"
        Me.BtnPrev.Text = "◁"
        Me.BtnPrev.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'Label156
        '
        Me.Label156.BackColor = System.Drawing.Color.White
        Me.Label156.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label156.Location = New System.Drawing.Point(552, 42)
        Me.Label156.Name = "Label156"
        Me.Label156.Size = New System.Drawing.Size(230, 48)
        Me.Label156.TabIndex = 1194
        Me.Label156.Tag = "拡大|6060"
        Me.Label156.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label151
        '
        Me.Label151.BackColor = System.Drawing.Color.White
        Me.Label151.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label151.Location = New System.Drawing.Point(8, 61)
        Me.Label151.Name = "Label151"
        Me.Label151.Size = New System.Drawing.Size(169, 45)
        Me.Label151.TabIndex = 1195
        Me.Label151.Tag = "拡大|6060"
        Me.Label151.Text = "田中　四郎" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1111"
        Me.Label151.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label115
        '
        Me.Label115.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label115.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label115.ForeColor = System.Drawing.Color.Black
        Me.Label115.Location = New System.Drawing.Point(8, 179)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(169, 22)
        Me.Label115.TabIndex = 1196
        Me.Label115.Tag = ""
        Me.Label115.Text = "ＥＲ直"
        Me.Label115.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label165
        '
        Me.Label165.BackColor = System.Drawing.Color.White
        Me.Label165.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label165.Location = New System.Drawing.Point(8, 202)
        Me.Label165.Name = "Label165"
        Me.Label165.Size = New System.Drawing.Size(169, 45)
        Me.Label165.TabIndex = 1197
        Me.Label165.Tag = ""
        Me.Label165.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label215
        '
        Me.Label215.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label215.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label215.ForeColor = System.Drawing.Color.Black
        Me.Label215.Location = New System.Drawing.Point(9, 428)
        Me.Label215.Name = "Label215"
        Me.Label215.Size = New System.Drawing.Size(169, 22)
        Me.Label215.TabIndex = 1198
        Me.Label215.Tag = ""
        Me.Label215.Text = "ＥＲ直"
        Me.Label215.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label265
        '
        Me.Label265.BackColor = System.Drawing.Color.White
        Me.Label265.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label265.Location = New System.Drawing.Point(11, 452)
        Me.Label265.Name = "Label265"
        Me.Label265.Size = New System.Drawing.Size(169, 45)
        Me.Label265.TabIndex = 1199
        Me.Label265.Tag = ""
        Me.Label265.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Radio_Nikkin
        '
        Me.Radio_Nikkin.AutoSize = True
        Me.Radio_Nikkin.BackColor = System.Drawing.Color.Transparent
        Me.Radio_Nikkin.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Radio_Nikkin.Location = New System.Drawing.Point(645, 569)
        Me.Radio_Nikkin.Name = "Radio_Nikkin"
        Me.Radio_Nikkin.Size = New System.Drawing.Size(73, 20)
        Me.Radio_Nikkin.TabIndex = 1200
        Me.Radio_Nikkin.TabStop = True
        Me.Radio_Nikkin.Tag = "拡大|||"
        Me.Radio_Nikkin.Text = "日勤表示"
        Me.Radio_Nikkin.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(182, 526)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 22)
        Me.Label1.TabIndex = 1201
        Me.Label1.Tag = "拡大|60090|Hd||"
        Me.Label1.Text = "小児科"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("游ゴシック", 15.5!)
        Me.Label2.Location = New System.Drawing.Point(254, 526)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(230, 22)
        Me.Label2.TabIndex = 1202
        Me.Label2.Tag = "拡大|60090|Bd|2|待機|2|"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PersonWorkDisp1D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1085, 597)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label167)
        Me.Controls.Add(Me.Label117)
        Me.Controls.Add(Me.Label166)
        Me.Controls.Add(Me.Label116)
        Me.Controls.Add(Me.Label164)
        Me.Controls.Add(Me.Label114)
        Me.Controls.Add(Me.Lbl_Taiki)
        Me.Controls.Add(Me.Label48)
        Me.Controls.Add(Me.Label47)
        Me.Controls.Add(Me.Radio_Nikkin)
        Me.Controls.Add(Me.Label265)
        Me.Controls.Add(Me.Label215)
        Me.Controls.Add(Me.Label165)
        Me.Controls.Add(Me.Label115)
        Me.Controls.Add(Me.Label151)
        Me.Controls.Add(Me.Label156)
        Me.Controls.Add(Me.Lbl_Holiday)
        Me.Controls.Add(Me.BtnNext)
        Me.Controls.Add(Me.BtnPrev)
        Me.Controls.Add(Me.Btn_Nissi)
        Me.Controls.Add(Me.Label267)
        Me.Controls.Add(Me.Label217)
        Me.Controls.Add(Me.Label266)
        Me.Controls.Add(Me.Label216)
        Me.Controls.Add(Me.Label263)
        Me.Controls.Add(Me.Label213)
        Me.Controls.Add(Me.Label262)
        Me.Controls.Add(Me.Label212)
        Me.Controls.Add(Me.Label163)
        Me.Controls.Add(Me.Label113)
        Me.Controls.Add(Me.Label162)
        Me.Controls.Add(Me.Label112)
        Me.Controls.Add(Me.Label110)
        Me.Controls.Add(Me.Label159)
        Me.Controls.Add(Me.Lbl_Rescue)
        Me.Controls.Add(Me.Label161)
        Me.Controls.Add(Me.Label158)
        Me.Controls.Add(Me.Label111)
        Me.Controls.Add(Me.Label109)
        Me.Controls.Add(Me.Label108)
        Me.Controls.Add(Me.Lbl_Totyoku)
        Me.Controls.Add(Me.Lbl_Nikkin)
        Me.Controls.Add(Me.Label211)
        Me.Controls.Add(Me.Label210)
        Me.Controls.Add(Me.Label101)
        Me.Controls.Add(Me.Label261)
        Me.Controls.Add(Me.Label260)
        Me.Controls.Add(Me.Label209)
        Me.Controls.Add(Me.Label259)
        Me.Controls.Add(Me.Label208)
        Me.Controls.Add(Me.Label257)
        Me.Controls.Add(Me.Label207)
        Me.Controls.Add(Me.Label256)
        Me.Controls.Add(Me.Label206)
        Me.Controls.Add(Me.Label255)
        Me.Controls.Add(Me.Label205)
        Me.Controls.Add(Me.Label254)
        Me.Controls.Add(Me.Label204)
        Me.Controls.Add(Me.Label253)
        Me.Controls.Add(Me.Label203)
        Me.Controls.Add(Me.Label252)
        Me.Controls.Add(Me.Label202)
        Me.Controls.Add(Me.Label251)
        Me.Controls.Add(Me.Label201)
        Me.Controls.Add(Me.Label258)
        Me.Controls.Add(Me.Label157)
        Me.Controls.Add(Me.Label107)
        Me.Controls.Add(Me.Label106)
        Me.Controls.Add(Me.Label155)
        Me.Controls.Add(Me.Label105)
        Me.Controls.Add(Me.Label154)
        Me.Controls.Add(Me.Label104)
        Me.Controls.Add(Me.Label153)
        Me.Controls.Add(Me.Label103)
        Me.Controls.Add(Me.Label152)
        Me.Controls.Add(Me.Label102)
        Me.Controls.Add(Me.Btn_Excel)
        Me.Controls.Add(Me.LblDate)
        Me.Controls.Add(Me.Lbl_利用者)
        Me.Controls.Add(Me.Label160)
        Me.Controls.Add(Me.Lbl_Bumon2)
        Me.Controls.Add(Me.Lbl_Bumon1)
        Me.Controls.Add(Me.TextBox1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "PersonWorkDisp1D"
        Me.Text = "Form1"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Lbl_利用者 As Label
    Friend WithEvents LblDate As Label
    Friend WithEvents Btn_Excel As Button
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents 当直者設定ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Lbl_Holiday As Label
    Friend WithEvents Label261 As Label
    Friend WithEvents Label260 As Label
    Friend WithEvents Label209 As Label
    Friend WithEvents Label259 As Label
    Friend WithEvents Label159 As Label
    Friend WithEvents Label208 As Label
    Friend WithEvents Label257 As Label
    Friend WithEvents Label207 As Label
    Friend WithEvents Label256 As Label
    Friend WithEvents Label206 As Label
    Friend WithEvents Label255 As Label
    Friend WithEvents Label205 As Label
    Friend WithEvents Label254 As Label
    Friend WithEvents Label204 As Label
    Friend WithEvents Label253 As Label
    Friend WithEvents Label203 As Label
    Friend WithEvents Label252 As Label
    Friend WithEvents Label202 As Label
    Friend WithEvents Label251 As Label
    Friend WithEvents Label201 As Label
    Friend WithEvents Label258 As Label
    Friend WithEvents Label157 As Label
    Friend WithEvents Label107 As Label
    Friend WithEvents Label106 As Label
    Friend WithEvents Label155 As Label
    Friend WithEvents Label105 As Label
    Friend WithEvents Label154 As Label
    Friend WithEvents Label104 As Label
    Friend WithEvents Label153 As Label
    Friend WithEvents Label103 As Label
    Friend WithEvents Label152 As Label
    Friend WithEvents Label102 As Label
    Friend WithEvents Label101 As Label
    Friend WithEvents Label210 As Label
    Friend WithEvents Label211 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents Lbl_Nikkin As Label
    Friend WithEvents Lbl_Totyoku As Label
    Friend WithEvents Label111 As Label
    Friend WithEvents Label110 As Label
    Friend WithEvents Label109 As Label
    Friend WithEvents Label108 As Label
    Friend WithEvents Label158 As Label
    Friend WithEvents Label161 As Label
    Friend WithEvents Label160 As Label
    Friend WithEvents Lbl_Rescue As Label
    Friend WithEvents Lbl_Bumon1 As Label
    Friend WithEvents Label162 As Label
    Friend WithEvents Label112 As Label
    Friend WithEvents Label163 As Label
    Friend WithEvents Label113 As Label
    Friend WithEvents Label164 As Label
    Friend WithEvents Label114 As Label
    Friend WithEvents Label263 As Label
    Friend WithEvents Label213 As Label
    Friend WithEvents Label262 As Label
    Friend WithEvents Label212 As Label
    Friend WithEvents Lbl_Bumon2 As Label
    Friend WithEvents Lbl_Taiki As Label
    Friend WithEvents Label266 As Label
    Friend WithEvents Label216 As Label
    Friend WithEvents Label267 As Label
    Friend WithEvents Label217 As Label
    Friend WithEvents Label116 As Label
    Friend WithEvents Label166 As Label
    Friend WithEvents Label117 As Label
    Friend WithEvents Label167 As Label
    Friend WithEvents Btn_Nissi As Button
    Friend WithEvents BtnNext As Button
    Friend WithEvents BtnPrev As Button
    Friend WithEvents Timer1 As Timer
    Friend WithEvents ToolTipBtn As ToolTip
    Friend WithEvents Label156 As Label
    Friend WithEvents Label151 As Label
    Friend WithEvents Label115 As Label
    Friend WithEvents Label165 As Label
    Friend WithEvents Label215 As Label
    Friend WithEvents Label265 As Label
    Friend WithEvents Radio_Nikkin As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
End Class
