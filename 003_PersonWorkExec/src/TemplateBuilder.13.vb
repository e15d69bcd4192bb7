' Declares the data shapes that the template builder form keeps in its declarations region. A
' per-control record holds tab, position, size, font, color, linkage and spare settings. An
' undo/redo record captures a control's state from before an operation. An enum fixes the column
' position of each setting within a setting row, and a small record serves the property window's
' tab-order tab. The spare-settings array in the control record stays Nothing until Clear
' allocates it, so a record must be cleared before its spare slots are indexed.
Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form

#Region "宣言部"
    ' コントロール情報格納用（ユーザー定義型）
    Private Structure CtrlArrange_Type
        ''' <summary>タブナンバー</summary>
        Public TabNo As Integer
        ''' <summary>
        ''' Held as Object so the record can refer to any kind of control; Clear sets it to Nothing,
        ''' dropping the reference.
        ''' </summary>
        Public Ctrl As Object
        ''' <summary>コントロールの機能ナンバー</summary>
        Public Number As Integer
        ''' <summary>貼り付けデータ</summary>
        Public FieldName As String
        ''' <summary>備考</summary>
        Public Remarks As String
        ''' <summary>表示行</summary>
        Public Line As Long
        ''' <summary>削除済みかどうか</summary>
        Public DelFlg As String
        ''' <summary>コントロールタイプ</summary>
        Public CtrlType As String
        ''' <summary>コントロール名</summary>
        Public CtrlName As String
        ''' <summary>テキストの初期値</summary>
        Public CtrlText As String
        Public CtrlLeft As Integer
        Public CtrlTop As Integer
        Public CtrlWidth As Integer
        Public CtrlHeight As Integer
        ''' <summary>MaxLengthプロパティ</summary>
        Public MaxLength As Integer
        ''' <summary>入力形式プロパティ</summary>
        Public TextFormat As String
        ''' <summary>文字色</summary>
        Public ForeColor As String
        ''' <summary>背景色</summary>
        Public BackColor As String
        Public FontName As String
        Public FontSize As Single
        ''' <summary>他フォントプロパティ</summary>
        Public FontOther As String
        Public Enabled As Boolean

        Public Other1 As String
        Public Other2 As String
        Public Other3 As String
        Public Other4 As String
        ''' <summary>連携名（初期設定）</summary>
        Public RelationName As String
        ''' <summary>連携項目（初期設定）</summary>
        Public RelationData As String
        Public TabIndex As Integer
        ''' <summary>
        ''' Nothing until Clear allocates it with YobiOtherCnt slots.
        ''' </summary>
        Public YobiOther() As String
        ''' <summary>状態（全レコードコピー時に、次か再表示時にコントロールを非表示にするために使用</summary>
        Public Status As String
        ''' <summary>ドラッグ選択による選択状態</summary>
        Public Selected As Boolean
        ' もともとの色（アンドゥ・リドゥによる変更の際に使用）
        Public SavedColor As System.Drawing.Color

        ''' <summary>
        ''' Resets every field except SavedColor, which keeps whatever color it held before the
        ''' call.
        ''' </summary>
        Public Sub Clear()
            ' Assigning Nothing to a numeric field stores its default, 0, so TabNo, Number, Line,
            ' the four layout fields, MaxLength, FontSize and TabIndex all become 0, while string
            ' fields are set to empty text rather than Nothing.
            Me.TabNo = Nothing
            Me.Ctrl = Nothing
            Me.Number = Nothing
            Me.FieldName = ""
            Me.Remarks = ""
            Me.Line = Nothing
            Me.DelFlg = ""
            Me.CtrlType = ""
            Me.CtrlName = ""
            Me.CtrlText = ""
            Me.CtrlLeft = Nothing
            Me.CtrlTop = Nothing
            Me.CtrlWidth = Nothing
            Me.CtrlHeight = Nothing
            Me.MaxLength = Nothing
            Me.TextFormat = ""
            Me.ForeColor = ""
            Me.BackColor = ""
            Me.FontName = ""
            Me.FontSize = Nothing
            Me.FontOther = ""
            ' Enabled is the one field cleared to a non-default value, True, so a cleared record
            ' describes an enabled control.
            Me.Enabled = True
            Me.Other1 = ""
            Me.Other2 = ""
            Me.Other3 = ""
            Me.Other4 = ""

            Me.RelationName = ""
            Me.RelationData = ""
            Me.TabIndex = Nothing
            ' ReDim drops any earlier array and creates a fresh one indexed 0 to YobiOtherCnt - 1;
            ' for example, a count of 3 gives slots 0, 1 and 2, which the loop then fills with
            ' empty text instead of leaving Nothing.
            ReDim YobiOther(YobiOtherCnt - 1)
            For i As Integer = 0 To YobiOtherCnt - 1
                YobiOther(i) = ""
            Next
            Me.Status = ""
            Me.Selected = False
        End Sub
    End Structure

    ' アンドゥ／リドゥ情報格納用（ユーザー定義型）
    Private Structure UndoInfo_Type
        ''' <summary>操作対象となったコントロールのインデックス</summary>
        Public CtrlIndex As Integer
        ''' <summary>アンドゥ／リドゥ操作を行う前のコントロール名</summary>
        Public CtrlName As String
        ''' <summary>アンドゥ／リドゥ操作を行う前のコントロールタイプ</summary>
        Public CtrlType As String
        ''' <summary>実行した操作が「新規」「複数」「単一」「プロパティ」のいずれかを表す文字列</summary>
        Public ChangeAction As String
        ''' <summary>変更したプロパティ名</summary>
        Public PropertyName As String
        ''' <summary>プロパティ変更の操作を行った項目</summary>
        Public PropertyField As String
        ''' <summary>アンドゥ／リドゥ操作を行う前の文字列 その１</summary>
        Public BeforeText As String
        ''' <summary>アンドゥ／リドゥ操作を行う前の文字列 その２</summary>
        Public BeforeText2 As String
        ''' <summary>アンドゥ／リドゥ操作を行う前の選択項目</summary>
        Public BeforeItems() As String

        Public Sub Clear()
            ' -1 marks that no control index is recorded, so it cannot be mistaken for index 0.
            Me.CtrlIndex = -1
            Me.CtrlName = ""
            Me.CtrlType = ""
            Me.ChangeAction = ""
            Me.PropertyName = ""
            Me.PropertyField = ""
            Me.BeforeText = ""
            Me.BeforeText2 = ""
            ' Left as Nothing rather than an empty array, so readers must test for Nothing before
            ' using it.
            Me.BeforeItems = Nothing
        End Sub
    End Structure

    '設定行用の列挙型変数
    Private Enum PRow
        ''' <summary>
        ''' Each member is the fixed position of one setting within a setting row; positions 0 to 27
        ''' map one setting each.
        ''' </summary>
        TabNo = 0
        [Number] = 1
        Value = 2
        Remarks = 3
        Line = 4
        DelFlg = 5
        CtrlType = 6
        Name = 7
        [Text] = 8
        Left = 9
        Top = 10
        Width = 11
        Height = 12
        MaxLength = 13
        [Format] = 14
        ForeColor = 15
        BackColor = 16
        FontName = 17
        FontSize = 18
        FontDetail = 19
        Enabled = 20
        Setting1 = 21
        Setting2 = 22
        Setting3 = 23
        Attribute = 24
        RelatedName = 25
        RelatedData = 26
        TabIndex = 27
        ''' <summary>
        ''' YobiOtherStart and YobiOtherEnd bound the spare-setting range inclusively, positions 28
        ''' through 54, which is 54 - 28 + 1 = 27 positions, with Status following at 55.
        ''' </summary>
        YobiOtherStart = 28
        YobiOtherEnd = 54
        Status = 55
    End Enum

    ' プロパティウィンドウのタブ移動順操作タブで使用する構造体
    Private Structure tabIndexInfo_type
        ''' <summary>コントロールの順番（1始まり）</summary>
        Public Index As Integer
        ''' <summary>コントロール名</summary>
        Public Name As String
        ''' <summary>コントロール配置ページ</summary>
        Public Page As Integer
        ''' <summary>コントロールの背景色</summary>
        Public BackColor As System.Drawing.Color
    End Structure
#End Region

End Class
