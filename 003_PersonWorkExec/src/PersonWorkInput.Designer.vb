Partial Class PersonWorkInput
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GridMain = New System.Windows.Forms.DataGridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.BtnChangeMode = New System.Windows.Forms.Button()
        Me.BtnDateNext = New System.Windows.Forms.Button()
        Me.BtnDatePrev = New System.Windows.Forms.Button()
        Me.LblDate = New System.Windows.Forms.Label()
        Me.GridSub = New System.Windows.Forms.DataGridView()
        Me.BtnDate2Prev = New System.Windows.Forms.Button()
        Me.MenuSub = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LblDateEnd = New System.Windows.Forms.Label()
        Me.LblDate2 = New System.Windows.Forms.Label()
        Me.ChkCalendarSeparate = New System.Windows.Forms.CheckBox()
        Me.LblWorkTitle1 = New System.Windows.Forms.Label()
        Me.LblWorkTitle2 = New System.Windows.Forms.Label()
        Me.PnlWaitMsg = New System.Windows.Forms.Panel()
        Me.LblWaitMsg = New System.Windows.Forms.Label()
        Me.BtnAutoSet = New System.Windows.Forms.Button()
        Me.BtnSummary = New System.Windows.Forms.Button()
        Me.LblMsg = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTipBtn = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlTel = New System.Windows.Forms.Panel()
        Me.LblTelGuide = New System.Windows.Forms.Label()
        Me.LblTelClose = New System.Windows.Forms.Label()
        Me.GridTel = New System.Windows.Forms.DataGridView()
        Me.PicDateRangeChar = New System.Windows.Forms.PictureBox()
        Me.BtnDate2Next = New System.Windows.Forms.Button()
        Me.LblName = New System.Windows.Forms.Label()
        Me.PnlCommonTel = New System.Windows.Forms.Panel()
        Me.LblCommonTel = New System.Windows.Forms.Label()
        Me.RBtnTel3 = New System.Windows.Forms.RadioButton()
        Me.RBtnTel2 = New System.Windows.Forms.RadioButton()
        Me.RBtnTel1 = New System.Windows.Forms.RadioButton()
        Me.PnlName = New System.Windows.Forms.Panel()
        Me.PnlDate2 = New System.Windows.Forms.Panel()
        CType(Me.GridMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.GridSub, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlWaitMsg.SuspendLayout()
        Me.PnlTel.SuspendLayout()
        CType(Me.GridTel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicDateRangeChar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlCommonTel.SuspendLayout()
        Me.PnlName.SuspendLayout()
        Me.PnlDate2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridMain
        '
        Me.GridMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GridMain.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.GridMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridMain.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.GridMain.Location = New System.Drawing.Point(2, 124)
        Me.GridMain.Margin = New System.Windows.Forms.Padding(4)
        Me.GridMain.Name = "GridMain"
        Me.GridMain.RowTemplate.Height = 21
        Me.GridMain.Size = New System.Drawing.Size(1170, 582)
        Me.GridMain.TabIndex = 501
        Me.GridMain.TabStop = False
        Me.GridMain.Tag = "縮小||有"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMessage, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 710)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1448, 25)
        Me.StatusStrip1.TabIndex = 1032
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusMessage
        '
        Me.StatusMessage.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusMessage.Name = "StatusMessage"
        Me.StatusMessage.Size = New System.Drawing.Size(0, 20)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(1334, 20)
        Me.ToolStripStatusLabel2.Spring = True
        Me.ToolStripStatusLabel2.Tag = "縮小"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(99, 20)
        Me.ToolStripStatusLabel1.Tag = "縮小"
        Me.ToolStripStatusLabel1.Text = "利用者　時刻"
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
        Me.LblTitle.Location = New System.Drawing.Point(5, 3)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(472, 33)
        Me.LblTitle.TabIndex = 1033
        Me.LblTitle.Tag = "縮小|有|"
        Me.LblTitle.Text = "日当直表　入力・変更（カレンダー方式）"
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnChangeMode
        '
        Me.BtnChangeMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnChangeMode.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnChangeMode.ForeColor = System.Drawing.Color.Black
        Me.BtnChangeMode.Location = New System.Drawing.Point(992, 1)
        Me.BtnChangeMode.Name = "BtnChangeMode"
        Me.BtnChangeMode.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnChangeMode.Size = New System.Drawing.Size(88, 58)
        Me.BtnChangeMode.TabIndex = 201
        Me.BtnChangeMode.Tag = "縮小|有|"
        Me.BtnChangeMode.Text = "日付一覧方式"
        Me.BtnChangeMode.UseVisualStyleBackColor = False
        '
        'BtnDateNext
        '
        Me.BtnDateNext.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnDateNext.Location = New System.Drawing.Point(789, 6)
        Me.BtnDateNext.Name = "BtnDateNext"
        Me.BtnDateNext.Size = New System.Drawing.Size(46, 46)
        Me.BtnDateNext.TabIndex = 102
        Me.BtnDateNext.Tag = "縮小|有|"
        Me.BtnDateNext.Text = "▷"
        Me.BtnDateNext.UseVisualStyleBackColor = True
        '
        'BtnDatePrev
        '
        Me.BtnDatePrev.Font = New System.Drawing.Font("游ゴシック", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnDatePrev.Location = New System.Drawing.Point(539, 6)
        Me.BtnDatePrev.Name = "BtnDatePrev"
        Me.BtnDatePrev.Size = New System.Drawing.Size(46, 46)
        Me.BtnDatePrev.TabIndex = 101
        Me.BtnDatePrev.Tag = "縮小|有|"
        Me.BtnDatePrev.Text = "◁"
        Me.BtnDatePrev.UseVisualStyleBackColor = True
        '
        'LblDate
        '
        Me.LblDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblDate.Font = New System.Drawing.Font("游ゴシック", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDate.Location = New System.Drawing.Point(586, 9)
        Me.LblDate.Name = "LblDate"
        Me.LblDate.Size = New System.Drawing.Size(202, 40)
        Me.LblDate.TabIndex = 1039
        Me.LblDate.Tag = "縮小|有|"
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
        Me.GridSub.Location = New System.Drawing.Point(1176, 88)
        Me.GridSub.Margin = New System.Windows.Forms.Padding(4)
        Me.GridSub.Name = "GridSub"
        Me.GridSub.RowTemplate.Height = 21
        Me.GridSub.Size = New System.Drawing.Size(268, 618)
        Me.GridSub.TabIndex = 511
        Me.GridSub.TabStop = False
        Me.GridSub.Tag = "縮小|有|"
        '
        'BtnDate2Prev
        '
        Me.BtnDate2Prev.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnDate2Prev.Location = New System.Drawing.Point(3, 1)
        Me.BtnDate2Prev.Name = "BtnDate2Prev"
        Me.BtnDate2Prev.Size = New System.Drawing.Size(26, 28)
        Me.BtnDate2Prev.TabIndex = 301
        Me.BtnDate2Prev.Tag = "縮小|無|"
        Me.BtnDate2Prev.Text = "◁"
        Me.BtnDate2Prev.UseVisualStyleBackColor = True
        '
        'MenuSub
        '
        Me.MenuSub.Name = "MenuPhone"
        Me.MenuSub.Size = New System.Drawing.Size(61, 4)
        '
        'LblDateEnd
        '
        Me.LblDateEnd.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblDateEnd.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDateEnd.Location = New System.Drawing.Point(32, 54)
        Me.LblDateEnd.Name = "LblDateEnd"
        Me.LblDateEnd.Size = New System.Drawing.Size(96, 24)
        Me.LblDateEnd.TabIndex = 1052
        Me.LblDateEnd.Tag = "縮小|無|"
        Me.LblDateEnd.Text = "2024年 10月"
        Me.LblDateEnd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.LblDateEnd, "集計期間の終了")
        '
        'LblDate2
        '
        Me.LblDate2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblDate2.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDate2.Location = New System.Drawing.Point(31, 1)
        Me.LblDate2.Name = "LblDate2"
        Me.LblDate2.Size = New System.Drawing.Size(96, 24)
        Me.LblDate2.TabIndex = 1043
        Me.LblDate2.Tag = "縮小|無|"
        Me.LblDate2.Text = "2024年 10月"
        Me.LblDate2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.LblDate2, "集計期間の開始")
        '
        'ChkCalendarSeparate
        '
        Me.ChkCalendarSeparate.AutoSize = True
        Me.ChkCalendarSeparate.Font = New System.Drawing.Font("游ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkCalendarSeparate.Location = New System.Drawing.Point(861, 22)
        Me.ChkCalendarSeparate.Name = "ChkCalendarSeparate"
        Me.ChkCalendarSeparate.Size = New System.Drawing.Size(118, 21)
        Me.ChkCalendarSeparate.TabIndex = 203
        Me.ChkCalendarSeparate.Tag = "縮小|有|"
        Me.ChkCalendarSeparate.Text = "日直・当直分割"
        Me.ChkCalendarSeparate.UseVisualStyleBackColor = True
        '
        'LblWorkTitle1
        '
        Me.LblWorkTitle1.AutoSize = True
        Me.LblWorkTitle1.Font = New System.Drawing.Font("游ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWorkTitle1.Location = New System.Drawing.Point(5, 89)
        Me.LblWorkTitle1.Name = "LblWorkTitle1"
        Me.LblWorkTitle1.Size = New System.Drawing.Size(54, 27)
        Me.LblWorkTitle1.TabIndex = 1045
        Me.LblWorkTitle1.Tag = "縮小|有|"
        Me.LblWorkTitle1.Text = "日直"
        '
        'LblWorkTitle2
        '
        Me.LblWorkTitle2.AutoSize = True
        Me.LblWorkTitle2.Font = New System.Drawing.Font("游ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblWorkTitle2.Location = New System.Drawing.Point(73, 89)
        Me.LblWorkTitle2.Name = "LblWorkTitle2"
        Me.LblWorkTitle2.Size = New System.Drawing.Size(54, 27)
        Me.LblWorkTitle2.TabIndex = 1046
        Me.LblWorkTitle2.Tag = "縮小|有|"
        Me.LblWorkTitle2.Text = "当直"
        '
        'PnlWaitMsg
        '
        Me.PnlWaitMsg.Controls.Add(Me.LblWaitMsg)
        Me.PnlWaitMsg.Location = New System.Drawing.Point(373, 130)
        Me.PnlWaitMsg.Name = "PnlWaitMsg"
        Me.PnlWaitMsg.Size = New System.Drawing.Size(613, 146)
        Me.PnlWaitMsg.TabIndex = 1047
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
        'BtnAutoSet
        '
        Me.BtnAutoSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnAutoSet.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnAutoSet.ForeColor = System.Drawing.Color.Black
        Me.BtnAutoSet.Location = New System.Drawing.Point(1082, 1)
        Me.BtnAutoSet.Name = "BtnAutoSet"
        Me.BtnAutoSet.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnAutoSet.Size = New System.Drawing.Size(88, 58)
        Me.BtnAutoSet.TabIndex = 202
        Me.BtnAutoSet.Tag = "縮小|有|"
        Me.BtnAutoSet.Text = "診療科自動設定"
        Me.BtnAutoSet.UseVisualStyleBackColor = False
        '
        'BtnSummary
        '
        Me.BtnSummary.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSummary.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BtnSummary.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnSummary.ForeColor = System.Drawing.Color.Black
        Me.BtnSummary.Location = New System.Drawing.Point(1354, 1)
        Me.BtnSummary.Name = "BtnSummary"
        Me.BtnSummary.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BtnSummary.Size = New System.Drawing.Size(88, 58)
        Me.BtnSummary.TabIndex = 401
        Me.BtnSummary.Tag = "縮小|無|"
        Me.BtnSummary.Text = "日当直集計表"
        Me.BtnSummary.UseVisualStyleBackColor = False
        '
        'LblMsg
        '
        Me.LblMsg.AutoSize = True
        Me.LblMsg.BackColor = System.Drawing.Color.Blue
        Me.LblMsg.Font = New System.Drawing.Font("游ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMsg.ForeColor = System.Drawing.Color.Yellow
        Me.LblMsg.Location = New System.Drawing.Point(5, 34)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.Size = New System.Drawing.Size(442, 21)
        Me.LblMsg.TabIndex = 1055
        Me.LblMsg.Tag = "縮小|有|"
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
        Me.PnlTel.Location = New System.Drawing.Point(12, 137)
        Me.PnlTel.Name = "PnlTel"
        Me.PnlTel.Size = New System.Drawing.Size(197, 397)
        Me.PnlTel.TabIndex = 1058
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
        'PicDateRangeChar
        '
        Me.PicDateRangeChar.Location = New System.Drawing.Point(66, 27)
        Me.PicDateRangeChar.Name = "PicDateRangeChar"
        Me.PicDateRangeChar.Size = New System.Drawing.Size(22, 22)
        Me.PicDateRangeChar.TabIndex = 1054
        Me.PicDateRangeChar.TabStop = False
        Me.PicDateRangeChar.Tag = "縮小|無|"
        '
        'BtnDate2Next
        '
        Me.BtnDate2Next.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnDate2Next.Location = New System.Drawing.Point(128, 1)
        Me.BtnDate2Next.Name = "BtnDate2Next"
        Me.BtnDate2Next.Size = New System.Drawing.Size(26, 28)
        Me.BtnDate2Next.TabIndex = 302
        Me.BtnDate2Next.Tag = "縮小|無|"
        Me.BtnDate2Next.Text = "▷"
        Me.BtnDate2Next.UseVisualStyleBackColor = True
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.BackColor = System.Drawing.Color.Transparent
        Me.LblName.Font = New System.Drawing.Font("游ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblName.Location = New System.Drawing.Point(1001, 2)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(158, 31)
        Me.LblName.TabIndex = 1035
        Me.LblName.Tag = "縮小|有|"
        Me.LblName.Text = "救命内科　□"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PnlCommonTel
        '
        Me.PnlCommonTel.BackColor = System.Drawing.Color.White
        Me.PnlCommonTel.Controls.Add(Me.LblCommonTel)
        Me.PnlCommonTel.Controls.Add(Me.RBtnTel3)
        Me.PnlCommonTel.Controls.Add(Me.RBtnTel2)
        Me.PnlCommonTel.Controls.Add(Me.RBtnTel1)
        Me.PnlCommonTel.Location = New System.Drawing.Point(806, 33)
        Me.PnlCommonTel.Name = "PnlCommonTel"
        Me.PnlCommonTel.Size = New System.Drawing.Size(357, 29)
        Me.PnlCommonTel.TabIndex = 1051
        Me.PnlCommonTel.Tag = "縮小|有|"
        '
        'LblCommonTel
        '
        Me.LblCommonTel.AutoSize = True
        Me.LblCommonTel.BackColor = System.Drawing.Color.White
        Me.LblCommonTel.Font = New System.Drawing.Font("游ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblCommonTel.Location = New System.Drawing.Point(3, 5)
        Me.LblCommonTel.Name = "LblCommonTel"
        Me.LblCommonTel.Size = New System.Drawing.Size(99, 20)
        Me.LblCommonTel.TabIndex = 1049
        Me.LblCommonTel.Tag = "縮小"
        Me.LblCommonTel.Text = "【共通PHS】"
        Me.LblCommonTel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RBtnTel3
        '
        Me.RBtnTel3.AutoSize = True
        Me.RBtnTel3.BackColor = System.Drawing.Color.White
        Me.RBtnTel3.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnTel3.Location = New System.Drawing.Point(269, 2)
        Me.RBtnTel3.Name = "RBtnTel3"
        Me.RBtnTel3.Size = New System.Drawing.Size(72, 23)
        Me.RBtnTel3.TabIndex = 603
        Me.RBtnTel3.Tag = "縮小"
        Me.RBtnTel3.Text = "00003"
        Me.RBtnTel3.UseVisualStyleBackColor = False
        '
        'RBtnTel2
        '
        Me.RBtnTel2.AutoSize = True
        Me.RBtnTel2.BackColor = System.Drawing.Color.White
        Me.RBtnTel2.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnTel2.Location = New System.Drawing.Point(191, 2)
        Me.RBtnTel2.Name = "RBtnTel2"
        Me.RBtnTel2.Size = New System.Drawing.Size(72, 23)
        Me.RBtnTel2.TabIndex = 602
        Me.RBtnTel2.TabStop = True
        Me.RBtnTel2.Tag = "縮小"
        Me.RBtnTel2.Text = "00002"
        Me.RBtnTel2.UseVisualStyleBackColor = False
        '
        'RBtnTel1
        '
        Me.RBtnTel1.AutoSize = True
        Me.RBtnTel1.BackColor = System.Drawing.Color.White
        Me.RBtnTel1.Checked = True
        Me.RBtnTel1.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnTel1.Location = New System.Drawing.Point(113, 2)
        Me.RBtnTel1.Name = "RBtnTel1"
        Me.RBtnTel1.Size = New System.Drawing.Size(72, 23)
        Me.RBtnTel1.TabIndex = 601
        Me.RBtnTel1.TabStop = True
        Me.RBtnTel1.Tag = "縮小"
        Me.RBtnTel1.Text = "00001"
        Me.RBtnTel1.UseVisualStyleBackColor = False
        '
        'PnlName
        '
        Me.PnlName.Controls.Add(Me.PnlCommonTel)
        Me.PnlName.Controls.Add(Me.LblName)
        Me.PnlName.Location = New System.Drawing.Point(5, 58)
        Me.PnlName.Name = "PnlName"
        Me.PnlName.Size = New System.Drawing.Size(1170, 63)
        Me.PnlName.TabIndex = 1056
        Me.PnlName.Tag = "縮小|有|"
        '
        'PnlDate2
        '
        Me.PnlDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlDate2.Controls.Add(Me.BtnDate2Prev)
        Me.PnlDate2.Controls.Add(Me.LblDateEnd)
        Me.PnlDate2.Controls.Add(Me.PicDateRangeChar)
        Me.PnlDate2.Controls.Add(Me.LblDate2)
        Me.PnlDate2.Controls.Add(Me.BtnDate2Next)
        Me.PnlDate2.Location = New System.Drawing.Point(1194, 1)
        Me.PnlDate2.Name = "PnlDate2"
        Me.PnlDate2.Size = New System.Drawing.Size(160, 81)
        Me.PnlDate2.TabIndex = 1059
        Me.PnlDate2.Tag = "縮小|無|"
        '
        'PersonWorkInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1448, 735)
        Me.Controls.Add(Me.PnlTel)
        Me.Controls.Add(Me.LblMsg)
        Me.Controls.Add(Me.BtnChangeMode)
        Me.Controls.Add(Me.BtnAutoSet)
        Me.Controls.Add(Me.LblWorkTitle2)
        Me.Controls.Add(Me.LblWorkTitle1)
        Me.Controls.Add(Me.PnlName)
        Me.Controls.Add(Me.GridSub)
        Me.Controls.Add(Me.BtnSummary)
        Me.Controls.Add(Me.PnlWaitMsg)
        Me.Controls.Add(Me.ChkCalendarSeparate)
        Me.Controls.Add(Me.LblDate)
        Me.Controls.Add(Me.BtnDateNext)
        Me.Controls.Add(Me.BtnDatePrev)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GridMain)
        Me.Controls.Add(Me.PnlDate2)
        Me.Name = "PersonWorkInput"
        Me.Text = "PersonWorkInput"
        CType(Me.GridMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.GridSub, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlWaitMsg.ResumeLayout(False)
        Me.PnlTel.ResumeLayout(False)
        Me.PnlTel.PerformLayout()
        CType(Me.GridTel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicDateRangeChar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlCommonTel.ResumeLayout(False)
        Me.PnlCommonTel.PerformLayout()
        Me.PnlName.ResumeLayout(False)
        Me.PnlName.PerformLayout()
        Me.PnlDate2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
