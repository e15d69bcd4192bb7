<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PersonWorkReport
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
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle45 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle46 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Lbl_利用者 = New System.Windows.Forms.Label()
        Me.Label_Title = New System.Windows.Forms.Label()
        Me.Btn_Help = New System.Windows.Forms.Button()
        Me.Btn_Excel = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.日誌入力ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.BtnNext = New System.Windows.Forms.Button()
        Me.BtnPrev = New System.Windows.Forms.Button()
        Me.Label_Hizuke = New System.Windows.Forms.Label()
        Me.Lbl_Rescue = New System.Windows.Forms.Label()
        Me.Lbl_Holiday = New System.Windows.Forms.Label()
        Me.DataGridView4 = New System.Windows.Forms.DataGridView()
        Me.DataGridView5 = New System.Windows.Forms.DataGridView()
        Me.Lbl_Totyoku = New System.Windows.Forms.Label()
        Me.Lbl_Nikkin = New System.Windows.Forms.Label()
        Me.Cmb_DispScaling = New System.Windows.Forms.ComboBox()
        Me.Radio_Niityoku = New System.Windows.Forms.RadioButton()
        Me.Radio_Totyoku = New System.Windows.Forms.RadioButton()
        Me.ToolTipBtn = New System.Windows.Forms.ToolTip(Me.components)
        Me.LblComment = New System.Windows.Forms.Label()
        Me.TxtComment = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LblCommentBack = New System.Windows.Forms.Label()
        Me.BtnCommentOK = New System.Windows.Forms.Button()
        Me.PnlComment = New System.Windows.Forms.Panel()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlComment.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(662, 12)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(156, 19)
        Me.TextBox1.TabIndex = 1000
        Me.TextBox1.Visible = False
        '
        'Lbl_利用者
        '
        Me.Lbl_利用者.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Lbl_利用者.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_利用者.Location = New System.Drawing.Point(516, 6)
        Me.Lbl_利用者.Name = "Lbl_利用者"
        Me.Lbl_利用者.Size = New System.Drawing.Size(123, 21)
        Me.Lbl_利用者.TabIndex = 1017
        Me.Lbl_利用者.Text = "外来　利用者"
        Me.Lbl_利用者.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lbl_利用者.Visible = False
        '
        'Label_Title
        '
        Me.Label_Title.AutoSize = True
        Me.Label_Title.BackColor = System.Drawing.Color.Aquamarine
        Me.Label_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Title.Font = New System.Drawing.Font("游ゴシック", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_Title.ForeColor = System.Drawing.Color.Black
        Me.Label_Title.Location = New System.Drawing.Point(353, 13)
        Me.Label_Title.Name = "Label_Title"
        Me.Label_Title.Size = New System.Drawing.Size(224, 50)
        Me.Label_Title.TabIndex = 1039
        Me.Label_Title.Tag = "縮小||||"
        Me.Label_Title.Text = "Label_Title"
        '
        'Btn_Help
        '
        Me.Btn_Help.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Help.Font = New System.Drawing.Font("游ゴシック Medium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Help.Location = New System.Drawing.Point(776, 35)
        Me.Btn_Help.Name = "Btn_Help"
        Me.Btn_Help.Size = New System.Drawing.Size(26, 28)
        Me.Btn_Help.TabIndex = 70
        Me.Btn_Help.Text = "？"
        Me.Btn_Help.UseVisualStyleBackColor = False
        '
        'Btn_Excel
        '
        Me.Btn_Excel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Excel.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Excel.ForeColor = System.Drawing.Color.Black
        Me.Btn_Excel.Location = New System.Drawing.Point(789, 50)
        Me.Btn_Excel.Name = "Btn_Excel"
        Me.Btn_Excel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Btn_Excel.Size = New System.Drawing.Size(88, 58)
        Me.Btn_Excel.TabIndex = 54
        Me.Btn_Excel.Tag = "縮小||||"
        Me.Btn_Excel.Text = "Excel 出力"
        Me.Btn_Excel.UseVisualStyleBackColor = False
        Me.Btn_Excel.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.日誌入力ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(123, 26)
        '
        '日誌入力ToolStripMenuItem
        '
        Me.日誌入力ToolStripMenuItem.Name = "日誌入力ToolStripMenuItem"
        Me.日誌入力ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.日誌入力ToolStripMenuItem.Text = "日誌入力"
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle44.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle44.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle44.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle44.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle44.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle44.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle44.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle44
        Me.DataGridView1.Location = New System.Drawing.Point(24, 78)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridView1.Size = New System.Drawing.Size(269, 739)
        Me.DataGridView1.TabIndex = 1041
        Me.DataGridView1.TabStop = False
        Me.DataGridView1.Visible = False
        '
        'DataGridView2
        '
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Location = New System.Drawing.Point(161, 150)
        Me.DataGridView2.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView2.MultiSelect = False
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.RowTemplate.Height = 21
        Me.DataGridView2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridView2.Size = New System.Drawing.Size(338, 746)
        Me.DataGridView2.TabIndex = 1049
        Me.DataGridView2.TabStop = False
        Me.DataGridView2.Visible = False
        '
        'DataGridView3
        '
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.Location = New System.Drawing.Point(340, 228)
        Me.DataGridView3.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView3.MultiSelect = False
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.ReadOnly = True
        Me.DataGridView3.RowTemplate.Height = 21
        Me.DataGridView3.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridView3.Size = New System.Drawing.Size(380, 710)
        Me.DataGridView3.TabIndex = 1052
        Me.DataGridView3.TabStop = False
        Me.DataGridView3.Visible = False
        '
        'BtnNext
        '
        Me.BtnNext.Font = New System.Drawing.Font("游ゴシック", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnNext.Location = New System.Drawing.Point(537, 50)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(46, 52)
        Me.BtnNext.TabIndex = 1196
        Me.BtnNext.Tag = "縮小||||"
        Me.BtnNext.Text = "▷"
        Me.BtnNext.UseVisualStyleBackColor = True
        '
        'BtnPrev
        '
        Me.BtnPrev.Font = New System.Drawing.Font("游ゴシック", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnPrev.Location = New System.Drawing.Point(351, 49)
        Me.BtnPrev.Name = "BtnPrev"
        Me.BtnPrev.Size = New System.Drawing.Size(46, 52)
        Me.BtnPrev.TabIndex = 1195
        Me.BtnPrev.Tag = "縮小||||"
        Me.BtnPrev.Text = "◁"
        Me.BtnPrev.UseVisualStyleBackColor = True
        '
        'Label_Hizuke
        '
        Me.Label_Hizuke.BackColor = System.Drawing.Color.Aquamarine
        Me.Label_Hizuke.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Hizuke.Font = New System.Drawing.Font("游ゴシック", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_Hizuke.ForeColor = System.Drawing.Color.Black
        Me.Label_Hizuke.Location = New System.Drawing.Point(374, 49)
        Me.Label_Hizuke.Name = "Label_Hizuke"
        Me.Label_Hizuke.Size = New System.Drawing.Size(279, 56)
        Me.Label_Hizuke.TabIndex = 1194
        Me.Label_Hizuke.Tag = "縮小||||"
        Me.Label_Hizuke.Text = "Label_Hizuke"
        Me.Label_Hizuke.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_Rescue
        '
        Me.Lbl_Rescue.AutoSize = True
        Me.Lbl_Rescue.BackColor = System.Drawing.SystemColors.Control
        Me.Lbl_Rescue.Font = New System.Drawing.Font("游ゴシック", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Rescue.ForeColor = System.Drawing.Color.Blue
        Me.Lbl_Rescue.Location = New System.Drawing.Point(645, 5)
        Me.Lbl_Rescue.Name = "Lbl_Rescue"
        Me.Lbl_Rescue.Size = New System.Drawing.Size(195, 45)
        Me.Lbl_Rescue.TabIndex = 1198
        Me.Lbl_Rescue.Tag = "縮小||||"
        Me.Lbl_Rescue.Text = "（二次救）"
        Me.Lbl_Rescue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_Holiday
        '
        Me.Lbl_Holiday.AutoSize = True
        Me.Lbl_Holiday.BackColor = System.Drawing.SystemColors.Control
        Me.Lbl_Holiday.Font = New System.Drawing.Font("游ゴシック", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Holiday.ForeColor = System.Drawing.Color.Red
        Me.Lbl_Holiday.Location = New System.Drawing.Point(846, 2)
        Me.Lbl_Holiday.Name = "Lbl_Holiday"
        Me.Lbl_Holiday.Size = New System.Drawing.Size(66, 45)
        Me.Lbl_Holiday.TabIndex = 1197
        Me.Lbl_Holiday.Tag = "縮小||||"
        Me.Lbl_Holiday.Text = "🚩"
        Me.Lbl_Holiday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DataGridView4
        '
        Me.DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle45.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle45.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle45.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle45.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle45.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle45.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle45.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView4.DefaultCellStyle = DataGridViewCellStyle45
        Me.DataGridView4.Location = New System.Drawing.Point(581, 199)
        Me.DataGridView4.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView4.MultiSelect = False
        Me.DataGridView4.Name = "DataGridView4"
        Me.DataGridView4.ReadOnly = True
        Me.DataGridView4.RowTemplate.Height = 21
        Me.DataGridView4.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridView4.Size = New System.Drawing.Size(269, 739)
        Me.DataGridView4.TabIndex = 1199
        Me.DataGridView4.TabStop = False
        Me.DataGridView4.Visible = False
        '
        'DataGridView5
        '
        Me.DataGridView5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle46.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle46.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle46.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle46.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle46.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle46.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle46.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView5.DefaultCellStyle = DataGridViewCellStyle46
        Me.DataGridView5.Location = New System.Drawing.Point(776, 125)
        Me.DataGridView5.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView5.MultiSelect = False
        Me.DataGridView5.Name = "DataGridView5"
        Me.DataGridView5.ReadOnly = True
        Me.DataGridView5.RowTemplate.Height = 21
        Me.DataGridView5.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridView5.Size = New System.Drawing.Size(269, 739)
        Me.DataGridView5.TabIndex = 1200
        Me.DataGridView5.TabStop = False
        Me.DataGridView5.Visible = False
        '
        'Lbl_Totyoku
        '
        Me.Lbl_Totyoku.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Lbl_Totyoku.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Totyoku.Location = New System.Drawing.Point(155, 31)
        Me.Lbl_Totyoku.Name = "Lbl_Totyoku"
        Me.Lbl_Totyoku.Size = New System.Drawing.Size(69, 25)
        Me.Lbl_Totyoku.TabIndex = 1202
        Me.Lbl_Totyoku.Tag = "時間帯|||"
        Me.Lbl_Totyoku.Text = "当直帯"
        '
        'Lbl_Nikkin
        '
        Me.Lbl_Nikkin.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Lbl_Nikkin.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Nikkin.Location = New System.Drawing.Point(18, 31)
        Me.Lbl_Nikkin.Name = "Lbl_Nikkin"
        Me.Lbl_Nikkin.Size = New System.Drawing.Size(69, 25)
        Me.Lbl_Nikkin.TabIndex = 1201
        Me.Lbl_Nikkin.Tag = "時間帯|||"
        Me.Lbl_Nikkin.Text = "日勤帯"
        '
        'Cmb_DispScaling
        '
        Me.Cmb_DispScaling.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Cmb_DispScaling.FormattingEnabled = True
        Me.Cmb_DispScaling.Location = New System.Drawing.Point(467, 108)
        Me.Cmb_DispScaling.Name = "Cmb_DispScaling"
        Me.Cmb_DispScaling.Size = New System.Drawing.Size(72, 27)
        Me.Cmb_DispScaling.TabIndex = 1208
        Me.Cmb_DispScaling.Tag = "縮小||||"
        Me.Cmb_DispScaling.Text = "100％"
        '
        'Radio_Niityoku
        '
        Me.Radio_Niityoku.BackColor = System.Drawing.Color.LemonChiffon
        Me.Radio_Niityoku.Checked = True
        Me.Radio_Niityoku.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Radio_Niityoku.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Radio_Niityoku.Location = New System.Drawing.Point(581, 93)
        Me.Radio_Niityoku.Name = "Radio_Niityoku"
        Me.Radio_Niityoku.Size = New System.Drawing.Size(80, 46)
        Me.Radio_Niityoku.TabIndex = 1209
        Me.Radio_Niityoku.TabStop = True
        Me.Radio_Niityoku.Tag = "縮小||||"
        Me.Radio_Niityoku.Text = "日直"
        Me.Radio_Niityoku.UseVisualStyleBackColor = False
        '
        'Radio_Totyoku
        '
        Me.Radio_Totyoku.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Radio_Totyoku.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Radio_Totyoku.Location = New System.Drawing.Point(670, 93)
        Me.Radio_Totyoku.Name = "Radio_Totyoku"
        Me.Radio_Totyoku.Size = New System.Drawing.Size(80, 46)
        Me.Radio_Totyoku.TabIndex = 1210
        Me.Radio_Totyoku.Tag = "縮小||||"
        Me.Radio_Totyoku.Text = "当直"
        Me.Radio_Totyoku.UseVisualStyleBackColor = True
        '
        'LblComment
        '
        Me.LblComment.BackColor = System.Drawing.SystemColors.Control
        Me.LblComment.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblComment.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblComment.ForeColor = System.Drawing.Color.Black
        Me.LblComment.Location = New System.Drawing.Point(743, 50)
        Me.LblComment.Name = "LblComment"
        Me.LblComment.Size = New System.Drawing.Size(500, 220)
        Me.LblComment.TabIndex = 1211
        Me.LblComment.Tag = "縮小||||"
        Me.LblComment.Text = "コメント"
        '
        'TxtComment
        '
        Me.TxtComment.Font = New System.Drawing.Font("游ゴシック", 12.0!)
        Me.TxtComment.Location = New System.Drawing.Point(743, 126)
        Me.TxtComment.Multiline = True
        Me.TxtComment.Name = "TxtComment"
        Me.TxtComment.Size = New System.Drawing.Size(500, 220)
        Me.TxtComment.TabIndex = 1212
        Me.TxtComment.Tag = "縮小||||"
        Me.TxtComment.Visible = False
        '
        'ToolTip1
        '
        Me.ToolTip1.OwnerDraw = True
        '
        'LblCommentBack
        '
        Me.LblCommentBack.BackColor = System.Drawing.SystemColors.Control
        Me.LblCommentBack.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblCommentBack.ForeColor = System.Drawing.Color.Black
        Me.LblCommentBack.Location = New System.Drawing.Point(318, 125)
        Me.LblCommentBack.Name = "LblCommentBack"
        Me.LblCommentBack.Size = New System.Drawing.Size(500, 200)
        Me.LblCommentBack.TabIndex = 1213
        Me.LblCommentBack.Tag = "縮小||||"
        Me.LblCommentBack.Text = "病院長コメント欄の下部を隠す"
        Me.ToolTip1.SetToolTip(Me.LblCommentBack, "tooltip1")
        '
        'BtnCommentOK
        '
        Me.BtnCommentOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCommentOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnCommentOK.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnCommentOK.ForeColor = System.Drawing.Color.Black
        Me.BtnCommentOK.Location = New System.Drawing.Point(8, 8)
        Me.BtnCommentOK.Name = "BtnCommentOK"
        Me.BtnCommentOK.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnCommentOK.Size = New System.Drawing.Size(88, 58)
        Me.BtnCommentOK.TabIndex = 1214
        Me.BtnCommentOK.Text = "保存"
        Me.BtnCommentOK.UseVisualStyleBackColor = False
        '
        'PnlComment
        '
        Me.PnlComment.Controls.Add(Me.BtnCommentOK)
        Me.PnlComment.Location = New System.Drawing.Point(955, 16)
        Me.PnlComment.Name = "PnlComment"
        Me.PnlComment.Size = New System.Drawing.Size(108, 78)
        Me.PnlComment.TabIndex = 1215
        '
        'PersonWorkReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1085, 969)
        Me.Controls.Add(Me.PnlComment)
        Me.Controls.Add(Me.TxtComment)
        Me.Controls.Add(Me.Radio_Totyoku)
        Me.Controls.Add(Me.Radio_Niityoku)
        Me.Controls.Add(Me.Cmb_DispScaling)
        Me.Controls.Add(Me.Lbl_Totyoku)
        Me.Controls.Add(Me.Lbl_Nikkin)
        Me.Controls.Add(Me.DataGridView5)
        Me.Controls.Add(Me.DataGridView4)
        Me.Controls.Add(Me.Lbl_Rescue)
        Me.Controls.Add(Me.Lbl_Holiday)
        Me.Controls.Add(Me.BtnNext)
        Me.Controls.Add(Me.BtnPrev)
        Me.Controls.Add(Me.Label_Hizuke)
        Me.Controls.Add(Me.DataGridView3)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Btn_Excel)
        Me.Controls.Add(Me.Btn_Help)
        Me.Controls.Add(Me.Label_Title)
        Me.Controls.Add(Me.Lbl_利用者)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.LblCommentBack)
        Me.Controls.Add(Me.LblComment)
        Me.Name = "PersonWorkReport"
        Me.Text = "Form1"
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlComment.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Lbl_利用者 As Label
    Friend WithEvents Label_Title As Label
    Friend WithEvents Btn_Help As Button
    Friend WithEvents Btn_Excel As Button
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents 日誌入力ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents DataGridView3 As DataGridView
    Friend WithEvents BtnNext As Button
    Friend WithEvents BtnPrev As Button
    Friend WithEvents Label_Hizuke As Label
    Friend WithEvents Lbl_Rescue As Label
    Friend WithEvents Lbl_Holiday As Label
    Friend WithEvents DataGridView4 As DataGridView
    Friend WithEvents DataGridView5 As DataGridView
    Friend WithEvents Lbl_Totyoku As Label
    Friend WithEvents Lbl_Nikkin As Label
    Friend WithEvents Cmb_DispScaling As ComboBox
    Friend WithEvents Radio_Niityoku As RadioButton
    Friend WithEvents Radio_Totyoku As RadioButton
    Friend WithEvents ToolTipBtn As ToolTip
    Friend WithEvents LblComment As Label
    Friend WithEvents TxtComment As TextBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents LblCommentBack As Label
    Friend WithEvents BtnCommentOK As Button
    Friend WithEvents PnlComment As Panel
End Class
