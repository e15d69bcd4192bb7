Partial Class PersonWorkInput3D
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LblName = New System.Windows.Forms.Label()
        Me.LblDate = New System.Windows.Forms.Label()
        Me.GridSub = New System.Windows.Forms.DataGridView()
        Me.LblDate2 = New System.Windows.Forms.Label()
        Me.MenuSub = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlBase = New System.Windows.Forms.Panel()
        Me.PnlName = New System.Windows.Forms.Panel()
        Me.PnlCommonTel = New System.Windows.Forms.Panel()
        Me.RBtnTel3 = New System.Windows.Forms.RadioButton()
        Me.RBtnTel2 = New System.Windows.Forms.RadioButton()
        Me.RBtnTel1 = New System.Windows.Forms.RadioButton()
        Me.LblCommonTel = New System.Windows.Forms.Label()
        Me.LblWorkTitle1 = New System.Windows.Forms.Label()
        Me.LblWorkTitle2 = New System.Windows.Forms.Label()
        Me.PnlWork6 = New System.Windows.Forms.Panel()
        Me.LblWork6_2 = New System.Windows.Forms.Label()
        Me.LblWork6_1 = New System.Windows.Forms.Label()
        Me.PnlWork5 = New System.Windows.Forms.Panel()
        Me.LblWork5_2 = New System.Windows.Forms.Label()
        Me.LblWork5_1 = New System.Windows.Forms.Label()
        Me.PnlWork4 = New System.Windows.Forms.Panel()
        Me.LblWork4_2 = New System.Windows.Forms.Label()
        Me.LblWork4_1 = New System.Windows.Forms.Label()
        Me.PnlWork3 = New System.Windows.Forms.Panel()
        Me.LblWork3_2 = New System.Windows.Forms.Label()
        Me.LblWork3_1 = New System.Windows.Forms.Label()
        Me.PnlWork2 = New System.Windows.Forms.Panel()
        Me.LblWork2_2 = New System.Windows.Forms.Label()
        Me.LblWork2_1 = New System.Windows.Forms.Label()
        Me.PnlWork1 = New System.Windows.Forms.Panel()
        Me.LblWork1_2 = New System.Windows.Forms.Label()
        Me.LblWork1_1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LblSecondEmg1 = New System.Windows.Forms.Label()
        Me.LblFlg1 = New System.Windows.Forms.Label()
        Me.LblDay1 = New System.Windows.Forms.Label()
        Me.LblWeek1 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LblSecondEmg3 = New System.Windows.Forms.Label()
        Me.LblWeek3 = New System.Windows.Forms.Label()
        Me.LblDay3 = New System.Windows.Forms.Label()
        Me.LblFlg3 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LblSecondEmg2 = New System.Windows.Forms.Label()
        Me.LblWeek2 = New System.Windows.Forms.Label()
        Me.LblDay2 = New System.Windows.Forms.Label()
        Me.LblFlg2 = New System.Windows.Forms.Label()
        Me.LblMsg = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PnlTel = New System.Windows.Forms.Panel()
        Me.LblTelGuide = New System.Windows.Forms.Label()
        Me.LblTelClose = New System.Windows.Forms.Label()
        Me.GridTel = New System.Windows.Forms.DataGridView()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.GridSub, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBase.SuspendLayout()
        Me.PnlName.SuspendLayout()
        Me.PnlCommonTel.SuspendLayout()
        Me.PnlWork6.SuspendLayout()
        Me.PnlWork5.SuspendLayout()
        Me.PnlWork4.SuspendLayout()
        Me.PnlWork3.SuspendLayout()
        Me.PnlWork2.SuspendLayout()
        Me.PnlWork1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PnlTel.SuspendLayout()
        CType(Me.GridTel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMessage, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 643)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1084, 25)
        Me.StatusStrip1.TabIndex = 1032
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusMessage
        '
        Me.StatusMessage.Name = "StatusMessage"
        Me.StatusMessage.Size = New System.Drawing.Size(0, 20)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(970, 20)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(99, 20)
        Me.ToolStripStatusLabel1.Text = "担当者　時刻"
        '
        'MenuMain
        '
        Me.MenuMain.Name = "MenuPhone"
        Me.MenuMain.Size = New System.Drawing.Size(61, 4)
        '
        'LblName
        '
        Me.LblName.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblName.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblName.Location = New System.Drawing.Point(156, 1)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(343, 34)
        Me.LblName.TabIndex = 1035
        Me.LblName.Text = "救命内科　□"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDate
        '
        Me.LblDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblDate.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDate.Location = New System.Drawing.Point(312, 5)
        Me.LblDate.Name = "LblDate"
        Me.LblDate.Size = New System.Drawing.Size(202, 30)
        Me.LblDate.TabIndex = 1039
        Me.LblDate.Text = "2024年 10月"
        Me.LblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GridSub
        '
        Me.GridSub.AllowDrop = True
        Me.GridSub.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridSub.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.GridSub.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridSub.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.GridSub.Location = New System.Drawing.Point(784, 64)
        Me.GridSub.Margin = New System.Windows.Forms.Padding(4)
        Me.GridSub.Name = "GridSub"
        Me.GridSub.RowTemplate.Height = 21
        Me.GridSub.Size = New System.Drawing.Size(292, 576)
        Me.GridSub.TabIndex = 1040
        Me.GridSub.TabStop = False
        '
        'LblDate2
        '
        Me.LblDate2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblDate2.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDate2.Location = New System.Drawing.Point(783, 36)
        Me.LblDate2.Name = "LblDate2"
        Me.LblDate2.Size = New System.Drawing.Size(102, 24)
        Me.LblDate2.TabIndex = 1043
        Me.LblDate2.Text = "2024年 10月"
        Me.LblDate2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.LblDate2, "集計の起点となる月")
        '
        'MenuSub
        '
        Me.MenuSub.Name = "MenuPhone"
        Me.MenuSub.Size = New System.Drawing.Size(61, 4)
        '
        'PnlBase
        '
        Me.PnlBase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PnlBase.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.PnlBase.Controls.Add(Me.PnlName)
        Me.PnlBase.Controls.Add(Me.PnlWork6)
        Me.PnlBase.Controls.Add(Me.PnlWork5)
        Me.PnlBase.Controls.Add(Me.PnlWork4)
        Me.PnlBase.Controls.Add(Me.PnlWork3)
        Me.PnlBase.Controls.Add(Me.PnlWork2)
        Me.PnlBase.Controls.Add(Me.PnlWork1)
        Me.PnlBase.Controls.Add(Me.LblDate)
        Me.PnlBase.Controls.Add(Me.Panel1)
        Me.PnlBase.Controls.Add(Me.Panel3)
        Me.PnlBase.Controls.Add(Me.Panel2)
        Me.PnlBase.Location = New System.Drawing.Point(6, 27)
        Me.PnlBase.Name = "PnlBase"
        Me.PnlBase.Size = New System.Drawing.Size(769, 613)
        Me.PnlBase.TabIndex = 1044
        '
        'PnlName
        '
        Me.PnlName.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PnlName.Controls.Add(Me.PnlCommonTel)
        Me.PnlName.Controls.Add(Me.LblName)
        Me.PnlName.Controls.Add(Me.LblWorkTitle1)
        Me.PnlName.Controls.Add(Me.LblWorkTitle2)
        Me.PnlName.Location = New System.Drawing.Point(86, 38)
        Me.PnlName.Name = "PnlName"
        Me.PnlName.Size = New System.Drawing.Size(674, 88)
        Me.PnlName.TabIndex = 1061
        '
        'PnlCommonTel
        '
        Me.PnlCommonTel.BackColor = System.Drawing.Color.White
        Me.PnlCommonTel.Controls.Add(Me.RBtnTel3)
        Me.PnlCommonTel.Controls.Add(Me.RBtnTel2)
        Me.PnlCommonTel.Controls.Add(Me.RBtnTel1)
        Me.PnlCommonTel.Controls.Add(Me.LblCommonTel)
        Me.PnlCommonTel.Location = New System.Drawing.Point(161, 35)
        Me.PnlCommonTel.Name = "PnlCommonTel"
        Me.PnlCommonTel.Size = New System.Drawing.Size(322, 22)
        Me.PnlCommonTel.TabIndex = 1054
        '
        'RBtnTel3
        '
        Me.RBtnTel3.AutoSize = True
        Me.RBtnTel3.BackColor = System.Drawing.Color.White
        Me.RBtnTel3.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnTel3.Location = New System.Drawing.Point(247, 2)
        Me.RBtnTel3.Name = "RBtnTel3"
        Me.RBtnTel3.Size = New System.Drawing.Size(60, 19)
        Me.RBtnTel3.TabIndex = 1052
        Me.RBtnTel3.Text = "00003"
        Me.RBtnTel3.UseVisualStyleBackColor = False
        '
        'RBtnTel2
        '
        Me.RBtnTel2.AutoSize = True
        Me.RBtnTel2.BackColor = System.Drawing.Color.White
        Me.RBtnTel2.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnTel2.Location = New System.Drawing.Point(169, 2)
        Me.RBtnTel2.Name = "RBtnTel2"
        Me.RBtnTel2.Size = New System.Drawing.Size(60, 19)
        Me.RBtnTel2.TabIndex = 1051
        Me.RBtnTel2.TabStop = True
        Me.RBtnTel2.Text = "00002"
        Me.RBtnTel2.UseVisualStyleBackColor = False
        '
        'RBtnTel1
        '
        Me.RBtnTel1.AutoSize = True
        Me.RBtnTel1.BackColor = System.Drawing.Color.White
        Me.RBtnTel1.Checked = True
        Me.RBtnTel1.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnTel1.Location = New System.Drawing.Point(91, 2)
        Me.RBtnTel1.Name = "RBtnTel1"
        Me.RBtnTel1.Size = New System.Drawing.Size(60, 19)
        Me.RBtnTel1.TabIndex = 1050
        Me.RBtnTel1.TabStop = True
        Me.RBtnTel1.Text = "00001"
        Me.RBtnTel1.UseVisualStyleBackColor = False
        '
        'LblCommonTel
        '
        Me.LblCommonTel.AutoSize = True
        Me.LblCommonTel.BackColor = System.Drawing.Color.White
        Me.LblCommonTel.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblCommonTel.Location = New System.Drawing.Point(4, 4)
        Me.LblCommonTel.Name = "LblCommonTel"
        Me.LblCommonTel.Size = New System.Drawing.Size(68, 16)
        Me.LblCommonTel.TabIndex = 1049
        Me.LblCommonTel.Text = "共通PHS："
        Me.LblCommonTel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWorkTitle1
        '
        Me.LblWorkTitle1.BackColor = System.Drawing.Color.Transparent
        Me.LblWorkTitle1.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWorkTitle1.Location = New System.Drawing.Point(71, 58)
        Me.LblWorkTitle1.Name = "LblWorkTitle1"
        Me.LblWorkTitle1.Size = New System.Drawing.Size(192, 28)
        Me.LblWorkTitle1.TabIndex = 0
        Me.LblWorkTitle1.Text = "日勤帯"
        Me.LblWorkTitle1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblWorkTitle2
        '
        Me.LblWorkTitle2.BackColor = System.Drawing.Color.Transparent
        Me.LblWorkTitle2.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWorkTitle2.Location = New System.Drawing.Point(401, 58)
        Me.LblWorkTitle2.Name = "LblWorkTitle2"
        Me.LblWorkTitle2.Size = New System.Drawing.Size(192, 28)
        Me.LblWorkTitle2.TabIndex = 0
        Me.LblWorkTitle2.Text = "当直帯"
        Me.LblWorkTitle2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PnlWork6
        '
        Me.PnlWork6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PnlWork6.Controls.Add(Me.LblWork6_2)
        Me.PnlWork6.Controls.Add(Me.LblWork6_1)
        Me.PnlWork6.Location = New System.Drawing.Point(426, 452)
        Me.PnlWork6.Name = "PnlWork6"
        Me.PnlWork6.Size = New System.Drawing.Size(334, 158)
        Me.PnlWork6.TabIndex = 1047
        '
        'LblWork6_2
        '
        Me.LblWork6_2.BackColor = System.Drawing.Color.White
        Me.LblWork6_2.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork6_2.ForeColor = System.Drawing.Color.Black
        Me.LblWork6_2.Location = New System.Drawing.Point(10, 81)
        Me.LblWork6_2.Name = "LblWork6_2"
        Me.LblWork6_2.Size = New System.Drawing.Size(314, 68)
        Me.LblWork6_2.TabIndex = 1037
        Me.LblWork6_2.Tag = "11"
        Me.LblWork6_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWork6_1
        '
        Me.LblWork6_1.BackColor = System.Drawing.Color.White
        Me.LblWork6_1.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork6_1.ForeColor = System.Drawing.Color.Black
        Me.LblWork6_1.Location = New System.Drawing.Point(10, 8)
        Me.LblWork6_1.Name = "LblWork6_1"
        Me.LblWork6_1.Size = New System.Drawing.Size(314, 68)
        Me.LblWork6_1.TabIndex = 1036
        Me.LblWork6_1.Tag = "10"
        Me.LblWork6_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlWork5
        '
        Me.PnlWork5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.PnlWork5.Controls.Add(Me.LblWork5_2)
        Me.PnlWork5.Controls.Add(Me.LblWork5_1)
        Me.PnlWork5.Location = New System.Drawing.Point(86, 452)
        Me.PnlWork5.Name = "PnlWork5"
        Me.PnlWork5.Size = New System.Drawing.Size(334, 158)
        Me.PnlWork5.TabIndex = 1046
        '
        'LblWork5_2
        '
        Me.LblWork5_2.BackColor = System.Drawing.Color.White
        Me.LblWork5_2.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork5_2.ForeColor = System.Drawing.Color.Black
        Me.LblWork5_2.Location = New System.Drawing.Point(10, 81)
        Me.LblWork5_2.Name = "LblWork5_2"
        Me.LblWork5_2.Size = New System.Drawing.Size(314, 68)
        Me.LblWork5_2.TabIndex = 1037
        Me.LblWork5_2.Tag = "9"
        Me.LblWork5_2.Text = "山田　タロウ　12345678"
        Me.LblWork5_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWork5_1
        '
        Me.LblWork5_1.BackColor = System.Drawing.Color.White
        Me.LblWork5_1.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork5_1.ForeColor = System.Drawing.Color.Black
        Me.LblWork5_1.Location = New System.Drawing.Point(10, 8)
        Me.LblWork5_1.Name = "LblWork5_1"
        Me.LblWork5_1.Size = New System.Drawing.Size(314, 68)
        Me.LblWork5_1.TabIndex = 1036
        Me.LblWork5_1.Tag = "8"
        Me.LblWork5_1.Text = "田中　花子　12345"
        Me.LblWork5_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlWork4
        '
        Me.PnlWork4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PnlWork4.Controls.Add(Me.LblWork4_2)
        Me.PnlWork4.Controls.Add(Me.LblWork4_1)
        Me.PnlWork4.Location = New System.Drawing.Point(426, 292)
        Me.PnlWork4.Name = "PnlWork4"
        Me.PnlWork4.Size = New System.Drawing.Size(334, 158)
        Me.PnlWork4.TabIndex = 1044
        '
        'LblWork4_2
        '
        Me.LblWork4_2.BackColor = System.Drawing.Color.White
        Me.LblWork4_2.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork4_2.ForeColor = System.Drawing.Color.Black
        Me.LblWork4_2.Location = New System.Drawing.Point(10, 81)
        Me.LblWork4_2.Name = "LblWork4_2"
        Me.LblWork4_2.Size = New System.Drawing.Size(314, 68)
        Me.LblWork4_2.TabIndex = 1037
        Me.LblWork4_2.Tag = "7"
        Me.LblWork4_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWork4_1
        '
        Me.LblWork4_1.BackColor = System.Drawing.Color.White
        Me.LblWork4_1.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork4_1.ForeColor = System.Drawing.Color.Black
        Me.LblWork4_1.Location = New System.Drawing.Point(10, 8)
        Me.LblWork4_1.Name = "LblWork4_1"
        Me.LblWork4_1.Size = New System.Drawing.Size(314, 68)
        Me.LblWork4_1.TabIndex = 1036
        Me.LblWork4_1.Tag = "6"
        Me.LblWork4_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlWork3
        '
        Me.PnlWork3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.PnlWork3.Controls.Add(Me.LblWork3_2)
        Me.PnlWork3.Controls.Add(Me.LblWork3_1)
        Me.PnlWork3.Location = New System.Drawing.Point(86, 292)
        Me.PnlWork3.Name = "PnlWork3"
        Me.PnlWork3.Size = New System.Drawing.Size(334, 158)
        Me.PnlWork3.TabIndex = 1043
        '
        'LblWork3_2
        '
        Me.LblWork3_2.BackColor = System.Drawing.Color.White
        Me.LblWork3_2.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork3_2.ForeColor = System.Drawing.Color.Black
        Me.LblWork3_2.Location = New System.Drawing.Point(10, 81)
        Me.LblWork3_2.Name = "LblWork3_2"
        Me.LblWork3_2.Size = New System.Drawing.Size(314, 68)
        Me.LblWork3_2.TabIndex = 1037
        Me.LblWork3_2.Tag = "5"
        Me.LblWork3_2.Text = "山田　タロウ　12345678"
        Me.LblWork3_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWork3_1
        '
        Me.LblWork3_1.BackColor = System.Drawing.Color.White
        Me.LblWork3_1.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork3_1.ForeColor = System.Drawing.Color.Black
        Me.LblWork3_1.Location = New System.Drawing.Point(10, 8)
        Me.LblWork3_1.Name = "LblWork3_1"
        Me.LblWork3_1.Size = New System.Drawing.Size(314, 68)
        Me.LblWork3_1.TabIndex = 1036
        Me.LblWork3_1.Tag = "4"
        Me.LblWork3_1.Text = "田中　花子　12345"
        Me.LblWork3_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlWork2
        '
        Me.PnlWork2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PnlWork2.Controls.Add(Me.LblWork2_2)
        Me.PnlWork2.Controls.Add(Me.LblWork2_1)
        Me.PnlWork2.Location = New System.Drawing.Point(426, 132)
        Me.PnlWork2.Name = "PnlWork2"
        Me.PnlWork2.Size = New System.Drawing.Size(334, 158)
        Me.PnlWork2.TabIndex = 1041
        '
        'LblWork2_2
        '
        Me.LblWork2_2.BackColor = System.Drawing.Color.White
        Me.LblWork2_2.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork2_2.ForeColor = System.Drawing.Color.Black
        Me.LblWork2_2.Location = New System.Drawing.Point(10, 81)
        Me.LblWork2_2.Name = "LblWork2_2"
        Me.LblWork2_2.Size = New System.Drawing.Size(314, 68)
        Me.LblWork2_2.TabIndex = 1037
        Me.LblWork2_2.Tag = "3"
        Me.LblWork2_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWork2_1
        '
        Me.LblWork2_1.BackColor = System.Drawing.Color.White
        Me.LblWork2_1.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork2_1.ForeColor = System.Drawing.Color.Black
        Me.LblWork2_1.Location = New System.Drawing.Point(10, 8)
        Me.LblWork2_1.Name = "LblWork2_1"
        Me.LblWork2_1.Size = New System.Drawing.Size(314, 68)
        Me.LblWork2_1.TabIndex = 1036
        Me.LblWork2_1.Tag = "2"
        Me.LblWork2_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlWork1
        '
        Me.PnlWork1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.PnlWork1.Controls.Add(Me.LblWork1_2)
        Me.PnlWork1.Controls.Add(Me.LblWork1_1)
        Me.PnlWork1.Location = New System.Drawing.Point(86, 132)
        Me.PnlWork1.Name = "PnlWork1"
        Me.PnlWork1.Size = New System.Drawing.Size(334, 158)
        Me.PnlWork1.TabIndex = 1040
        '
        'LblWork1_2
        '
        Me.LblWork1_2.BackColor = System.Drawing.Color.White
        Me.LblWork1_2.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork1_2.ForeColor = System.Drawing.Color.Black
        Me.LblWork1_2.Location = New System.Drawing.Point(10, 81)
        Me.LblWork1_2.Name = "LblWork1_2"
        Me.LblWork1_2.Size = New System.Drawing.Size(314, 68)
        Me.LblWork1_2.TabIndex = 1037
        Me.LblWork1_2.Tag = "1"
        Me.LblWork1_2.Text = "山田　タロウ　12345678"
        Me.LblWork1_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWork1_1
        '
        Me.LblWork1_1.BackColor = System.Drawing.Color.White
        Me.LblWork1_1.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork1_1.ForeColor = System.Drawing.Color.Black
        Me.LblWork1_1.Location = New System.Drawing.Point(10, 8)
        Me.LblWork1_1.Name = "LblWork1_1"
        Me.LblWork1_1.Size = New System.Drawing.Size(314, 68)
        Me.LblWork1_1.TabIndex = 1036
        Me.LblWork1_1.Tag = "0"
        Me.LblWork1_1.Text = "田中　花子　12345"
        Me.LblWork1_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.Controls.Add(Me.LblSecondEmg1)
        Me.Panel1.Controls.Add(Me.LblFlg1)
        Me.Panel1.Controls.Add(Me.LblDay1)
        Me.Panel1.Controls.Add(Me.LblWeek1)
        Me.Panel1.Location = New System.Drawing.Point(3, 132)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(79, 158)
        Me.Panel1.TabIndex = 1058
        '
        'LblSecondEmg1
        '
        Me.LblSecondEmg1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblSecondEmg1.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblSecondEmg1.Location = New System.Drawing.Point(1, 123)
        Me.LblSecondEmg1.Name = "LblSecondEmg1"
        Me.LblSecondEmg1.Size = New System.Drawing.Size(76, 35)
        Me.LblSecondEmg1.TabIndex = 1056
        Me.LblSecondEmg1.Text = "二次救"
        Me.LblSecondEmg1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblSecondEmg1.Visible = False
        '
        'LblFlg1
        '
        Me.LblFlg1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblFlg1.Font = New System.Drawing.Font("游ゴシック", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LblFlg1.Location = New System.Drawing.Point(23, 10)
        Me.LblFlg1.Name = "LblFlg1"
        Me.LblFlg1.Size = New System.Drawing.Size(38, 24)
        Me.LblFlg1.TabIndex = 1051
        Me.LblFlg1.Text = "🚩"
        Me.LblFlg1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblFlg1.Visible = False
        '
        'LblDay1
        '
        Me.LblDay1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblDay1.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDay1.Location = New System.Drawing.Point(3, 51)
        Me.LblDay1.Name = "LblDay1"
        Me.LblDay1.Size = New System.Drawing.Size(72, 32)
        Me.LblDay1.TabIndex = 1042
        Me.LblDay1.Text = "30日"
        Me.LblDay1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWeek1
        '
        Me.LblWeek1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblWeek1.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWeek1.Location = New System.Drawing.Point(3, 87)
        Me.LblWeek1.Name = "LblWeek1"
        Me.LblWeek1.Size = New System.Drawing.Size(72, 32)
        Me.LblWeek1.TabIndex = 1055
        Me.LblWeek1.Text = "(木)"
        Me.LblWeek1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel3.Controls.Add(Me.LblSecondEmg3)
        Me.Panel3.Controls.Add(Me.LblWeek3)
        Me.Panel3.Controls.Add(Me.LblDay3)
        Me.Panel3.Controls.Add(Me.LblFlg3)
        Me.Panel3.Location = New System.Drawing.Point(3, 452)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(79, 158)
        Me.Panel3.TabIndex = 1060
        '
        'LblSecondEmg3
        '
        Me.LblSecondEmg3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblSecondEmg3.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblSecondEmg3.Location = New System.Drawing.Point(1, 123)
        Me.LblSecondEmg3.Name = "LblSecondEmg3"
        Me.LblSecondEmg3.Size = New System.Drawing.Size(76, 35)
        Me.LblSecondEmg3.TabIndex = 1058
        Me.LblSecondEmg3.Text = "二次救"
        Me.LblSecondEmg3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblSecondEmg3.Visible = False
        '
        'LblWeek3
        '
        Me.LblWeek3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblWeek3.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWeek3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblWeek3.Location = New System.Drawing.Point(3, 87)
        Me.LblWeek3.Name = "LblWeek3"
        Me.LblWeek3.Size = New System.Drawing.Size(72, 32)
        Me.LblWeek3.TabIndex = 1057
        Me.LblWeek3.Text = "(土)"
        Me.LblWeek3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDay3
        '
        Me.LblDay3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblDay3.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDay3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDay3.Location = New System.Drawing.Point(3, 51)
        Me.LblDay3.Name = "LblDay3"
        Me.LblDay3.Size = New System.Drawing.Size(72, 32)
        Me.LblDay3.TabIndex = 1048
        Me.LblDay3.Text = "1日"
        Me.LblDay3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblFlg3
        '
        Me.LblFlg3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblFlg3.Font = New System.Drawing.Font("游ゴシック", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LblFlg3.Location = New System.Drawing.Point(23, 10)
        Me.LblFlg3.Name = "LblFlg3"
        Me.LblFlg3.Size = New System.Drawing.Size(38, 24)
        Me.LblFlg3.TabIndex = 1053
        Me.LblFlg3.Text = "🚩"
        Me.LblFlg3.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel2.Controls.Add(Me.LblSecondEmg2)
        Me.Panel2.Controls.Add(Me.LblWeek2)
        Me.Panel2.Controls.Add(Me.LblDay2)
        Me.Panel2.Controls.Add(Me.LblFlg2)
        Me.Panel2.Location = New System.Drawing.Point(3, 292)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(79, 158)
        Me.Panel2.TabIndex = 1059
        '
        'LblSecondEmg2
        '
        Me.LblSecondEmg2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblSecondEmg2.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblSecondEmg2.Location = New System.Drawing.Point(1, 123)
        Me.LblSecondEmg2.Name = "LblSecondEmg2"
        Me.LblSecondEmg2.Size = New System.Drawing.Size(76, 35)
        Me.LblSecondEmg2.TabIndex = 1057
        Me.LblSecondEmg2.Text = "二次救"
        Me.LblSecondEmg2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblSecondEmg2.Visible = False
        '
        'LblWeek2
        '
        Me.LblWeek2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblWeek2.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWeek2.Location = New System.Drawing.Point(3, 87)
        Me.LblWeek2.Name = "LblWeek2"
        Me.LblWeek2.Size = New System.Drawing.Size(72, 32)
        Me.LblWeek2.TabIndex = 1056
        Me.LblWeek2.Text = "(金)"
        Me.LblWeek2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDay2
        '
        Me.LblDay2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblDay2.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDay2.Location = New System.Drawing.Point(3, 51)
        Me.LblDay2.Name = "LblDay2"
        Me.LblDay2.Size = New System.Drawing.Size(72, 32)
        Me.LblDay2.TabIndex = 1045
        Me.LblDay2.Text = "31日"
        Me.LblDay2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblFlg2
        '
        Me.LblFlg2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblFlg2.Font = New System.Drawing.Font("游ゴシック", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LblFlg2.Location = New System.Drawing.Point(23, 10)
        Me.LblFlg2.Name = "LblFlg2"
        Me.LblFlg2.Size = New System.Drawing.Size(38, 24)
        Me.LblFlg2.TabIndex = 1052
        Me.LblFlg2.Text = "🚩"
        Me.LblFlg2.Visible = False
        '
        'LblMsg
        '
        Me.LblMsg.AutoSize = True
        Me.LblMsg.BackColor = System.Drawing.Color.Blue
        Me.LblMsg.Font = New System.Drawing.Font("游ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMsg.ForeColor = System.Drawing.Color.Yellow
        Me.LblMsg.Location = New System.Drawing.Point(2, 2)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.Size = New System.Drawing.Size(522, 25)
        Me.LblMsg.TabIndex = 1045
        Me.LblMsg.Text = "親画面の表示を更新しています。しばらくお待ちください。"
        Me.LblMsg.Visible = False
        '
        'PnlTel
        '
        Me.PnlTel.BackColor = System.Drawing.Color.Tan
        Me.PnlTel.Controls.Add(Me.LblTelGuide)
        Me.PnlTel.Controls.Add(Me.LblTelClose)
        Me.PnlTel.Controls.Add(Me.GridTel)
        Me.PnlTel.Location = New System.Drawing.Point(772, 144)
        Me.PnlTel.Name = "PnlTel"
        Me.PnlTel.Size = New System.Drawing.Size(197, 397)
        Me.PnlTel.TabIndex = 1060
        Me.PnlTel.Tag = "縮小|有|"
        Me.PnlTel.Visible = False
        '
        'LblTelGuide
        '
        Me.LblTelGuide.AutoSize = True
        Me.LblTelGuide.BackColor = System.Drawing.Color.Transparent
        Me.LblTelGuide.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTelGuide.Location = New System.Drawing.Point(6, 6)
        Me.LblTelGuide.Name = "LblTelGuide"
        Me.LblTelGuide.Size = New System.Drawing.Size(63, 12)
        Me.LblTelGuide.TabIndex = 1060
        Me.LblTelGuide.Tag = "縮小"
        Me.LblTelGuide.Text = "名前 (x 日)"
        Me.LblTelGuide.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTelClose
        '
        Me.LblTelClose.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblTelClose.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTelClose.Location = New System.Drawing.Point(171, 2)
        Me.LblTelClose.Name = "LblTelClose"
        Me.LblTelClose.Size = New System.Drawing.Size(23, 21)
        Me.LblTelClose.TabIndex = 1059
        Me.LblTelClose.Tag = "縮小"
        Me.LblTelClose.Text = "×"
        Me.LblTelClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GridTel
        '
        Me.GridTel.AllowDrop = True
        Me.GridTel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridTel.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.GridTel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridTel.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.GridTel.Location = New System.Drawing.Point(4, 25)
        Me.GridTel.Margin = New System.Windows.Forms.Padding(4)
        Me.GridTel.Name = "GridTel"
        Me.GridTel.RowTemplate.Height = 21
        Me.GridTel.Size = New System.Drawing.Size(189, 368)
        Me.GridTel.TabIndex = 512
        Me.GridTel.TabStop = False
        Me.GridTel.Tag = "縮小"
        '
        'PersonWorkInput3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1084, 668)
        Me.Controls.Add(Me.PnlTel)
        Me.Controls.Add(Me.LblMsg)
        Me.Controls.Add(Me.PnlBase)
        Me.Controls.Add(Me.LblDate2)
        Me.Controls.Add(Me.GridSub)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "PersonWorkInput3D"
        Me.Text = "PersonWorkInput3D"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.GridSub, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBase.ResumeLayout(False)
        Me.PnlName.ResumeLayout(False)
        Me.PnlCommonTel.ResumeLayout(False)
        Me.PnlCommonTel.PerformLayout()
        Me.PnlWork6.ResumeLayout(False)
        Me.PnlWork5.ResumeLayout(False)
        Me.PnlWork4.ResumeLayout(False)
        Me.PnlWork3.ResumeLayout(False)
        Me.PnlWork2.ResumeLayout(False)
        Me.PnlWork1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.PnlTel.ResumeLayout(False)
        Me.PnlTel.PerformLayout()
        CType(Me.GridTel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
