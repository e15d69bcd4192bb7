''' <summary>
''' A dialog that shows a prompt label above a text box holding the given text, with a button that
''' copies that text to the clipboard. The constructor only stores its arguments in fields and sets
''' the caption; the Load handler later applies them to position the form and fill the controls, so
''' the values must be passed at construction and cannot be changed after Load.
''' </summary>
Public Class MessageViewer
    Private SagyouHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Private SagyouWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
    Private R_Prompt As String = ""    '引数：タイトル
    Private R_TextData As String = ""  '引数：テキストデータ
    Private R_OptMode As String = ""   '引数：オプションモード
    Private R_OptData As String = ""   '引数：オプションデータ
    Private R_Left As Integer = -1     '引数：Xポジション
    Private R_Top As Integer = -1      '引数：Yポジション

    Public Sub New(prompt As String, textData As String, title As String, Optional xPos As Integer = -1, Optional yPos As Integer = -1, Optional optMode As String = "", Optional optData As String = "")

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        R_Prompt = prompt    '引数：タイトル
        R_TextData = textData  '引数：テキストデータ
        R_Left = xPos     '引数：Xポジション
        R_Top = yPos      '引数：Yポジション
        R_OptMode = optMode '引数：オプションモード
        R_OptData = optData '引数：オプションデータ

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = title

    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Centering happens only when both coordinates are -1; if just one is -1, that -1 is used
        ' literally as a screen position.
        If R_Left = -1 AndAlso R_Top = -1 Then
            ' Centers in the primary screen's working area, e.g. width 1920 and a 400-wide form
            ' give Left 760.
            Me.Location = New Point((SagyouWidth - Me.Width) / 2, (SagyouHeight - Me.Height) / 2)
        Else
            Me.Left = R_Left
            Me.Top = R_Top
        End If
        LblMessage.Text = R_Prompt
        TxtMessage.Text = R_TextData
        ' The caret goes to the start with nothing selected, so the text is not shown highlighted
        ' when the form opens.
        TxtMessage.SelectionStart = 0
        TxtMessage.SelectionLength = 0
    End Sub

    Private Sub BtnCopy_Click(sender As Object, e As EventArgs) Handles BtnCopy.Click
        ' Clipboard.SetText rejects an empty string, so an empty box leaves the clipboard
        ' untouched.
        If TxtMessage.Text <> "" Then
            Clipboard.SetText(TxtMessage.Text)
        End If
    End Sub

End Class
