''' <summary>
''' With an empty optMode the user chooses output with or without a folder; otherwise one of two
''' outputs (hard copy or content), the buttons showing the texts passed.
''' </summary>
Public Class MessageDialog
    '選択肢をユーザーフォームで
    Private Sagyou_heigth As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Private Sagyou_width As Integer = Screen.PrimaryScreen.WorkingArea.Width
    ''' <summary>
    ''' Result and ResultNo are public so the caller can read them after the dialog closes, and both
    ''' start at 0.
    ''' </summary>
    Public Result As Integer = 0
    Public ResultNo As Integer = 0
    Private R_BtnText1 As String = ""
    Private R_BtnText2 As String = ""
    Private R_BtnGuide1 As String = ""
    Private R_BtnGuide2 As String = ""
    Private R_OptMode As String = ""
    Private R_OptData As String = ""
    ''' <summary>
    ''' A value of -1 for R_Left or R_Top means "centre on screen", which Me_Load checks for.
    ''' </summary>
    Private R_Left As Integer = -1
    Private R_Top As Integer = -1
    Private R_Prompt As String = ""

    ''' <summary>
    ''' Only the title is applied here; the other arguments are stored and applied in Me_Load.
    ''' </summary>
    Public Sub New(prompt As String, title As String, btnText1 As String,
                   btnText2 As String, Optional btnGuide1 As String = "",
                   Optional btnGuide2 As String = "", Optional xPos As Integer = -1,
                   Optional yPos As Integer = -1, Optional optMode As String = "",
                   Optional optData As String = "")

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        R_Prompt = prompt
        R_BtnText1 = btnText1
        R_BtnText2 = btnText2
        R_BtnGuide1 = btnGuide1
        R_BtnGuide2 = btnGuide2
        R_Left = xPos
        R_Top = yPos
        R_OptMode = optMode
        R_OptData = optData

        Me.Text = title

    End Sub
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '以下は表示前に動く
        Me.Left = If(R_Left = -1, CInt(Sagyou_width / 2 - Me.Width / 2), R_Left)
        Me.Top = If(R_Top = -1, CInt(Sagyou_heigth / 2 - Me.Height / 2), R_Top)

        LblMsg.Text = R_Prompt

        ' Any non-empty optMode selects Panel2, whatever its content.
        If R_OptMode = "" Then
            Panel1.Visible = True
            Panel2.Visible = False
            BtnFunc1.Text = R_BtnText1
            BtnFunc2.Text = R_BtnText2
        Else
            Panel1.Visible = False
            Panel2.Visible = True
            ' The same two texts go to whichever button pair is visible.
            BtnFunc3.Text = R_BtnText1
            BtnFunc4.Text = R_BtnText2

        End If

    End Sub
    ''' <summary>
    ''' Focus is set here rather than in Me_Load, because a control can take focus only once the
    ''' form is visible.
    ''' </summary>
    Private Sub MessageDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If R_OptMode = "" Then
            BtnFunc1.Focus()
        Else
            BtnFunc3.Focus()
        End If
    End Sub
    Private Sub BtnFunc1_Click(sender As Object, e As EventArgs) Handles BtnFunc1.Click
        ' ResultNo 1 means with folder, 2 without; Result 1 means RadioButton1, 2 RadioButton2.
        ' Closing otherwise leaves both 0.
        ResultNo = 1
        ' Result records the radio selection at the moment of the click, and both panel 1 buttons
        ' read it the same way.
        If RadioButton1.Checked = True Then
            Result = 1
        Else
            Result = 2
        End If
        Me.Close()
    End Sub
    Private Sub BtnFunc2_Click(sender As Object, e As EventArgs) Handles BtnFunc2.Click
        ' The same steps as BtnFunc1 follow, differing only in ResultNo.
        ResultNo = 2
        If RadioButton1.Checked = True Then
            Result = 1
        Else
            Result = 2
        End If
        Me.Close()
    End Sub
    Private Sub BtnFunc3_Click(sender As Object, e As EventArgs) Handles BtnFunc3.Click
        ' Result stays 0 here; ResultNo 1 means hard copy, 2 vertical layout.
        ResultNo = 1
        Me.Close()
    End Sub

    Private Sub BtnFunc4_Click(sender As Object, e As EventArgs) Handles BtnFunc4.Click
        ResultNo = 2
        Me.Close()
    End Sub
End Class
