' Shows a prompt and collects one text entry, optionally paired with a user name and masked like a
' password. The constructor only stores its arguments. Load then lays out the controls for the
' "user", "pass" or plain mode, and Shown picks the box that gets focus. OK, Enter, or a
' double-click on LblText copy the boxes into the public fields with Result "OK". Cancel or Escape
' clear them and set Result to "Cancel". Callers read these fields after the form closes.
Imports DevClassLib

Public Class InputDialog
    Public ResponseText As String = ""
    Public ResponseUser As String = ""
    ''' <summary>
    ''' Stays "" if the form is closed by any route other than the OK or Cancel paths.
    ''' </summary>
    Public Result As String = ""
    ''' <summary>
    ''' Set at close to "PicEye|On" when the entry is shown unmasked, otherwise "PicEye|Off".
    ''' </summary>
    Public UI_Info As String = ""

    Private R_OptMode As String = ""
    Private R_OptData As String = ""
    Private R_OptMode2 As String = ""
    Private R_OptData2 As String = ""
    ''' <summary>
    ''' -1 for both coordinates means centre on the parent; any other pair is applied as absolute
    ''' Left/Top in Load.
    ''' </summary>
    Private R_Left As Integer = -1
    Private R_Top As Integer = -1

    Private R_Prompt As String = ""
    Private R_DefaultResponse As String = ""

    Public Sub New(prompt As String, title As String, Optional defaultResponse As String = "",
                Optional xPos As Integer = -1, Optional yPos As Integer = -1,
                Optional optMode As String = "", Optional optData As String = "",
                Optional optMode2 As String = "", Optional optData2 As String = "")

        InitializeComponent()
        Me.R_Prompt = prompt
        Me.R_DefaultResponse = defaultResponse
        Me.R_Left = xPos
        Me.R_Top = yPos
        If xPos = -1 AndAlso yPos = -1 Then
            Me.StartPosition = FormStartPosition.CenterParent
        End If

        Me.R_OptMode = optMode
        Me.R_OptData = optData
        Me.R_OptMode2 = optMode2
        Me.R_OptData2 = optData2

        Me.Text = title

    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Both must be -1 to centre; for example xPos=100 with yPos=-1 still gives Left=100 and
        ' Top=-1.
        If Me.R_Left = -1 AndAlso Me.R_Top = -1 Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.Left = Me.R_Left
            Me.Top = Me.R_Top
        End If

        ' The mode is matched case-insensitively, and unknown modes fall to Case Else, but
        ' R_OptMode2 below is compared case-sensitively.
        Select Case Me.R_OptMode.ToLower
            Case "user"
                Me.LblMsg.Text = Me.R_Prompt
                Me.TxtUser.Show()
                ' In user mode TxtUser is prefilled from optData, and TxtInput ignores
                ' defaultResponse.
                Me.TxtUser.Text = Me.R_OptData
                Me.TxtUser.ImeMode = Windows.Forms.ImeMode.Off
                Me.LblTitle1.Show()
                Me.LblTitle2.Show()

                Me.TxtInput.PasswordChar = "*"c
                ' Aligns the masked box with the user box and places both eye icons 6 px to its
                ' right.
                Me.TxtInput.Left = Me.TxtUser.Left
                Me.TxtInput.Width = Me.TxtUser.Width
                Me.TxtInput.ImeMode = Windows.Forms.ImeMode.Off
                Me.PicEyeOn.Hide()
                Me.PicEyeOn.Left = Me.TxtInput.Right + 6
                Me.PicEyeOff.Show()
                Me.PicEyeOff.Left = Me.PicEyeOn.Left

                Me.BackColor = Color.PeachPuff

                ' Only the exact string "Skip" prefills the secret from optData2, shows it
                ' unmasked with the eye-on icon, and turns the prompt red.
                If Me.R_OptMode2 = "Skip" Then
                    Me.TxtInput.Text = Me.R_OptData2
                    Me.TxtInput.PasswordChar = ""
                    Me.PicEyeOff.Hide()
                    Me.PicEyeOn.Show()
                    Me.LblMsg.ForeColor = Color.Red

                End If

            ' Unlike user mode, this branch never calls TxtUser.Show, and it prefills the masked
            ' box from defaultResponse.
            Case "pass"
                Me.LblMsg.Text = Me.R_Prompt
                Me.TxtInput.Text = Me.R_DefaultResponse
                Me.TxtInput.PasswordChar = "*"c
                Me.TxtInput.ImeMode = Windows.Forms.ImeMode.Off
                Me.PicEyeOn.Hide()
                Me.PicEyeOff.Show()
                Me.BackColor = Color.PeachPuff

            Case Else
                Me.LblMsg.Text = Me.R_Prompt
                Me.TxtInput.Text = Me.R_DefaultResponse

        End Select


    End Sub

    Private Sub InputDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Select Case Me.R_OptMode.ToLower
            Case "user"
                ' Focuses the user box only when it is empty; otherwise focus goes straight to the
                ' secret box.
                If Me.TxtUser.Text = "" Then
                    Me.TxtUser.Focus()
                Else
                    Me.TxtInput.Focus()
                End If
            Case Else
                Me.TxtInput.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Exactly one eye icon is visible at a time, and that state is what UI_Info reports on close.
    ''' </summary>
    Private Sub PicEyeOff_Click(sender As Object, e As EventArgs) Handles PicEyeOff.Click
        Me.TxtInput.PasswordChar = ""
        Me.PicEyeOn.Show()
        Me.PicEyeOff.Hide()

    End Sub

    Private Sub PicEyeOn_Click(sender As Object, e As EventArgs) Handles PicEyeOn.Click
        Me.TxtInput.PasswordChar = "*"c
        Me.PicEyeOn.Hide()
        Me.PicEyeOff.Show()

    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Me.ResponseText = Me.TxtInput.Text
        ' TxtUser is copied in every mode, so ResponseUser gets whatever text it holds, even when
        ' it was never shown.
        Me.ResponseUser = Me.TxtUser.Text
        Me.Result = "OK"
        Me.UI_Info = "PicEye|" & If(Me.PicEyeOn.Visible, "On", "Off")
        Me.Close()

    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.ResponseText = ""
        Me.ResponseUser = ""
        Me.Result = "Cancel"
        Me.UI_Info = "PicEye|" & If(Me.PicEyeOn.Visible, "On", "Off")
        Me.Close()

    End Sub

    ''' <summary>
    ''' Selecting all on focus makes typing replace prefilled text.
    ''' </summary>
    Private Sub TxtInput_GotFocus(sender As Object, e As EventArgs) Handles TxtInput.GotFocus
        Me.TxtInput.SelectAll()

    End Sub

    Private Sub TxtInput_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtInput.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                Me.BtnOK.PerformClick()
            Case Keys.Escape
                Me.BtnCancel.PerformClick()
        End Select

    End Sub

    Private Sub TxtUser_GotFocus(sender As Object, e As EventArgs) Handles TxtUser.GotFocus
        Me.TxtUser.SelectAll()

    End Sub

    ''' <summary>
    ''' Enter in the user box moves to the input box instead of submitting.
    ''' </summary>
    Private Sub TxtUser_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtUser.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                Me.TxtInput.Focus()
            Case Keys.Escape
                Me.BtnCancel.PerformClick()
        End Select

    End Sub

    ''' <summary>
    ''' A double-click on this label gives the same outcome as OK.
    ''' </summary>
    Private Sub LblText_DoubleClick(sender As Object, e As EventArgs) Handles LblText.DoubleClick
        Me.ResponseText = Me.TxtInput.Text
        Me.ResponseUser = Me.TxtUser.Text
        Me.Result = "OK"
        Me.UI_Info = "PicEye|" & If(Me.PicEyeOn.Visible, "On", "Off")
        Me.Close()

    End Sub

End Class
