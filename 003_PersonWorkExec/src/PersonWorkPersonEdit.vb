Imports DevClassLib

''' <summary>
''' Form with three modes chosen by the proc string. In the input mode it collects a new person and
''' hands it to an open duty-setting screen through NotifyProcess. In the two edit modes it updates
''' an M09_Name row directly and then asks that screen to redisplay. InitForm sets EditMode and
''' ParentDiv once at load, BtnOK_Click dispatches on EditMode to one of the three *_Fix methods,
''' and each of those closes the form only on success.
''' </summary>
Public Class PersonWorkPersonEdit

    '=========================================================
    'PersonWorkPersonEdit.vb
    '---------------------------------------------------------
    '機能：担当者の新規入力・担当者の編集・共通電話番号の編集
    '入力：
    '           proc            処理分岐
    '               担当者入力 / 担当者入力1D / 担当者入力3D
    '                       新しい担当者を入力し、当直者設定画面（1か月 / 1日 / 3日）の担当者一覧に追加する
    '               担当者編集 / 担当者編集1D / 担当者編集3D
    '                       担当者（名称マスタ K03）の名称・略称を変更し、当直者設定画面を再表示する
    '               共通電話番号編集
    '                       部署直（名称マスタ K06）の共通電話番号を変更し、当直者設定画面（1か月）に反映する
    '           userCode        ログインコード
    '           optMode         （未使用）
    '           optData         担当者編集      ：コード TAB 名称 TAB 略称１ TAB 略称２ TAB 略称３
    '                           共通電話番号編集：部署直コード TAB 部署直名 TAB 番号１ TAB 番号２ …
    '---------------------------------------------------------
    '返　送：ResultPhoneRec   担当者入力で入力した担当者（当直者設定画面の NotifyProcess "AddPerson" が読む）
    '=========================================================

    Public ResultPhoneRec As ClassPhone.Type_Phone

    ''' <summary>
    ''' HiKg and HiKan are passed to DB_Connect before each update. Cnn is the connection that
    ''' CreateSqlCommand binds its commands to, so DB_Connect must run before any command is built.
    ''' </summary>
    Private HiKg As String
    Private HiKan As String
    Private Cnn As ADODB.Connection

    '入力モード（Input：担当者入力　Edit：担当者編集　CommonTel：共通電話番号編集）
    Private EditMode As String = ""
    '通知先の画面（1M：1か月　1D：1日　3D：3日）
    Private ParentDiv As String = ""

    '共通電話番号編集
    Private TargetShiftCode As String = ""          '部署直コード
    ''' <summary>
    ''' Blank fields are not added here, so empty trailing tab fields in optData do not produce
    ''' empty "|" segments when CommonTel_Fix saves.
    ''' </summary>
    Private ExtraTel As New List(Of String)         '４番目以降の番号（画面に出さずにそのまま残す）

    '引数変数
    Private R_Proc As String = ""
    Private R_UserCode As String
    Private R_DisplayOptionMode As String = ""
    Private R_DisplayOptionData As String = ""

    ''' <summary>
    ''' The constructor only stores its arguments. Screen setup and all database work wait until
    ''' Load and the OK button.
    ''' </summary>
    Public Sub New(ByVal proc As String, ByVal userCode As String, ByVal optMode As String, ByVal optData As String)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        R_Proc = proc
        R_UserCode = userCode
        ' ログインコードが無い場合は Windows のユーザー名を更新者にする
        If R_UserCode = "" Then R_UserCode = Environment.UserName
        R_DisplayOptionMode = optMode
        R_DisplayOptionData = optData

        ' The record is created here so PersonInput_Fix can fill it and the parent screen can read
        ' it. In the edit and common-phone modes it stays empty.
        ResultPhoneRec = New ClassPhone.Type_Phone
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call InitForm()
    End Sub

    Private Sub InitForm()
        Cursor.Current = Cursors.WaitCursor

        '画面位置の復元
        Dim cCommon As New ClassCommon
        Dim WindowTitle As String = ""
        cCommon.All_load(Me, Nothing, "", WindowTitle, "", "", 0, 0, 0, 0, 0, 0, "")

        '処理分岐
        Select Case R_Proc
            Case "担当者編集", "担当者編集1D", "担当者編集3D"
                EditMode = "Edit"
                LblTitle.Text = "担当者編集"
            Case "共通電話番号編集"
                EditMode = "CommonTel"
                LblTitle.Text = "共通電話番号編集"
            Case "担当者入力", "担当者入力1D", "担当者入力3D"
                EditMode = "Input"
                LblTitle.Text = "担当者入力"
            Case Else
                ' 不明な処理分岐はタイトルにして担当者入力（1か月）として扱う
                EditMode = "Input"
                LblTitle.Text = R_Proc
        End Select
        Me.Text = LblTitle.Text

        ' ParentDiv comes from the proc suffix: "担当者編集3D" gives "3D", while "共通電話番号編集" and unknown
        ' procs give "1M".
        If R_Proc.EndsWith("1D") Then
            ParentDiv = "1D"
        ElseIf R_Proc.EndsWith("3D") Then
            ParentDiv = "3D"
        Else
            ParentDiv = "1M"
        End If

        '入力欄の初期値
        Dim TargetPanel As Panel
        Select Case EditMode
            Case "Edit"
                TargetPanel = PnlEdit
                ' Fields 0 to 4 of the tab-separated optData fill the code, name and three short
                ' names in that order. The code box becomes the WHERE key in PersonEdit_Fix.
                TxtEditCode.Text = ClassCommon.GetSplitData(0, R_DisplayOptionData, vbTab)
                TxtEditName.Text = ClassCommon.GetSplitData(1, R_DisplayOptionData, vbTab)
                TxtShort1.Text = ClassCommon.GetSplitData(2, R_DisplayOptionData, vbTab)
                TxtShort2.Text = ClassCommon.GetSplitData(3, R_DisplayOptionData, vbTab)
                TxtShort3.Text = ClassCommon.GetSplitData(4, R_DisplayOptionData, vbTab)
                Me.ActiveControl = TxtEditName
            Case "CommonTel"
                TargetPanel = PnlCommonTel
                ' The full split is kept because the loop below needs the total field count. For
                ' example, "S1⇥Name⇥111⇥222⇥333⇥444⇥⇥555" shows 111, 222 and 333 in the boxes and
                ' puts 444 and 555 into ExtraTel, skipping the empty field.
                Dim Work As String() = R_DisplayOptionData.Split(CChar(vbTab))
                TargetShiftCode = ClassCommon.GetSplitData(0, R_DisplayOptionData, vbTab)
                LblShiftName.Text = ClassCommon.GetSplitData(1, R_DisplayOptionData, vbTab)
                TxtTel1.Text = ClassCommon.GetSplitData(2, R_DisplayOptionData, vbTab)
                TxtTel2.Text = ClassCommon.GetSplitData(3, R_DisplayOptionData, vbTab)
                TxtTel3.Text = ClassCommon.GetSplitData(4, R_DisplayOptionData, vbTab)
                For Idx As Integer = 5 To Work.Length - 1
                    If Work(Idx).Trim <> "" Then ExtraTel.Add(Work(Idx).Trim)
                Next
                Me.ActiveControl = TxtTel1
            Case Else
                TargetPanel = PnlInput
                Me.ActiveControl = TxtCode
        End Select

        'レイアウト（対象の入力欄だけを表示）
        PnlInput.Visible = (TargetPanel Is PnlInput)
        PnlEdit.Visible = (TargetPanel Is PnlEdit)
        PnlCommonTel.Visible = (TargetPanel Is PnlCommonTel)
        BtnOK.Top = TargetPanel.Bottom + 8
        BtnCancel.Top = BtnOK.Top
        Me.ClientSize = New Size(TargetPanel.Right + 6, BtnOK.Bottom + 8)

        '初期表示位置（保存が無ければ画面の中央）
        If Me.Top = -1 And Me.Left = -1 Then
            Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) \ 2
            Me.Top = (Screen.PrimaryScreen.WorkingArea.Height - Me.Height) \ 2
        End If

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The position is saved first. Any of the three MainProc fields may hold this form class, so
    ''' only the field pointing at this instance is cleared.
    ''' </summary>
    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Call Local_Unload()

        ' MainProc の参照のうち、この画面を指すものを解除する
        If MainProc.cPersonWorkPersonEdit Is Me Then MainProc.cPersonWorkPersonEdit = Nothing
        If MainProc.cPersonWorkPersonEditU Is Me Then MainProc.cPersonWorkPersonEditU = Nothing
        If MainProc.cPersonWorkCommonTelEdit Is Me Then MainProc.cPersonWorkCommonTelEdit = Nothing
    End Sub

    Public Sub Local_Unload()
        Dim cCommon As New ClassCommon
        ' The name is built from the title set in InitForm, so input, person-edit and common-phone
        ' each pass a different name, while their 1D and 3D variants share their mode's name.
        Dim strThisFormName As String = "Auto|" & Me.Text
        ' 画面の左端から少しはみ出した位置は 0 で保存する
        If Me.Left < 0 AndAlso Me.Left > -100 Then
            Me.Left = 0
        End If
        cCommon.All_UNload(Me, strThisFormName, "", "", 0, 0, 0, 0, 0, 0, "")
    End Sub

    ''' <summary>
    ''' Unknown proc values were mapped to "Input" at load, so they reach PersonInput_Fix here.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Select Case EditMode
            Case "Edit"
                Call PersonEdit_Fix()
            Case "CommonTel"
                Call CommonTel_Fix()
            Case Else
                Call PersonInput_Fix()
        End Select
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 担当者入力：入力した担当者を当直者設定画面の担当者一覧に追加する
    ''' </summary>
    Private Sub PersonInput_Fix()
        Dim Ret As String = ""

        '通知先の画面が表示されていること
        Select Case ParentDiv
            Case "1D"
                If MainProc.cPersonWorkInput1D Is Nothing Then
                    Ret = "当直者設定画面(1日)"
                End If
            Case "3D"
                If MainProc.cPersonWorkInput3D Is Nothing Then
                    Ret = "当直者設定画面(3日)"
                End If
            Case Else
                If MainProc.cPersonWorkInput Is Nothing Then
                    Ret = "当直者設定画面(1か月)"
                End If
        End Select

        If Ret <> "" Then
            MessageBox.Show(Ret & "を表示した状態で、再度実行してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Only the code and the name are required. The other fields may be saved as empty strings.
        If TxtCode.Text.Trim = "" OrElse TxtName.Text.Trim = "" Then
            MessageBox.Show("担当者コードと氏名を入力してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        '通知する担当者（電話帳のレコードと同じ形）
        With ResultPhoneRec
            .M01_JCode = TxtCode.Text.Trim                  '職員コード
            .M01_PhoneBook = TxtName.Text.Trim              '氏名
            .M01_KanaName = TxtKana.Text.Trim               'カナ氏名
            .M01_Depart = TxtDepart.Text.Trim               '所属
            .M01_Occupation = TxtOccupation.Text.Trim       '職種
            .M01_PhsInPhone = TxtPhsIn.Text.Trim            'PHS（内線）
            .M01_PhsOutPhone = TxtPhsOut.Text.Trim          'PHS（外線）
        End With

        'ターゲット画面に通知（追加できたら担当者一覧を再表示）
        Dim Result As String = ""
        ' The 1M screen's NotifyProcess takes one more trailing argument than the 1D and 3D
        ' screens. RedispPerson is sent only after AddPerson has answered "OK".
        Select Case ParentDiv
            Case "1D"
                Result = MainProc.cPersonWorkInput1D.NotifyProcess(Me.Name, "AddPerson", -1, "")
                If Result = "OK" Then MainProc.cPersonWorkInput1D.NotifyProcess(Me.Name, "RedispPerson", -1, "")
            Case "3D"
                Result = MainProc.cPersonWorkInput3D.NotifyProcess(Me.Name, "AddPerson", -1, "")
                If Result = "OK" Then MainProc.cPersonWorkInput3D.NotifyProcess(Me.Name, "RedispPerson", -1, "")
            Case Else
                Result = MainProc.cPersonWorkInput.NotifyProcess(Me.Name, "AddPerson", -1, "", "")
                If Result = "OK" Then MainProc.cPersonWorkInput.NotifyProcess(Me.Name, "RedispPerson", -1, "", "")
        End Select

        ' 追加できなかった場合（コード重複など。理由は通知先が表示済み）は入力を続ける
        If Result = "OK" Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' 担当者編集：担当者（K03）の名称・略称を変更する（全部署直の同じ担当者コード）
    ''' </summary>
    Private Sub PersonEdit_Fix()
        ' The code comes unchanged from optData and is only used as the WHERE key, so the name and
        ' short names can change but the code cannot.
        Dim TargetCode As String = TxtEditCode.Text.Trim
        Dim TargetName As String = TxtEditName.Text.Trim

        If TargetName = "" Then
            MessageBox.Show("氏名を入力してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim ClsDB As New ClassDB
        Try
            ' Exit Sub inside Catch still runs Finally, so after an error the connection is
            ' released and the form stays open for another try.
            Call ClsDB.DB_Connect(Cnn, HiKg, HiKan)
            ' Parameters bind to the "?" markers by position, so the CreateSqlCommand arguments
            ' must keep this order: name, three short names, date, user, host, then code. The
            ' WHERE clause has no department condition.
            Dim SqlText As String = "UPDATE M09_Name SET namename = ?, shortname1 = ?, shortname2 = ?, shortname3 = ?, " &
                                    "updatedate = ?, updateid = ?, updateterminal = ? " &
                                    "WHERE namedivision = 'K03' AND namecode = ?"
            CreateSqlCommand(SqlText, TargetName, TxtShort1.Text.Trim, TxtShort2.Text.Trim, TxtShort3.Text.Trim,
                             Now.ToString("yyyy/MM/dd HH:mm:ss"), R_UserCode, System.Net.Dns.GetHostName(),
                             TargetCode).Execute()
        Catch ex As Exception
            MessageBox.Show("担当者（" & TargetName & "）を変更できませんでした。" & vbCrLf &
                            ex.Message, "レコード更新", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            Call ClsDB.DB_Disconnect(Cnn)
        End Try

        '対象画面を再表示
        Select Case ParentDiv
            Case "1D"
                MainProc.cPersonWorkInput1D?.NotifyProcess(Me.Name, "RedispPerson", -1, "")
            Case "3D"
                MainProc.cPersonWorkInput3D?.NotifyProcess(Me.Name, "RedispPerson", -1, "")
            Case Else
                MainProc.cPersonWorkInput?.NotifyProcess(Me.Name, "RedispPerson", -1, "", "")
        End Select

        Me.Close()
    End Sub

    ''' <summary>
    ''' 共通電話番号編集：部署直（K06）の共通電話番号（linkdivision1、「|」区切り）を変更する
    ''' </summary>
    Private Sub CommonTel_Fix()
        ' Blank boxes are skipped and the rest are joined with "|". For example, "100", "" and
        ' "300" with ExtraTel {"400"} give "100|300|400". All blank boxes with no extras give an
        ' empty string.
        Dim TelList As New List(Of String)
        For Each wText As TextBox In {TxtTel1, TxtTel2, TxtTel3}
            If wText.Text.Trim <> "" Then TelList.Add(wText.Text.Trim)
        Next
        TelList.AddRange(ExtraTel)
        Dim NewCommonTel As String = String.Join("|", TelList)

        Dim ClsDB As New ClassDB
        Try
            Call ClsDB.DB_Connect(Cnn, HiKg, HiKan)
            Dim SqlText As String = "UPDATE M09_Name SET linkdivision1 = ?, " &
                                    "updatedate = ?, updateid = ?, updateterminal = ? " &
                                    "WHERE namedivision = 'K06' AND namecode = ?"
            CreateSqlCommand(SqlText, NewCommonTel,
                             Now.ToString("yyyy/MM/dd HH:mm:ss"), R_UserCode, System.Net.Dns.GetHostName(),
                             TargetShiftCode).Execute()
        Catch ex As Exception
            MessageBox.Show("共通電話番号（" & LblShiftName.Text & "）を変更できませんでした。" & vbCrLf &
                            ex.Message, "レコード更新", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            Call ClsDB.DB_Disconnect(Cnn)
        End Try

        '当直者設定画面（1か月）に反映
        MainProc.cPersonWorkInput?.NotifyProcess(Me.Name, "RedispCommonTel", -1, NewCommonTel, "")

        Me.Close()
    End Sub

    ''' <summary>
    ''' Each value becomes an adVarWChar input parameter sized to its length. Nothing is turned into
    ''' "", and Math.Max gives "" size 1 while "ABC" gets size 3.
    ''' </summary>
    Private Function CreateSqlCommand(sqlText As String, ParamArray paraValues() As String) As ADODB.Command
        'SQL文の「?」に値を順にパラメータとして設定したコマンドを作成する（DB_Connect 後に使う）
        Dim SqlCmd As New ADODB.Command
        SqlCmd.ActiveConnection = Cnn
        SqlCmd.CommandText = sqlText
        For Each ParaValue As String In paraValues
            Dim SetValue As String = If(ParaValue, "")
            SqlCmd.Parameters.Append(SqlCmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput,
                                                            Math.Max(1, SetValue.Length), SetValue))
        Next
        Return SqlCmd
    End Function

End Class
