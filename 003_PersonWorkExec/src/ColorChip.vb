''' <summary>
''' 色見本（ColorDialog2 の色一覧の1色）。BackColor がその色、Text が色名で、文字色は
''' ColorDialog2.GetCaptionColor で読みやすい方を選ぶ。選択中（Selected）は枠付きで表示する。
''' </summary>
Public Class ColorChip
    Inherits Label

    ''' <summary>
    ''' Backs Selected. It starts False, so a new chip is drawn without a border.
    ''' </summary>
    Private w_Selected As Boolean = False

    Public Sub New(ByVal chipColor As Color)
        AutoSize = False
        Size = New Size(140, 20)
        Margin = New Padding(1)
        TextAlign = ContentAlignment.MiddleLeft
        BackColor = chipColor
        ForeColor = ColorDialog2.GetCaptionColor(chipColor)
        Text = chipColor.Name
    End Sub

    Public Property Selected As Boolean
        Get
            Return w_Selected
        End Get
        Set(value As Boolean)
            w_Selected = value
            ' A sunken 3D border marks the selected chip; setting False removes the border again.
            BorderStyle = If(value, BorderStyle.Fixed3D, BorderStyle.None)
        End Set
    End Property
End Class
