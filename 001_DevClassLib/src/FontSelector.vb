''' <summary>
''' Shows a dialog that lists every installed font family and previews a sample text in the selected
''' family at the size set in NumericUpDown1. The constructor only stores its arguments. Load then
''' applies the position and caption and calls FormInit, which fills the list, preselects the
''' default family and draws the first preview. List clicks, selection changes and size changes all
''' redraw through DispFontSample, but selection changes do so only after Shown sets Flg_Shown.
''' After the form closes, callers read Result ("OK") and ResultText.
''' </summary>
Public Class FontSelector
    'フォント選択用
    Private Flg_Shown As Boolean = False
    Public Result As String = ""
    Public ResultNo As Integer = 0
    Public ResultText As String = ""
    Private R_Title As String = ""
    Private R_DefaultFont As String = ""
    Private R_SampleText As String = ""
    Private R_OptMode As String = ""
    Private R_OptData As String = ""
    ''' <summary>
    ''' The form is centered on its parent only when both R_Left and R_Top are -1. Otherwise both
    ''' values are applied, so (100, -1) puts the top edge at -1.
    ''' </summary>
    Private R_Left As Integer = -1
    Private R_Top As Integer = -1
    ''' <summary>
    ''' Holds the font currently on LblSample so it can be disposed when the next preview replaces
    ''' it.
    ''' </summary>
    Private M_SampleFont As System.Drawing.Font = Nothing

    Public Sub New(Optional title As String = "", Optional defaultFont As String = "", Optional sampleText As String = "", Optional xPos As Integer = -1, Optional yPos As Integer = -1, Optional optMode As String = "", Optional optData As String = "")

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        R_Title = title
        R_DefaultFont = defaultFont
        R_SampleText = sampleText
        R_Left = xPos
        R_Top = yPos
        R_OptMode = optMode
        R_OptData = optData
    End Sub
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '以下は表示前に動く
        If R_Left = -1 AndAlso R_Top = -1 Then
            StartPosition = FormStartPosition.CenterParent
        Else
            Me.Left = R_Left
            Me.Top = R_Top
        End If

        If R_Title.Trim <> "" Then Me.Text = R_Title
        If R_SampleText.Trim <> "" Then LblSample.Text = R_SampleText

        FormInit()

    End Sub
    Private Sub FontSelector_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        '以下は表示後に動く
        Flg_Shown = True
        LstFont.Focus()

    End Sub
    Private Sub FormInit()
        If R_Title.Trim <> "" Then Me.Text = R_Title
        '-------------------------------------------------------
        'インストールされているフォント
        '-------------------------------------------------------
        LstFont.SuspendLayout()
        LstFont.Items.Clear()

        Dim ifc As New System.Drawing.Text.InstalledFontCollection
        For Each ff In ifc.Families
            LstFont.Items.Add(ff.Name)
            ' The name must match exactly. If no family matches, nothing is selected and the
            ' preview uses the list's own font.
            If ff.Name = R_DefaultFont Then
                LstFont.SelectedIndex = LstFont.Items.Count - 1
            End If
        Next
        LstFont.ResumeLayout()

        DispFontSample()

    End Sub
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        If LstFont.SelectedIndex >= 0 Then
            ResultText = LstFont.Text
            Result = "OK"
            Me.Close()
        End If
    End Sub

    Private Sub LstFont_Click(sender As Object, e As EventArgs) Handles LstFont.Click
        DispFontSample()
    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        DispFontSample()
    End Sub

    Private Sub LstFont_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstFont.SelectedIndexChanged
        ' This is skipped before Shown because FormInit draws the preview itself once the list is
        ' filled.
        If Flg_Shown Then DispFontSample()
    End Sub

    Private Sub DispFontSample()
        Try
            Dim fntName As String = LstFont.Text
            ' With no selection LstFont.Text is empty, so the list control's own font family is
            ' used instead.
            If fntName.Trim = "" Then
                fntName = LstFont.Font.Name
            End If
            Dim oldFont As System.Drawing.Font = M_SampleFont
            ' If the font cannot be created, the empty Catch swallows the error and the label
            ' keeps its previous font.
            M_SampleFont = New System.Drawing.Font(fntName, Convert.ToSingle(NumericUpDown1.Value))
            LblSample.Font = M_SampleFont
            ' The old font is disposed only after the label has switched, so the label never holds
            ' a disposed font.
            If oldFont IsNot Nothing Then oldFont.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LstFont_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles LstFont.MouseDoubleClick
        ' Double-click goes through the OK handler, so the same selection check applies.
        BtnOK.PerformClick()
    End Sub
End Class
