''' <summary>
''' A progress dialog centered on the primary screen's working area. The caller sets Proc_Max,
''' Proc_cnt1 and Proc_cnt2 before the form loads, because Load copies them into the bar's maximum
''' and the count labels. After that, ProgressValue moves the bar and mirrors its number into a
''' label, while TitleText and ProgressCountText rewrite the labels directly. Each setter calls
''' Update to repaint at once, so progress shows even while the caller's loop holds the UI thread.
''' </summary>
Public Class Progress

    Private Sagyou_heigth As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Private Sagyou_width As Integer = Screen.PrimaryScreen.WorkingArea.Width

    Public Property Proc_cnt1 As Integer = 0 '現在処理中のデータ

    Public Property Proc_cnt2 As Integer = 0 '現在処理中のデータ

    Public Property Proc_Max As Integer = 0 'データ数

    Public Property TitleText As String
        Get
            Return Lbl_Progress1.Text
        End Get
        Set(ByVal value As String)
            Lbl_Progress1.Text = value
            Lbl_Progress1.Update()
        End Set
    End Property

    Public Property ProgressValue As Integer
        Get
            Return ProgressBar1.Value
        End Get
        Set(ByVal value As Integer)
            ' A value below 0 or above Maximum makes this assignment throw.
            ProgressBar1.Value = value
            ' Stepping one past the target and back makes the bar paint the new value at once;
            ' this is skipped at Maximum, where value + 1 would be out of range.
            If ProgressBar1.Value < ProgressBar1.Maximum Then
                ProgressBar1.Value = value + 1
                ProgressBar1.Value = value
            End If
            ProgressBar1.Update()
            ' The count label shows the bar's value, e.g. 42, replacing any text set through
            ' ProgressCountText.
            Lbl_Progress2.Text = ProgressBar1.Value
            Lbl_Progress2.Update()
        End Set
    End Property

    Public Property ProgressCountText As String
        Get
            Return Lbl_Progress2.Text
        End Get
        Set(ByVal value As String)
            Lbl_Progress2.Text = value
            Lbl_Progress2.Update()
        End Set
    End Property

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form stays hidden while it is laid out and filled, then is shown and refreshed at
        ' the end of Load.
        Me.Visible = False
        Me.Left = (Sagyou_width / 2) - (Me.Width / 2)
        Me.Top = (Sagyou_heigth / 2) - (Me.Height / 2)
        'タイトル指定
        Lbl_Progress1.Text = "【　ＥＸＣＥＬへ出力中　】"
        Lbl_Progress2.Text = Proc_cnt1
        'カウントラベル
        Lbl_Progress4.Text = Proc_cnt2
        ProgressBar1.Minimum = 0
        ' ProgressBar rejects a negative Maximum, so such a Proc_Max falls back to 0.
        Try
            ProgressBar1.Maximum = Proc_Max
        Catch ex As Exception
            ProgressBar1.Maximum = 0
        End Try
        'プログレスバーの初期化
        ProgressBar1.Value = 0
        Me.Visible = True
        Me.Refresh()
    End Sub
End Class
