' A dialog for editing a list of item texts, one per line, and deciding where it is stored: either
' as one comma-joined string or as a "#YobiXX,ZZ" reference to a run of consecutive Yobi fields.
' The constructor stores the incoming parameters, and InitForm parses them into the text box,
' radio buttons and start-field combo. Every edit, radio switch or combo change refreshes a
' preview label through Yobi4Check. Only EditOK validates the input, fills the public Result
' fields and closes the form, so a caller should act on the results only when ResultMode is "OK".
Imports System.Text.RegularExpressions

Public Class TemplateSubEdit
    ''' <summary>
    ''' Stays False until the form is shown, so combo selection changes made during InitForm do not
    ''' trigger a preview refresh.
    ''' </summary>
    Private Flg_Shown As Boolean = False

    ''' <summary>
    ''' Remains empty unless EditOK succeeds, so it tells the caller whether the dialog ended
    ''' through OK.
    ''' </summary>
    Public ResultMode As String         '[OK|]
    Public ResultText As String
    Public ResultList As String()
    ''' <summary>
    ''' ResultYobiStart and ResultYobiCount stay 0, and ResultList stays Nothing, when the text mode
    ''' is confirmed.
    ''' </summary>
    Public ResultYobiStart As Integer
    Public ResultYobiCount As Integer
    Private Ini_Other As String = ""

    '以下、作業場所サイズ
    Private SagyouHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Private SagyouWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width

    'Itemパラメータ
    Private R_Proc As String = ""
    Private R_CtrlName As String
    Private R_ItemText As String
    ''' <summary>
    ''' Defaults to one empty entry, so a Nothing list passed to the constructor still shows as a
    ''' single blank line.
    ''' </summary>
    Private R_ItemList As String() = {""}
    Private R_OptionMode As String = ""
    Private R_OptionData As String = ""
    Private R_YobiStart As Integer = -1
    Private R_YobiCount As Integer = -1

    ''' <summary>
    ''' Yobi24 through Yobi50 make 27 fields, which matches MAX_ItemCount.
    ''' </summary>
    Private Const MIN_YobiStart As Integer = 24
    Private Const MAX_ItemCount As Integer = 27
    '----------------------------------------------------------------------------
    '   「パラメータ」コントロールの新規作成（時に呼び出される）
    '                       Proc:コントロール機能
    '                   ItemText:項目名
    '                   ItemList:項目テキストデータリスト
    ' ----------------------------------------------------------------------------
    Public Sub New(ByVal proc As String, ByVal ctrlName As String, ByVal itemText As String,
                   ByVal itemList As String(), Optional optMode As String = "", Optional optData As String = "")
        InitializeComponent()
        R_Proc = proc
        R_CtrlName = ctrlName
        R_ItemText = itemText
        ' A clone is stored so later changes to the caller's array do not alter this form's list.
        If itemList IsNot Nothing Then R_ItemList = CType(itemList.Clone(), String())
        R_OptionMode = optMode
        R_OptionData = optData

        ResultMode = ""
        ResultText = ""
        ResultList = Nothing
        ResultYobiStart = 0
        ResultYobiCount = 0
    End Sub
    '----------------------------------------------------------------------------
    '       フォームロード時処理
    '----------------------------------------------------------------------------
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitForm()
    End Sub
    '----------------------------------------------------------------------------
    '       フォーム初期化処理
    '----------------------------------------------------------------------------
    Private Sub InitForm()
        Cursor.Current = Cursors.WaitCursor
        Visible = False

        Dim w_Me_Width As Integer = Me.Width
        Dim w_Me_Height As Integer = Me.Height

        '------------------------------------------------------------------------------------
        'フォームをコントロールする準備
        Dim w_Msg As String = ""
        Dim com As DevClassLib.ClassCommon = New DevClassLib.ClassCommon
        Dim Ret_Description As String = "" '戻り値

        com.All_load(Me, Nothing, "", w_Msg, "", "", 0, 0, 0, 0, 0, 0, Ret_Description)
        Ini_Other = Ret_Description

        ' Restores the size captured before All_load, so the form keeps the dimensions it had
        ' before that call.
        Me.Width = w_Me_Width
        Me.Height = w_Me_Height

        LblTitle.Text = "一覧編集"
        Text = "TemplateBuilder - 一覧編集"

        StatusMessage.Text = ""
        LblYobi4Data.Text = ""

        '
        'パラメータ設定
        '
        LblCntTitle.Text = "項目数（最大" & MAX_ItemCount & "）"

        CmbField.Items.Clear()
        CmbField.SuspendLayout()
        ' Combo index i stands for field Yobi(24 + i); EditOK and Yobi4Check depend on this
        ' mapping to turn SelectedIndex back into a field number.
        For i As Integer = MIN_YobiStart To 50
            CmbField.Items.Add("Yobi" & i)
        Next
        CmbField.ResumeLayout()

        LblCtrlName.Text = "コントロール名：" & R_CtrlName

        ' An item text starting with "#Yobi" in any letter case selects the field mode; any other
        ' text is taken as a comma-separated item list.
        If R_ItemText.Trim.ToUpper.StartsWith("#YOBI") Then
            '#YobiXX,ZZ
            RBtnYobi.Checked = True
            Dim w_Yobi As String() = R_ItemText.Split(","c)

            Dim w_Yobi1 As String = w_Yobi(0).Trim  '#YobiXX
            If w_Yobi1.Length >= 6 Then
                ' Val reads the leading number after "#Yobi", so "#Yobi30" gives 30; "#YobiAB"
                ' gives 0, which is outside 24..50 and is reset to 24 with a warning.
                R_YobiStart = CInt(Val(w_Yobi1.Substring(5)))
                If R_YobiStart < MIN_YobiStart OrElse R_YobiStart > 50 Then
                    MessageBox.Show("「#Yobi」の書式が間違っています。開始フィールドを " & MIN_YobiStart & " に初期化しました。", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    R_YobiStart = MIN_YobiStart
                End If
                ' Setting the combo text picks the matching "YobiNN" entry, so the start field is
                ' preselected.
                CmbField.Text = "Yobi" & R_YobiStart

                If w_Yobi.Length >= 2 Then
                    ' "#Yobi30,5" gives 5; without a comma the count is 0. In this branch the item
                    ' list shown is the one passed to the constructor, not one parsed from the
                    ' text.
                    R_YobiCount = CInt(Val(w_Yobi(1)))
                Else
                    R_YobiCount = 0
                End If
            End If
        Else
            RBtnText.Checked = True
            ' In text mode the displayed items come from splitting the item text on commas, which
            ' replaces any list passed in.
            R_ItemList = R_ItemText.Split(","c)
            CmbField.Enabled = False
        End If

        ' A trailing CRLF is appended; EditOK and GetTextItemCount both allow for one final line
        ' break, so it does not add an item.
        TxtItemList.Text = String.Join(vbCrLf, R_ItemList) & vbCrLf
        LblItemCnt.Text = CStr(R_ItemList.Length)

        Me.Visible = True
        Cursor.Current = Cursors.Default
    End Sub
    ' ----------------------------------------------------------------------------
    '  フォームが表示された時
    ' ----------------------------------------------------------------------------
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Flg_Shown = True
    End Sub
    '----------------------------------------------------------------------------
    '   フォームがクローズされた
    '----------------------------------------------------------------------------
    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Local_Unload()
    End Sub
    '----------------------------------------------------------------------------
    'フォーム終了処理
    '----------------------------------------------------------------------------
    Public Sub Local_Unload()
        Dim com As DevClassLib.ClassCommon = New DevClassLib.ClassCommon
        ' A form left slightly off the left edge, between -100 and 0, is moved back to 0 before
        ' All_UNload runs.
        If Me.Left < 0 AndAlso Me.Left > -100 Then Me.Left = 0
        com.All_UNload(Me, "-|" & Me.Text, "", "", 0, 0, 0, 0, 0, 0, "")
    End Sub
    '----------------------------------------------------------------------------
    '＜取得＞エラーを表示しないNULL Value
    '----------------------------------------------------------------------------
    Private Function StrNVL(ByVal src As Object) As String

        ' Returns "" both for Nothing and when ToString throws.
        Try
            If src Is Nothing Then
                StrNVL = ""
            Else
                StrNVL = src.ToString
            End If
        Catch ex As Exception
            StrNVL = ""
        End Try
    End Function
    ' ----------------------------------------------------------------------------
    ' ［OK］がクリックされた場合に結果を設定して閉じる
    ' ----------------------------------------------------------------------------
    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        EditOK()
    End Sub

    Private Sub EditOK()
        StatusMessage.Text = ""
        ' CRLF正規化
        Dim w_List As String = Regex.Replace(TxtItemList.Text, "\r\n|\r|\n", vbCrLf)
        ' Only one trailing break is removed, so "a", "b" plus a final CRLF gives 2 items, while
        ' an extra blank last line is kept as an empty item. An empty box gives one empty item.
        If w_List.EndsWith(vbCrLf) Then w_List = w_List.Substring(0, w_List.Length - vbCrLf.Length)
        Dim w_ListArray As String() = w_List.Split(New String() {vbCrLf}, StringSplitOptions.None)
        Dim pItemCount As Integer = w_ListArray.Length

        If RBtnText.Checked Then
            'Yobi4に格納
            Dim itemList As String = String.Join(",", w_ListArray)
            '文字数チェック
            If itemList.Length > 255 Then
                MessageBox.Show("項目数が多すぎます。カンマ区切りの場合は最大 255 文字です。項目を減らすか、格納先を変更してください。" & vbCrLf & "（現在 " & itemList.Length & " 文字）",
                                Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            LblYobi4Data.Text = itemList
        Else
            'Yobiに格納
            If CmbField.SelectedIndex < 0 Then
                MessageBox.Show("先頭フィールドを選択してください。", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim yobiStart As Integer = MIN_YobiStart + CmbField.SelectedIndex
            ' The run has to end at Yobi50 or earlier; for example, start Yobi30 with 25 items
            ' ends at 30+25-1=54 and is rejected, while 21 items would end exactly at 50.
            If yobiStart + pItemCount - 1 > 50 Then
                '終端がYobi50を超える
                MessageBox.Show("項目数が多すぎます。項目を減らすか、先頭フィールドを変更してください。", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            LblYobi4Data.Text = "#Yobi" & yobiStart & "," & pItemCount
            ResultYobiCount = pItemCount
            ResultYobiStart = yobiStart
            ResultList = CType(w_ListArray.Clone(), String())
        End If

        ' Set only after every check passes; ResultText holds the same string as the preview
        ' label.
        ResultMode = "OK"
        ResultText = LblYobi4Data.Text
        Close()
    End Sub

    ''' <summary>
    ''' Builds the same preview string as EditOK but without the length or range checks; any
    ''' exception is shown in the label instead of being raised.
    ''' </summary>
    Private Sub Yobi4Check()
        Try
            ' CRLF正規化
            Dim w_List As String = Regex.Replace(TxtItemList.Text, "\r\n|\r|\n", vbCrLf)
            If w_List.EndsWith(vbCrLf) Then w_List = w_List.Substring(0, w_List.Length - vbCrLf.Length)
            Dim w_ListArray As String() = w_List.Split(New String() {vbCrLf}, StringSplitOptions.None)
            Dim pItemCount As Integer = w_ListArray.Length

            If RBtnText.Checked Then
                'Yobi4に格納
                Dim itemList As String = String.Join(",", w_ListArray)

                LblYobi4Data.Text = itemList
            Else
                'Yobiに格納
                If CmbField.SelectedIndex < 0 Then CmbField.SelectedIndex = 0
                Dim yobiStart As Integer = MIN_YobiStart + CmbField.SelectedIndex

                LblYobi4Data.Text = "#Yobi" & yobiStart & "," & pItemCount
            End If
        Catch ex As Exception
            LblYobi4Data.Text = "Error:" & ex.Message
        End Try
    End Sub

    Private Sub RBtnText_CheckedChanged(sender As Object, e As EventArgs) Handles RBtnText.CheckedChanged
        CmbField.Enabled = False
        Yobi4Check()
    End Sub

    Private Sub RBtnYobi_CheckedChanged(sender As Object, e As EventArgs) Handles RBtnYobi.CheckedChanged
        CmbField.Enabled = True
        Yobi4Check()
    End Sub

    '項目数チェック＆変換
    Private Sub TxtItemList_TextChanged(sender As Object, e As EventArgs) Handles TxtItemList.TextChanged
        LblItemCnt.Text = CStr(GetTextItemCount())
        Yobi4Check()
    End Sub

    ' エンター数を算出
    Private Function GetTextItemCount() As Integer
        ' CRLF正規化
        Dim w_List As String = Regex.Replace(TxtItemList.Text, "\r\n|\r|\n", vbCrLf)
        ' Counts line breaks after adding a final one if missing: "a" CRLF "b" becomes three split
        ' parts, minus 1 gives 2; an empty box gives 1, matching EditOK's count.
        If Not w_List.EndsWith(vbCrLf) Then w_List &= vbCrLf

        Return w_List.Split(New String() {vbCrLf}, StringSplitOptions.None).Length - 1
    End Function
    '先頭フィールドを選択した場合
    Private Sub CmbField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbField.SelectedIndexChanged
        ' Ignores selection changes made while InitForm is still filling the controls.
        If Flg_Shown Then Yobi4Check()
    End Sub
End Class
