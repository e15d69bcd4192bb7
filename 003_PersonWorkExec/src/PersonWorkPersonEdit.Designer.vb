<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PersonWorkPersonEdit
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
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.PnlInput = New System.Windows.Forms.Panel()
        Me.LblTitleCode = New System.Windows.Forms.Label()
        Me.TxtCode = New System.Windows.Forms.TextBox()
        Me.LblTitleName = New System.Windows.Forms.Label()
        Me.TxtName = New System.Windows.Forms.TextBox()
        Me.LblTitleKana = New System.Windows.Forms.Label()
        Me.TxtKana = New System.Windows.Forms.TextBox()
        Me.LblTitleDepart = New System.Windows.Forms.Label()
        Me.TxtDepart = New System.Windows.Forms.TextBox()
        Me.LblTitleOccupation = New System.Windows.Forms.Label()
        Me.TxtOccupation = New System.Windows.Forms.TextBox()
        Me.LblTitlePhsIn = New System.Windows.Forms.Label()
        Me.TxtPhsIn = New System.Windows.Forms.TextBox()
        Me.LblTitlePhsOut = New System.Windows.Forms.Label()
        Me.TxtPhsOut = New System.Windows.Forms.TextBox()
        Me.PnlEdit = New System.Windows.Forms.Panel()
        Me.LblTitleEditCode = New System.Windows.Forms.Label()
        Me.TxtEditCode = New System.Windows.Forms.TextBox()
        Me.LblTitleEditName = New System.Windows.Forms.Label()
        Me.TxtEditName = New System.Windows.Forms.TextBox()
        Me.LblTitleShort1 = New System.Windows.Forms.Label()
        Me.TxtShort1 = New System.Windows.Forms.TextBox()
        Me.LblTitleShort2 = New System.Windows.Forms.Label()
        Me.TxtShort2 = New System.Windows.Forms.TextBox()
        Me.LblTitleShort3 = New System.Windows.Forms.Label()
        Me.TxtShort3 = New System.Windows.Forms.TextBox()
        Me.PnlCommonTel = New System.Windows.Forms.Panel()
        Me.LblTitleShiftName = New System.Windows.Forms.Label()
        Me.LblShiftName = New System.Windows.Forms.Label()
        Me.LblTitleTel1 = New System.Windows.Forms.Label()
        Me.TxtTel1 = New System.Windows.Forms.TextBox()
        Me.LblTitleTel2 = New System.Windows.Forms.Label()
        Me.TxtTel2 = New System.Windows.Forms.TextBox()
        Me.LblTitleTel3 = New System.Windows.Forms.Label()
        Me.TxtTel3 = New System.Windows.Forms.TextBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.PnlInput.SuspendLayout()
        Me.PnlEdit.SuspendLayout()
        Me.PnlCommonTel.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblTitle
        '
        Me.LblTitle.AutoSize = True
        Me.LblTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTitle.Font = New System.Drawing.Font("游ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitle.Location = New System.Drawing.Point(6, 6)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(117, 29)
        Me.LblTitle.TabIndex = 100
        Me.LblTitle.Text = "担当者入力"
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlInput
        '
        Me.PnlInput.Controls.Add(Me.TxtPhsOut)
        Me.PnlInput.Controls.Add(Me.LblTitlePhsOut)
        Me.PnlInput.Controls.Add(Me.TxtPhsIn)
        Me.PnlInput.Controls.Add(Me.LblTitlePhsIn)
        Me.PnlInput.Controls.Add(Me.TxtOccupation)
        Me.PnlInput.Controls.Add(Me.LblTitleOccupation)
        Me.PnlInput.Controls.Add(Me.TxtDepart)
        Me.PnlInput.Controls.Add(Me.LblTitleDepart)
        Me.PnlInput.Controls.Add(Me.TxtKana)
        Me.PnlInput.Controls.Add(Me.LblTitleKana)
        Me.PnlInput.Controls.Add(Me.TxtName)
        Me.PnlInput.Controls.Add(Me.LblTitleName)
        Me.PnlInput.Controls.Add(Me.TxtCode)
        Me.PnlInput.Controls.Add(Me.LblTitleCode)
        Me.PnlInput.Location = New System.Drawing.Point(6, 44)
        Me.PnlInput.Name = "PnlInput"
        Me.PnlInput.Size = New System.Drawing.Size(400, 244)
        Me.PnlInput.TabIndex = 14
        '
        'LblTitleCode
        '
        Me.LblTitleCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleCode.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleCode.Location = New System.Drawing.Point(3, 6)
        Me.LblTitleCode.Name = "LblTitleCode"
        Me.LblTitleCode.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleCode.TabIndex = 0
        Me.LblTitleCode.Text = "担当者コード"
        Me.LblTitleCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtCode
        '
        Me.TxtCode.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtCode.Location = New System.Drawing.Point(139, 6)
        Me.TxtCode.Name = "TxtCode"
        Me.TxtCode.Size = New System.Drawing.Size(250, 27)
        Me.TxtCode.TabIndex = 1
        '
        'LblTitleName
        '
        Me.LblTitleName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleName.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleName.Location = New System.Drawing.Point(3, 40)
        Me.LblTitleName.Name = "LblTitleName"
        Me.LblTitleName.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleName.TabIndex = 2
        Me.LblTitleName.Text = "氏名"
        Me.LblTitleName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtName
        '
        Me.TxtName.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtName.Location = New System.Drawing.Point(139, 40)
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(250, 27)
        Me.TxtName.TabIndex = 3
        '
        'LblTitleKana
        '
        Me.LblTitleKana.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleKana.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleKana.Location = New System.Drawing.Point(3, 74)
        Me.LblTitleKana.Name = "LblTitleKana"
        Me.LblTitleKana.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleKana.TabIndex = 4
        Me.LblTitleKana.Text = "カナ氏名"
        Me.LblTitleKana.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtKana
        '
        Me.TxtKana.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtKana.Location = New System.Drawing.Point(139, 74)
        Me.TxtKana.Name = "TxtKana"
        Me.TxtKana.Size = New System.Drawing.Size(250, 27)
        Me.TxtKana.TabIndex = 5
        '
        'LblTitleDepart
        '
        Me.LblTitleDepart.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleDepart.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleDepart.Location = New System.Drawing.Point(3, 108)
        Me.LblTitleDepart.Name = "LblTitleDepart"
        Me.LblTitleDepart.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleDepart.TabIndex = 6
        Me.LblTitleDepart.Text = "所属"
        Me.LblTitleDepart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtDepart
        '
        Me.TxtDepart.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtDepart.Location = New System.Drawing.Point(139, 108)
        Me.TxtDepart.Name = "TxtDepart"
        Me.TxtDepart.Size = New System.Drawing.Size(250, 27)
        Me.TxtDepart.TabIndex = 7
        '
        'LblTitleOccupation
        '
        Me.LblTitleOccupation.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleOccupation.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleOccupation.Location = New System.Drawing.Point(3, 142)
        Me.LblTitleOccupation.Name = "LblTitleOccupation"
        Me.LblTitleOccupation.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleOccupation.TabIndex = 8
        Me.LblTitleOccupation.Text = "職種"
        Me.LblTitleOccupation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtOccupation
        '
        Me.TxtOccupation.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtOccupation.Location = New System.Drawing.Point(139, 142)
        Me.TxtOccupation.Name = "TxtOccupation"
        Me.TxtOccupation.Size = New System.Drawing.Size(250, 27)
        Me.TxtOccupation.TabIndex = 9
        '
        'LblTitlePhsIn
        '
        Me.LblTitlePhsIn.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitlePhsIn.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitlePhsIn.Location = New System.Drawing.Point(3, 176)
        Me.LblTitlePhsIn.Name = "LblTitlePhsIn"
        Me.LblTitlePhsIn.Size = New System.Drawing.Size(130, 27)
        Me.LblTitlePhsIn.TabIndex = 10
        Me.LblTitlePhsIn.Text = "PHS（内線）"
        Me.LblTitlePhsIn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtPhsIn
        '
        Me.TxtPhsIn.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtPhsIn.Location = New System.Drawing.Point(139, 176)
        Me.TxtPhsIn.Name = "TxtPhsIn"
        Me.TxtPhsIn.Size = New System.Drawing.Size(250, 27)
        Me.TxtPhsIn.TabIndex = 11
        '
        'LblTitlePhsOut
        '
        Me.LblTitlePhsOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitlePhsOut.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitlePhsOut.Location = New System.Drawing.Point(3, 210)
        Me.LblTitlePhsOut.Name = "LblTitlePhsOut"
        Me.LblTitlePhsOut.Size = New System.Drawing.Size(130, 27)
        Me.LblTitlePhsOut.TabIndex = 12
        Me.LblTitlePhsOut.Text = "PHS（外線）"
        Me.LblTitlePhsOut.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtPhsOut
        '
        Me.TxtPhsOut.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtPhsOut.Location = New System.Drawing.Point(139, 210)
        Me.TxtPhsOut.Name = "TxtPhsOut"
        Me.TxtPhsOut.Size = New System.Drawing.Size(250, 27)
        Me.TxtPhsOut.TabIndex = 13
        '
        'PnlEdit
        '
        Me.PnlEdit.Controls.Add(Me.TxtShort3)
        Me.PnlEdit.Controls.Add(Me.LblTitleShort3)
        Me.PnlEdit.Controls.Add(Me.TxtShort2)
        Me.PnlEdit.Controls.Add(Me.LblTitleShort2)
        Me.PnlEdit.Controls.Add(Me.TxtShort1)
        Me.PnlEdit.Controls.Add(Me.LblTitleShort1)
        Me.PnlEdit.Controls.Add(Me.TxtEditName)
        Me.PnlEdit.Controls.Add(Me.LblTitleEditName)
        Me.PnlEdit.Controls.Add(Me.TxtEditCode)
        Me.PnlEdit.Controls.Add(Me.LblTitleEditCode)
        Me.PnlEdit.Location = New System.Drawing.Point(6, 44)
        Me.PnlEdit.Name = "PnlEdit"
        Me.PnlEdit.Size = New System.Drawing.Size(400, 176)
        Me.PnlEdit.TabIndex = 25
        '
        'LblTitleEditCode
        '
        Me.LblTitleEditCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleEditCode.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleEditCode.Location = New System.Drawing.Point(3, 6)
        Me.LblTitleEditCode.Name = "LblTitleEditCode"
        Me.LblTitleEditCode.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleEditCode.TabIndex = 15
        Me.LblTitleEditCode.Text = "担当者コード"
        Me.LblTitleEditCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtEditCode
        '
        Me.TxtEditCode.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtEditCode.Location = New System.Drawing.Point(139, 6)
        Me.TxtEditCode.Name = "TxtEditCode"
        Me.TxtEditCode.ReadOnly = True
        Me.TxtEditCode.TabStop = False
        Me.TxtEditCode.Size = New System.Drawing.Size(250, 27)
        Me.TxtEditCode.TabIndex = 16
        '
        'LblTitleEditName
        '
        Me.LblTitleEditName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleEditName.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleEditName.Location = New System.Drawing.Point(3, 40)
        Me.LblTitleEditName.Name = "LblTitleEditName"
        Me.LblTitleEditName.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleEditName.TabIndex = 17
        Me.LblTitleEditName.Text = "氏名"
        Me.LblTitleEditName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtEditName
        '
        Me.TxtEditName.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtEditName.Location = New System.Drawing.Point(139, 40)
        Me.TxtEditName.Name = "TxtEditName"
        Me.TxtEditName.Size = New System.Drawing.Size(250, 27)
        Me.TxtEditName.TabIndex = 18
        '
        'LblTitleShort1
        '
        Me.LblTitleShort1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleShort1.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleShort1.Location = New System.Drawing.Point(3, 74)
        Me.LblTitleShort1.Name = "LblTitleShort1"
        Me.LblTitleShort1.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleShort1.TabIndex = 19
        Me.LblTitleShort1.Text = "略称１"
        Me.LblTitleShort1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtShort1
        '
        Me.TxtShort1.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtShort1.Location = New System.Drawing.Point(139, 74)
        Me.TxtShort1.Name = "TxtShort1"
        Me.TxtShort1.Size = New System.Drawing.Size(250, 27)
        Me.TxtShort1.TabIndex = 20
        '
        'LblTitleShort2
        '
        Me.LblTitleShort2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleShort2.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleShort2.Location = New System.Drawing.Point(3, 108)
        Me.LblTitleShort2.Name = "LblTitleShort2"
        Me.LblTitleShort2.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleShort2.TabIndex = 21
        Me.LblTitleShort2.Text = "略称２"
        Me.LblTitleShort2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtShort2
        '
        Me.TxtShort2.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtShort2.Location = New System.Drawing.Point(139, 108)
        Me.TxtShort2.Name = "TxtShort2"
        Me.TxtShort2.Size = New System.Drawing.Size(250, 27)
        Me.TxtShort2.TabIndex = 22
        '
        'LblTitleShort3
        '
        Me.LblTitleShort3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleShort3.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleShort3.Location = New System.Drawing.Point(3, 142)
        Me.LblTitleShort3.Name = "LblTitleShort3"
        Me.LblTitleShort3.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleShort3.TabIndex = 23
        Me.LblTitleShort3.Text = "略称３"
        Me.LblTitleShort3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtShort3
        '
        Me.TxtShort3.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtShort3.Location = New System.Drawing.Point(139, 142)
        Me.TxtShort3.Name = "TxtShort3"
        Me.TxtShort3.Size = New System.Drawing.Size(250, 27)
        Me.TxtShort3.TabIndex = 24
        '
        'PnlCommonTel
        '
        Me.PnlCommonTel.Controls.Add(Me.TxtTel3)
        Me.PnlCommonTel.Controls.Add(Me.LblTitleTel3)
        Me.PnlCommonTel.Controls.Add(Me.TxtTel2)
        Me.PnlCommonTel.Controls.Add(Me.LblTitleTel2)
        Me.PnlCommonTel.Controls.Add(Me.TxtTel1)
        Me.PnlCommonTel.Controls.Add(Me.LblTitleTel1)
        Me.PnlCommonTel.Controls.Add(Me.LblShiftName)
        Me.PnlCommonTel.Controls.Add(Me.LblTitleShiftName)
        Me.PnlCommonTel.Location = New System.Drawing.Point(6, 44)
        Me.PnlCommonTel.Name = "PnlCommonTel"
        Me.PnlCommonTel.Size = New System.Drawing.Size(400, 142)
        Me.PnlCommonTel.TabIndex = 34
        '
        'LblTitleShiftName
        '
        Me.LblTitleShiftName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleShiftName.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleShiftName.Location = New System.Drawing.Point(3, 6)
        Me.LblTitleShiftName.Name = "LblTitleShiftName"
        Me.LblTitleShiftName.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleShiftName.TabIndex = 26
        Me.LblTitleShiftName.Text = "部署直"
        Me.LblTitleShiftName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblShiftName
        '
        Me.LblShiftName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblShiftName.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblShiftName.Location = New System.Drawing.Point(139, 6)
        Me.LblShiftName.Name = "LblShiftName"
        Me.LblShiftName.Size = New System.Drawing.Size(250, 27)
        Me.LblShiftName.TabIndex = 27
        Me.LblShiftName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblTitleTel1
        '
        Me.LblTitleTel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleTel1.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleTel1.Location = New System.Drawing.Point(3, 40)
        Me.LblTitleTel1.Name = "LblTitleTel1"
        Me.LblTitleTel1.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleTel1.TabIndex = 28
        Me.LblTitleTel1.Text = "共通電話１"
        Me.LblTitleTel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtTel1
        '
        Me.TxtTel1.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtTel1.Location = New System.Drawing.Point(139, 40)
        Me.TxtTel1.Name = "TxtTel1"
        Me.TxtTel1.Size = New System.Drawing.Size(250, 27)
        Me.TxtTel1.TabIndex = 29
        '
        'LblTitleTel2
        '
        Me.LblTitleTel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleTel2.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleTel2.Location = New System.Drawing.Point(3, 74)
        Me.LblTitleTel2.Name = "LblTitleTel2"
        Me.LblTitleTel2.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleTel2.TabIndex = 30
        Me.LblTitleTel2.Text = "共通電話２"
        Me.LblTitleTel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtTel2
        '
        Me.TxtTel2.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtTel2.Location = New System.Drawing.Point(139, 74)
        Me.TxtTel2.Name = "TxtTel2"
        Me.TxtTel2.Size = New System.Drawing.Size(250, 27)
        Me.TxtTel2.TabIndex = 31
        '
        'LblTitleTel3
        '
        Me.LblTitleTel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTitleTel3.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTitleTel3.Location = New System.Drawing.Point(3, 108)
        Me.LblTitleTel3.Name = "LblTitleTel3"
        Me.LblTitleTel3.Size = New System.Drawing.Size(130, 27)
        Me.LblTitleTel3.TabIndex = 32
        Me.LblTitleTel3.Text = "共通電話３"
        Me.LblTitleTel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtTel3
        '
        Me.TxtTel3.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtTel3.Location = New System.Drawing.Point(139, 108)
        Me.TxtTel3.Name = "TxtTel3"
        Me.TxtTel3.Size = New System.Drawing.Size(250, 27)
        Me.TxtTel3.TabIndex = 33
        '
        'BtnOK
        '
        Me.BtnOK.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOK.Location = New System.Drawing.Point(220, 296)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(90, 32)
        Me.BtnOK.TabIndex = 101
        Me.BtnOK.Text = "登録"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnCancel.Location = New System.Drawing.Point(316, 296)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(90, 32)
        Me.BtnCancel.TabIndex = 102
        Me.BtnCancel.Text = "閉じる"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'PersonWorkPersonEdit
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(412, 336)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.PnlCommonTel)
        Me.Controls.Add(Me.PnlEdit)
        Me.Controls.Add(Me.PnlInput)
        Me.Controls.Add(Me.LblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PersonWorkPersonEdit"
        Me.Text = "担当者入力"
        Me.PnlInput.ResumeLayout(False)
        Me.PnlEdit.ResumeLayout(False)
        Me.PnlCommonTel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents PnlInput As System.Windows.Forms.Panel
    Friend WithEvents LblTitleCode As System.Windows.Forms.Label
    Friend WithEvents TxtCode As System.Windows.Forms.TextBox
    Friend WithEvents LblTitleName As System.Windows.Forms.Label
    Friend WithEvents TxtName As System.Windows.Forms.TextBox
    Friend WithEvents LblTitleKana As System.Windows.Forms.Label
    Friend WithEvents TxtKana As System.Windows.Forms.TextBox
    Friend WithEvents LblTitleDepart As System.Windows.Forms.Label
    Friend WithEvents TxtDepart As System.Windows.Forms.TextBox
    Friend WithEvents LblTitleOccupation As System.Windows.Forms.Label
    Friend WithEvents TxtOccupation As System.Windows.Forms.TextBox
    Friend WithEvents LblTitlePhsIn As System.Windows.Forms.Label
    Friend WithEvents TxtPhsIn As System.Windows.Forms.TextBox
    Friend WithEvents LblTitlePhsOut As System.Windows.Forms.Label
    Friend WithEvents TxtPhsOut As System.Windows.Forms.TextBox
    Friend WithEvents PnlEdit As System.Windows.Forms.Panel
    Friend WithEvents LblTitleEditCode As System.Windows.Forms.Label
    Friend WithEvents TxtEditCode As System.Windows.Forms.TextBox
    Friend WithEvents LblTitleEditName As System.Windows.Forms.Label
    Friend WithEvents TxtEditName As System.Windows.Forms.TextBox
    Friend WithEvents LblTitleShort1 As System.Windows.Forms.Label
    Friend WithEvents TxtShort1 As System.Windows.Forms.TextBox
    Friend WithEvents LblTitleShort2 As System.Windows.Forms.Label
    Friend WithEvents TxtShort2 As System.Windows.Forms.TextBox
    Friend WithEvents LblTitleShort3 As System.Windows.Forms.Label
    Friend WithEvents TxtShort3 As System.Windows.Forms.TextBox
    Friend WithEvents PnlCommonTel As System.Windows.Forms.Panel
    Friend WithEvents LblTitleShiftName As System.Windows.Forms.Label
    Friend WithEvents LblShiftName As System.Windows.Forms.Label
    Friend WithEvents LblTitleTel1 As System.Windows.Forms.Label
    Friend WithEvents TxtTel1 As System.Windows.Forms.TextBox
    Friend WithEvents LblTitleTel2 As System.Windows.Forms.Label
    Friend WithEvents TxtTel2 As System.Windows.Forms.TextBox
    Friend WithEvents LblTitleTel3 As System.Windows.Forms.Label
    Friend WithEvents TxtTel3 As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
End Class
