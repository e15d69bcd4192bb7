' A form for editing a stored screen-layout template. On load it runs the common library's load
' routine, checks that the template table exists, loads the named template and its controls, and
' resets selection and the property grid. Arrow keys move the selected controls one pixel at a
' time, and Shift+arrow resizes them. Each change updates both the live control and its
' CtrlArrange entry, which is then marked with a Status. The key handlers depend on
' CtrlTargetIndex, SelectedCtrlCnt and CtrlArrangeCnt being set first. On close, the lock checkbox
' state is passed back through the same library.
Imports ADODB


Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form

    Private lobjDevice As New Recordset
    Private Ht_Pic As New Hashtable
    Private Ht_Web As New Hashtable
    Private Ht_File As New Hashtable
    Private Ht_GetName As New Hashtable
    Private MyTemplateCnt As Integer = 0
    Private Ini_Other As String = ""
    Private wDevice_Cnt As Short = 0
    ''' <summary>
    ''' Five elements (0 to 4); element 0 is shown in LblLine as the Tab1 line number.
    ''' </summary>
    Private ConfigStartLine(4) As Long
    Private ShapeHandleTargetName As String = ""
    Private CtrlArrangeCnt As Integer = 0
    ''' <summary>
    ''' A value of -1 means no target control, and both key handlers do nothing while it is
    ''' negative.
    ''' </summary>
    Private CtrlTargetIndex As Integer = -1
    Private CtrlTargetName As String = ""
    ''' <summary>
    ''' When greater than zero, the key handlers act on every index in SelectedCtrl instead of only
    ''' CtrlTargetIndex.
    ''' </summary>
    Private SelectedCtrlCnt As Integer = 0
    Private GridPropertyTargetName As String = ""
    Private R_ProcName As String = ""
    Private R_TabelName As String = "M90_Config"
    Private R_UserCode As String = ""
    Private UndoInfo_Cnt As Integer = 0
    ''' <summary>
    ''' Starts as a one-element array, so the history already holds one slot before any font is
    ''' recorded.
    ''' </summary>
    Private FontHistory() As String = {""}
    Private FontHistory_Cnt As Integer = 0
    Private bDrag As Boolean = False
    Private IsMultiDrag As Boolean = False

    ''' <summary>
    ''' procName is the template name shown in LblConfigName and used in its lookup; optMode and
    ''' optData are only stored here.
    ''' </summary>
    Public Sub New(ByVal procName As String, Optional ByVal optMode As String = "", Optional ByVal optData As String = "")

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        R_ProcName = procName
        R_UserCode = Environment.UserName

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        R_OptMode = optMode
        R_OptData = optData
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim ClsCmn As New DevClassLib.ClassCommon
        Dim Ini_O As String = ""

        ' Ini_O is passed to the common load routine, and whatever it holds afterwards is kept in
        ' Ini_Other.
        ClsCmn.All_load(Me, Nothing, "", "100", "", "", 0, 0, 0, 0, 0, 0, Ini_O)

        Ini_Other = Ini_O

        LblConfigName.Text = R_ProcName
        ' If the table check fails, nothing below runs, so no template or controls are loaded.
        If CheckDB() Then
            ' A missing base template does not stop loading; the label gets the "(未定義)" suffix and
            ' saving is disabled so nothing is written for it.
            If Select_TemplateBase("") = False Then
                LblConfigName.Text = R_ProcName & "(未定義)"
                BtnSave.Enabled = False
                BtnOK.Enabled = False
            End If

            'Form size
            MinimumSize = New Size(Form_MinWidth, Form_MinHeight)
            ' Top and Left both equal to -1 are treated as having no stored position, so the form
            ' is placed at (2, 2) with its start size.
            If Top = -1 And Left = -1 Then
                Top = 2
                Left = 2
                Size = New Size(Form_StartWidth, Form_StartHeight)
            End If

            ' Templates are read before Form_Init and Control_Load. The first tab is then taken as
            ' the base page, and the selection and property grid start on "(Tab1)".
            Select_TemplateAll()
            Form_Init()
            Control_Load()
            BaseTabPage = TabControl1.TabPages(0)
            LblLine.Text = "Tab1 Line : " & ConfigStartLine(0) & "～"
            Control_MultiSelect("Init", -1)
            GridProperty_Disp(0, "Init")
            GridProperty_Disp("(Tab1)")
        End If

    End Sub

    Private Function CheckDB() As Boolean
        Dim ClsTmp As New DevClassLib.ClassTemplate

        ' Returning False here makes Me_Load skip all template loading.
        If ClsTmp.ExistField("configname", "") = False Then
            MessageBox.Show("テンプレートテーブル「M91_Template」が存在しません。" &
                            "データベースを最新化してください。",
                            Me.Text,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True

    End Function

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Only arrow keys are handled. Shift on its own resizes, while any other modifier
            ' state, including Shift+Ctrl or none, moves the control.
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                Select Case Control.ModifierKeys
                    Case Keys.Shift
                        Control_SizeChange(e)
                    Case Else
                        Control_Move(e)
                End Select
        End Select
    End Sub
    Private Sub Control_Move(ByVal e As System.Windows.Forms.KeyEventArgs)
        'プロパティグリッド上の矢印キー操作は処理しない
        If ActiveControl.Name = GridProperty.Name Then
            Exit Sub
        End If

        Dim wCtrl As System.Windows.Forms.Control
        Dim i As Integer
        ' Both bounds are checked so the CtrlArrange lookup below stays inside the filled entries.
        If CtrlTargetIndex >= 0 Then
            If CtrlTargetIndex < CtrlArrangeCnt Then
                Try
                    ' Multiple selection: each selected entry moves by one pixel, and tab entries
                    ' are passed over but still take part in the target check below.
                    If SelectedCtrlCnt > 0 Then
                        '複数選択時
                        For i = 0 To SelectedCtrlCnt - 1
                            With CtrlArrange(SelectedCtrl(i))
                                'タブは無視
                                If .CtrlName.StartsWith("(Tab") Then
                                Else
                                    wCtrl = CtrlArrange(SelectedCtrl(i)).Ctrl
                                    Select Case e.KeyCode
                                        Case Keys.Up
                                            wCtrl.Top -= 1
                                            ' The entry's position is copied from the control
                                            ' after the change, e.g. Top 40 with Up becomes 39 in
                                            ' both places.
                                            .CtrlTop = wCtrl.Top
                                        Case Keys.Down
                                            wCtrl.Top += 1
                                            .CtrlTop = wCtrl.Top
                                        Case Keys.Left
                                            wCtrl.Left -= 1
                                            .CtrlLeft = wCtrl.Left
                                        Case Keys.Right
                                            wCtrl.Left += 1
                                            .CtrlLeft = wCtrl.Left
                                        Case Else
                                            Exit Sub
                                    End Select
                                    .Status = "Move"
                                End If
                                ' Handles and grid are refreshed only when the loop reaches the
                                ' target entry, so this happens once per key press.
                                If SelectedCtrl(i) = CtrlTargetIndex Then
                                    ShapeHandle_Init("MultiEdit", CtrlTargetIndex)
                                    GridProperty_Disp(CtrlArrange(CtrlTargetIndex).CtrlName)
                                End If
                            End With
                        Next
                    Else
                        '単数選択時
                        With CtrlArrange(CtrlTargetIndex)
                            'タブは無視
                            If .CtrlName.StartsWith("(Tab") Then
                                Exit Sub
                            End If

                            ' The undo entry is added before the change so it holds the position
                            ' from before the move.
                            Undo_Add("移動", CtrlTargetIndex)

                            wCtrl = CtrlArrange(CtrlTargetIndex).Ctrl
                            Select Case e.KeyCode
                                Case Keys.Up
                                    wCtrl.Top -= 1
                                    .CtrlTop = wCtrl.Top
                                Case Keys.Down
                                    wCtrl.Top += 1
                                    .CtrlTop = wCtrl.Top
                                Case Keys.Left
                                    wCtrl.Left -= 1
                                    .CtrlLeft = wCtrl.Left
                                Case Keys.Right
                                    wCtrl.Left += 1
                                    .CtrlLeft = wCtrl.Left
                                Case Else
                                    Exit Sub
                            End Select
                            ' Status "Move" marks the entry as changed by position.
                            .Status = "Move"
                            ShapeHandle_Init("Edit", CtrlTargetIndex)
                            GridProperty_Disp(CtrlArrange(CtrlTargetIndex).CtrlName)
                        End With
                    End If
                Catch ex As Exception
                    Exit Sub
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Up and Left shrink the control, while Down and Right grow it. Shrinking stops at
    ''' MIN_CtrlHeight and MIN_CtrlWidth.
    ''' </summary>
    Private Sub Control_SizeChange(ByVal e As System.Windows.Forms.KeyEventArgs)
        'プロパティグリッド上の矢印キー操作は処理しない
        If ActiveControl.Name = GridProperty.Name Then
            Exit Sub
        End If

        Dim wCtrl As System.Windows.Forms.Control
        Dim i As Integer
        If CtrlTargetIndex >= 0 Then
            If CtrlTargetIndex < CtrlArrangeCnt Then
                Try
                    If SelectedCtrlCnt > 0 Then
                        '複数選択時
                        For i = 0 To SelectedCtrlCnt - 1
                            With CtrlArrange(SelectedCtrl(i))
                                'タブは無視
                                If .CtrlName.StartsWith("(Tab") Then
                                Else
                                    wCtrl = CtrlArrange(SelectedCtrl(i)).Ctrl
                                    Select Case e.KeyCode
                                        Case Keys.Up
                                            ' Height shrinks only while above the minimum, e.g. at
                                            ' minimum+1 one press reaches the minimum and further
                                            ' presses change nothing.
                                            If wCtrl.Height > MIN_CtrlHeight Then
                                                wCtrl.Height -= 1
                                                .CtrlHeight = wCtrl.Height
                                            End If
                                        Case Keys.Down
                                            wCtrl.Height += 1
                                            .CtrlHeight = wCtrl.Height
                                        Case Keys.Left
                                            If wCtrl.Width > MIN_CtrlWidth Then
                                                wCtrl.Width -= 1
                                                .CtrlWidth = wCtrl.Width
                                            End If
                                        Case Keys.Right
                                            wCtrl.Width += 1
                                            .CtrlWidth = wCtrl.Width
                                        Case Else
                                            Exit Sub
                                    End Select
                                    ' Status is set to "Size" even when the minimum blocked the
                                    ' change.
                                    .Status = "Size"
                                End If
                                If SelectedCtrl(i) = CtrlTargetIndex Then
                                    ShapeHandle_Init("MultiEdit", CtrlTargetIndex)
                                    GridProperty_Disp(CtrlArrange(CtrlTargetIndex).CtrlName)
                                End If
                            End With
                        Next
                    Else
                        '単数選択時
                        With CtrlArrange(CtrlTargetIndex)
                            'タブは無視
                            If .CtrlName.StartsWith("(Tab") Then
                                Exit Sub
                            End If

                            wCtrl = CtrlArrange(CtrlTargetIndex).Ctrl
                            Select Case e.KeyCode
                                Case Keys.Up
                                    ' The undo entry is recorded before the size check, so a press
                                    ' at the minimum height still adds an entry.
                                    Undo_Add("サイズ高さ", CtrlTargetIndex)
                                    If wCtrl.Height > MIN_CtrlHeight Then
                                        wCtrl.Height -= 1
                                        .CtrlHeight = wCtrl.Height
                                    End If
                                Case Keys.Down
                                    Undo_Add("サイズ高さ", CtrlTargetIndex)
                                    wCtrl.Height += 1
                                    .CtrlHeight = wCtrl.Height
                                Case Keys.Left
                                    Undo_Add("サイズ幅", CtrlTargetIndex)
                                    If wCtrl.Width > MIN_CtrlWidth Then
                                        wCtrl.Width -= 1
                                        .CtrlWidth = wCtrl.Width
                                    End If
                                Case Keys.Right
                                    Undo_Add("サイズ幅", CtrlTargetIndex)
                                    wCtrl.Width += 1
                                    .CtrlWidth = wCtrl.Width
                                Case Else
                                    Exit Sub
                            End Select
                            ' The handles and grid are redrawn from the CtrlArrange entry, which
                            ' was just copied from the control.
                            .Status = "Size"
                            ShapeHandle_Init("Edit", CtrlTargetIndex)
                            GridProperty_Disp(CtrlArrange(CtrlTargetIndex).CtrlName)
                        End With
                    End If
                Catch ex As Exception
                    Exit Sub
                End Try
            End If
        End If
    End Sub

    Private Sub TemplateBuilder_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the form by any route saves settings through Local_Unload.
        Local_Unload()
    End Sub
    ''' <summary>
    ''' Public, so it can also be called from outside the form.
    ''' </summary>
    Public Sub Local_Unload()
        Dim ClsCmn As New DevClassLib.ClassCommon
        Dim O_Ini As String

        ' The lock state is sent as a "name|value" pair, "ChkLock|1" when checked and "ChkLock|0"
        ' otherwise.
        O_Ini = "ChkLock|" & If(ChkLock.Checked, "1", "0")
        ClsCmn.All_UNload(Me, "Close", "", "", 0, 0, 0, 0, 0, 0, O_Ini)

    End Sub


    Private Sub Pf_Close_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Closing raises FormClosed, which runs Local_Unload.
        Me.Close()
    End Sub

End Class
