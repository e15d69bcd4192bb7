<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PersonWorkInput1D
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
        Me.LblHolidayFlg = New System.Windows.Forms.Label()
        Me.PnlName = New System.Windows.Forms.Panel()
        Me.PnlCommonTel = New System.Windows.Forms.Panel()
        Me.RBtnTel3 = New System.Windows.Forms.RadioButton()
        Me.RBtnTel2 = New System.Windows.Forms.RadioButton()
        Me.RBtnTel1 = New System.Windows.Forms.RadioButton()
        Me.LblCommonTel = New System.Windows.Forms.Label()
        Me.LblSecondEgc = New System.Windows.Forms.Label()
        Me.PnlWork2 = New System.Windows.Forms.Panel()
        Me.LblWork2_2 = New System.Windows.Forms.Label()
        Me.LblWork2_1 = New System.Windows.Forms.Label()
        Me.LblWorkTitle2 = New System.Windows.Forms.Label()
        Me.PnlWork1 = New System.Windows.Forms.Panel()
        Me.LblWork1_2 = New System.Windows.Forms.Label()
        Me.LblWork1_1 = New System.Windows.Forms.Label()
        Me.LblWorkTitle1 = New System.Windows.Forms.Label()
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
        Me.PnlWork2.SuspendLayout()
        Me.PnlWork1.SuspendLayout()
        Me.PnlTel.SuspendLayout()
        CType(Me.GridTel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMessage, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 587)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(752, 25)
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
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(638, 20)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(99, 20)
        Me.ToolStripStatusLabel1.Text = "利用者　時刻"
        '
        'MenuMain
        '
        Me.MenuMain.Name = "MenuPhone"
        Me.MenuMain.Size = New System.Drawing.Size(61, 4)
        '
        'LblName
        '
        Me.LblName.BackColor = System.Drawing.Color.Transparent
        Me.LblName.Font = New System.Drawing.Font("游ゴシック", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblName.Location = New System.Drawing.Point(59, 6)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(269, 37)
        Me.LblName.TabIndex = 1035
        Me.LblName.Text = "救命内科　□"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDate
        '
        Me.LblDate.BackColor = System.Drawing.Color.White
        Me.LblDate.Font = New System.Drawing.Font("游ゴシック", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDate.Location = New System.Drawing.Point(103, 3)
        Me.LblDate.Name = "LblDate"
        Me.LblDate.Size = New System.Drawing.Size(208, 42)
        Me.LblDate.TabIndex = 1039
        Me.LblDate.Text = "12月10日 (火)"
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
        Me.GridSub.Location = New System.Drawing.Point(443, 64)
        Me.GridSub.Margin = New System.Windows.Forms.Padding(4)
        Me.GridSub.Name = "GridSub"
        Me.GridSub.RowTemplate.Height = 21
        Me.GridSub.Size = New System.Drawing.Size(292, 519)
        Me.GridSub.TabIndex = 1040
        Me.GridSub.TabStop = False
        '
        'LblDate2
        '
        Me.LblDate2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblDate2.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDate2.Location = New System.Drawing.Point(446, 36)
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
        Me.PnlBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PnlBase.Controls.Add(Me.LblHolidayFlg)
        Me.PnlBase.Controls.Add(Me.PnlName)
        Me.PnlBase.Controls.Add(Me.LblSecondEgc)
        Me.PnlBase.Controls.Add(Me.PnlWork2)
        Me.PnlBase.Controls.Add(Me.PnlWork1)
        Me.PnlBase.Controls.Add(Me.LblDate)
        Me.PnlBase.Location = New System.Drawing.Point(11, 36)
        Me.PnlBase.Name = "PnlBase"
        Me.PnlBase.Size = New System.Drawing.Size(414, 546)
        Me.PnlBase.TabIndex = 1044
        '
        'LblHolidayFlg
        '
        Me.LblHolidayFlg.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblHolidayFlg.Font = New System.Drawing.Font("游ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblHolidayFlg.Location = New System.Drawing.Point(153, 54)
        Me.LblHolidayFlg.Name = "LblHolidayFlg"
        Me.LblHolidayFlg.Size = New System.Drawing.Size(31, 27)
        Me.LblHolidayFlg.TabIndex = 1052
        Me.LblHolidayFlg.Text = "🚩"
        Me.LblHolidayFlg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblHolidayFlg.Visible = False
        '
        'PnlName
        '
        Me.PnlName.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PnlName.Controls.Add(Me.PnlCommonTel)
        Me.PnlName.Controls.Add(Me.LblName)
        Me.PnlName.Location = New System.Drawing.Point(17, 96)
        Me.PnlName.Name = "PnlName"
        Me.PnlName.Size = New System.Drawing.Size(378, 82)
        Me.PnlName.TabIndex = 1051
        '
        'PnlCommonTel
        '
        Me.PnlCommonTel.BackColor = System.Drawing.Color.White
        Me.PnlCommonTel.Controls.Add(Me.RBtnTel3)
        Me.PnlCommonTel.Controls.Add(Me.RBtnTel2)
        Me.PnlCommonTel.Controls.Add(Me.RBtnTel1)
        Me.PnlCommonTel.Controls.Add(Me.LblCommonTel)
        Me.PnlCommonTel.Location = New System.Drawing.Point(26, 50)
        Me.PnlCommonTel.Name = "PnlCommonTel"
        Me.PnlCommonTel.Size = New System.Drawing.Size(322, 29)
        Me.PnlCommonTel.TabIndex = 1050
        '
        'RBtnTel3
        '
        Me.RBtnTel3.AutoSize = True
        Me.RBtnTel3.BackColor = System.Drawing.Color.White
        Me.RBtnTel3.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnTel3.Location = New System.Drawing.Point(247, 2)
        Me.RBtnTel3.Name = "RBtnTel3"
        Me.RBtnTel3.Size = New System.Drawing.Size(72, 23)
        Me.RBtnTel3.TabIndex = 1052
        Me.RBtnTel3.Text = "00003"
        Me.RBtnTel3.UseVisualStyleBackColor = False
        '
        'RBtnTel2
        '
        Me.RBtnTel2.AutoSize = True
        Me.RBtnTel2.BackColor = System.Drawing.Color.White
        Me.RBtnTel2.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnTel2.Location = New System.Drawing.Point(169, 2)
        Me.RBtnTel2.Name = "RBtnTel2"
        Me.RBtnTel2.Size = New System.Drawing.Size(72, 23)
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
        Me.RBtnTel1.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnTel1.Location = New System.Drawing.Point(91, 2)
        Me.RBtnTel1.Name = "RBtnTel1"
        Me.RBtnTel1.Size = New System.Drawing.Size(72, 23)
        Me.RBtnTel1.TabIndex = 1050
        Me.RBtnTel1.TabStop = True
        Me.RBtnTel1.Text = "00001"
        Me.RBtnTel1.UseVisualStyleBackColor = False
        '
        'LblCommonTel
        '
        Me.LblCommonTel.AutoSize = True
        Me.LblCommonTel.BackColor = System.Drawing.Color.White
        Me.LblCommonTel.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblCommonTel.Location = New System.Drawing.Point(4, 4)
        Me.LblCommonTel.Name = "LblCommonTel"
        Me.LblCommonTel.Size = New System.Drawing.Size(84, 20)
        Me.LblCommonTel.TabIndex = 1049
        Me.LblCommonTel.Text = "共通PHS："
        Me.LblCommonTel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSecondEgc
        '
        Me.LblSecondEgc.AutoSize = True
        Me.LblSecondEgc.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblSecondEgc.Font = New System.Drawing.Font("游ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblSecondEgc.Location = New System.Drawing.Point(186, 54)
        Me.LblSecondEgc.Name = "LblSecondEgc"
        Me.LblSecondEgc.Size = New System.Drawing.Size(75, 27)
        Me.LblSecondEgc.TabIndex = 1051
        Me.LblSecondEgc.Text = "二次救"
        Me.LblSecondEgc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblSecondEgc.Visible = False
        '
        'PnlWork2
        '
        Me.PnlWork2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PnlWork2.Controls.Add(Me.LblWork2_2)
        Me.PnlWork2.Controls.Add(Me.LblWork2_1)
        Me.PnlWork2.Controls.Add(Me.LblWorkTitle2)
        Me.PnlWork2.Location = New System.Drawing.Point(17, 361)
        Me.PnlWork2.Name = "PnlWork2"
        Me.PnlWork2.Size = New System.Drawing.Size(378, 177)
        Me.PnlWork2.TabIndex = 1041
        '
        'LblWork2_2
        '
        Me.LblWork2_2.BackColor = System.Drawing.Color.White
        Me.LblWork2_2.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork2_2.ForeColor = System.Drawing.Color.Black
        Me.LblWork2_2.Location = New System.Drawing.Point(53, 95)
        Me.LblWork2_2.Name = "LblWork2_2"
        Me.LblWork2_2.Size = New System.Drawing.Size(314, 68)
        Me.LblWork2_2.TabIndex = 1037
        Me.LblWork2_2.Tag = "3"
        Me.LblWork2_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWork2_1
        '
        Me.LblWork2_1.BackColor = System.Drawing.Color.White
        Me.LblWork2_1.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork2_1.ForeColor = System.Drawing.Color.Black
        Me.LblWork2_1.Location = New System.Drawing.Point(53, 16)
        Me.LblWork2_1.Name = "LblWork2_1"
        Me.LblWork2_1.Size = New System.Drawing.Size(314, 68)
        Me.LblWork2_1.TabIndex = 1036
        Me.LblWork2_1.Tag = "2"
        Me.LblWork2_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWorkTitle2
        '
        Me.LblWorkTitle2.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWorkTitle2.Location = New System.Drawing.Point(5, 1)
        Me.LblWorkTitle2.Name = "LblWorkTitle2"
        Me.LblWorkTitle2.Size = New System.Drawing.Size(43, 175)
        Me.LblWorkTitle2.TabIndex = 0
        Me.LblWorkTitle2.Text = "当直帯"
        Me.LblWorkTitle2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlWork1
        '
        Me.PnlWork1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.PnlWork1.Controls.Add(Me.LblWork1_2)
        Me.PnlWork1.Controls.Add(Me.LblWork1_1)
        Me.PnlWork1.Controls.Add(Me.LblWorkTitle1)
        Me.PnlWork1.Location = New System.Drawing.Point(17, 180)
        Me.PnlWork1.Name = "PnlWork1"
        Me.PnlWork1.Size = New System.Drawing.Size(378, 177)
        Me.PnlWork1.TabIndex = 1040
        '
        'LblWork1_2
        '
        Me.LblWork1_2.BackColor = System.Drawing.Color.White
        Me.LblWork1_2.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork1_2.ForeColor = System.Drawing.Color.Black
        Me.LblWork1_2.Location = New System.Drawing.Point(53, 95)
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
        Me.LblWork1_1.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWork1_1.ForeColor = System.Drawing.Color.Black
        Me.LblWork1_1.Location = New System.Drawing.Point(53, 16)
        Me.LblWork1_1.Name = "LblWork1_1"
        Me.LblWork1_1.Size = New System.Drawing.Size(314, 68)
        Me.LblWork1_1.TabIndex = 1036
        Me.LblWork1_1.Tag = "0"
        Me.LblWork1_1.Text = "佐藤　花子　12345"
        Me.LblWork1_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWorkTitle1
        '
        Me.LblWorkTitle1.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(1, Byte), True)
        Me.LblWorkTitle1.Location = New System.Drawing.Point(5, 1)
        Me.LblWorkTitle1.Name = "LblWorkTitle1"
        Me.LblWorkTitle1.Size = New System.Drawing.Size(43, 175)
        Me.LblWorkTitle1.TabIndex = 0
        Me.LblWorkTitle1.Text = "日勤帯"
        Me.LblWorkTitle1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'Timer1
        '
        '
        'PnlTel
        '
        Me.PnlTel.BackColor = System.Drawing.Color.Tan
        Me.PnlTel.Controls.Add(Me.LblTelGuide)
        Me.PnlTel.Controls.Add(Me.LblTelClose)
        Me.PnlTel.Controls.Add(Me.GridTel)
        Me.PnlTel.Location = New System.Drawing.Point(431, 116)
        Me.PnlTel.Name = "PnlTel"
        Me.PnlTel.Size = New System.Drawing.Size(197, 397)
        Me.PnlTel.TabIndex = 1059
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
        'PersonWorkInput1D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(752, 612)
        Me.Controls.Add(Me.PnlTel)
        Me.Controls.Add(Me.LblMsg)
        Me.Controls.Add(Me.PnlBase)
        Me.Controls.Add(Me.LblDate2)
        Me.Controls.Add(Me.GridSub)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "PersonWorkInput1D"
        Me.Text = "PersonWorkInput1D"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.GridSub, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBase.ResumeLayout(False)
        Me.PnlBase.PerformLayout()
        Me.PnlName.ResumeLayout(False)
        Me.PnlCommonTel.ResumeLayout(False)
        Me.PnlCommonTel.PerformLayout()
        Me.PnlWork2.ResumeLayout(False)
        Me.PnlWork1.ResumeLayout(False)
        Me.PnlTel.ResumeLayout(False)
        Me.PnlTel.PerformLayout()
        CType(Me.GridTel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents StatusMessage As ToolStripStatusLabel
    Friend WithEvents MenuMain As ContextMenuStrip
    Friend WithEvents LblName As Label
    Friend WithEvents LblDate As Label
    Friend WithEvents GridSub As DataGridView
    Friend WithEvents LblDate2 As Label
    Friend WithEvents MenuSub As ContextMenuStrip
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents PnlBase As Panel
    Friend WithEvents PnlWork1 As Panel
    Friend WithEvents LblWork1_1 As Label
    Friend WithEvents LblWorkTitle1 As Label
    Friend WithEvents LblWork1_2 As Label
    Friend WithEvents PnlWork2 As Panel
    Friend WithEvents LblWork2_2 As Label
    Friend WithEvents LblWork2_1 As Label
    Friend WithEvents LblWorkTitle2 As Label
    Friend WithEvents LblMsg As Label
    Friend WithEvents LblCommonTel As Label
    Friend WithEvents PnlCommonTel As Panel
    Friend WithEvents RBtnTel3 As RadioButton
    Friend WithEvents RBtnTel2 As RadioButton
    Friend WithEvents RBtnTel1 As RadioButton
    Friend WithEvents Timer1 As Timer
    Friend WithEvents PnlName As Panel
    Friend WithEvents LblHolidayFlg As Label
    Friend WithEvents LblSecondEgc As Label
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents PnlTel As Panel
    Friend WithEvents LblTelGuide As Label
    Friend WithEvents LblTelClose As Label
    Friend WithEvents GridTel As DataGridView
End Class
