' Presents a palette of named .NET colors from which the user picks a background and a foreground
' color, showing the pair on a sample label. The caller passes starting colors and names to the
' constructor, and Load builds the palette: CreateColorList collects the non-system known colors,
' ColorChip_SetList sorts them into a gray group and seven hue groups, and ColorChip_Disp adds one
' ColorChip per color to the flow panel. Clicking a chip goes through CollectionSelectChange,
' which writes the choice into the R_ working fields for whichever radio button, back or fore, is
' checked. Flg_Shown stays False until Shown, so the radio and sort handlers do nothing while the
' form loads. Only the OK button copies the working fields into the public Result_ fields and sets
' Result_Status.
Imports DevClassLib
Public Class ColorDialog2
    ''' <summary>
    ''' Set only in Me_Shown; RBtnBackForeChange and both sort handlers return at once while it is
    ''' False.
    ''' </summary>
    Private Flg_Shown As Boolean = False
    Private Sagyou_heigth As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Private Sagyou_width As Integer = Screen.PrimaryScreen.WorkingArea.Width

    ''' <summary>
    ''' Working selection: these R_ fields start as the constructor arguments and are overwritten by
    ''' each chip selection; they reach the caller only through BtnOK_Click.
    ''' </summary>
    Private R_ForeColor As Color
    Private R_BackColor As Color
    Private R_SampleText As String
    Private R_ForeColorName As String
    Private R_BackColorName As String
    Private R_Mode As String
    Private R_WindowTitle As String

    ''' <summary>
    ''' Every non-system known color except Transparent, in KnownColor enumeration order. Its Count
    ''' also bounds the loops that index flpColorCollection1.Controls by position, so the panel must
    ''' hold exactly one chip per entry.
    ''' </summary>
    Private ColorsList As New List(Of Color)

    Private wColorDialog() As ClassConfig.TYPE_Config
    Private wColorDialog_Cnt As Short

    ''' <summary>
    ''' Public outputs: they hold the constructor colors until OK is pressed, so a caller still gets
    ''' the original colors if the form is closed another way.
    ''' </summary>
    Public Result_ForeColor As Color
    Public Result_BackColor As Color
    Public Result_ForeColorName As String = ""
    Public Result_BackColorName As String = ""

    ''' <summary>
    ''' Stays empty unless the form was closed with the OK button, which sets it to "OK".
    ''' </summary>
    Public Result_Status As String = ""

    Public Sub New(backColor As Color, foreColor As Color, backColorName As String, foreColorName As String, Optional sampleText As String = "", Optional mode As String = "", Optional windowTitle As String = "")
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Call InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Result_BackColor = backColor
        ' Only the colors are pre-seeded here; the Result_ name fields stay empty until OK copies
        ' the working names.
        Result_ForeColor = foreColor

        R_BackColor = backColor
        R_ForeColor = foreColor

        R_BackColorName = backColorName
        R_ForeColorName = foreColorName

        R_SampleText = sampleText
        R_Mode = mode
        R_WindowTitle = windowTitle

    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        ' The size is saved before All_load and restored after, so any size change that call makes
        ' is undone.
        Dim w_width As Integer = Me.Width
        Dim w_height As Integer = Me.Height
        With New ClassCommon
            Call .All_load(Me, Nothing, "")
        End With
        Me.Width = w_width
        Me.Height = w_height


        ' A position of -1,-1 is moved to 2,2 near the screen corner.
        If Me.Top = -1 And Me.Left = -1 Then
            Me.Top = 2
            Me.Left = 2
        End If
        Me.Visible = False
        Me.Visible = True
        ' Runs during Load, before Flg_Shown is set, which is why the RBtnBackForeChange call
        ' inside Init_Form returns without moving the frame.
        Call Init_Form()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Init_Form()
        If R_WindowTitle <> "" Then
            Me.Text = R_WindowTitle
        Else
            Me.Text = "色の設定"
        End If
        If R_SampleText <> "" Then
            LblSampleDisp.Text = R_SampleText
        End If
        ' The palette must be built before the labels are filled, because GetColorChipIndex looks
        ' up the chips created by CreateColorList.
        Me.SuspendLayout()
        Call CreateColorList()
        Call RBtnBackForeChange()

        ' BackColor
        LblBackColor.BackColor = Color.White
        LblBackColor.forecolor = Color.Black
        ' An empty name shows "(未設定)". A non-empty name whose color equals the default (empty)
        ' Color shows "Err:" plus the name. Otherwise the label takes the color, and when a chip
        ' matches it also takes the chip's caption and caption color.
        If R_BackColorName = "" Then
            LblBackColor.Text = "(未設定)"
        ElseIf R_BackColor = Nothing Then
            LblBackColor.Text = "Err:" & R_BackColorName
        Else
            LblBackColor.BackColor = R_BackColor
            Dim cidx As Integer = GetColorChipIndex(R_BackColor)
            If cidx >= 0 Then
                LblBackColor.Text = flpColorCollection1.Controls.Item(cidx).Text
                LblBackColor.ForeColor = flpColorCollection1.Controls.Item(cidx).ForeColor
            Else
                LblBackColor.Text = R_BackColorName
            End If
        End If

        ' ForeColor
        LblForeColor.BackColor = Color.Black
        LblForeColor.ForeColor = Color.White
        If R_ForeColorName = "" Then
            LblForeColor.Text = "(未設定)"
        ElseIf R_ForeColor = Nothing Then
            LblForeColor.Text = "Err:" & R_ForeColorName
        Else
            LblForeColor.BackColor = R_ForeColor
            Dim cidx As Integer = GetColorChipIndex(R_ForeColor)
            If cidx >= 0 Then
                LblForeColor.Text = flpColorCollection1.Controls.Item(cidx).Text
                LblForeColor.ForeColor = flpColorCollection1.Controls.Item(cidx).ForeColor
            Else
                LblForeColor.Text = R_ForeColorName
            End If
        End If

        ' Selects the chip for the checked mode through CollectionSelectChange. When a chip
        ' matches, this also replaces the working name with the chip's text and paints the sample
        ' label; with no match the sample label keeps its designer colors.
        Call ColorChip_Hilight()
        Me.ResumeLayout()
    End Sub
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Flg_Shown = True
        flpColorCollection1.Focus()
        ' R_Mode is read as key|value pairs, so "Start|F" makes the dialog open in foreground
        ' mode. Checking RBtnFore raises CheckedChanged, which now runs RBtnBackForeChange in full
        ' because Flg_Shown is already True.
        Dim mode As String = GetSplitData("Start", R_Mode, "|")
        If mode = "F" Then
            RBtnFore.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Returns the position of the first chip whose BackColor equals the target, or -1. Color
    ''' equality also compares the name, so a caller color made with Color.FromArgb(255, 0, 0) does
    ''' not match the named Red chip.
    ''' </summary>
    Private Function GetColorChipIndex(targetColor As Color) As Integer
        Dim retNo As Integer = -1
        For ii As Integer = 0 To ColorsList.Count - 1
            If flpColorCollection1.Controls.Item(ii).BackColor = targetColor Then
                retNo = ii
                Exit For
            End If
        Next
        Return retNo
    End Function
    ''' <summary>
    ''' Same lookup as GetColorChipIndex, but returns the matching chip's Text, or an empty string
    ''' when none matches.
    ''' </summary>
    Private Function GetColorName(targetColor As Color, Optional ByRef retCaptionColor As String = "") As String
        Dim retName As String = ""

        For ii As Integer = 0 To ColorsList.Count - 1
            If flpColorCollection1.Controls.Item(ii).BackColor = targetColor Then
                retName = CType(flpColorCollection1.Controls.Item(ii), ColorChip).Text
                Exit For
            End If
        Next
        Return retName
    End Function
    ''' <summary>
    ''' "B" or "F" forces which working color is looked up; any other mode follows the radio button.
    ''' When no chip matches, the previous selection stays highlighted and nothing is written.
    ''' </summary>
    Private Sub ColorChip_Hilight(Optional mode As String = "")
        Dim targetColor As Color
        Select Case mode
            Case "B" : targetColor = R_BackColor
            Case "F" : targetColor = R_ForeColor
            Case Else
                If RBtnBack.Checked Then
                    targetColor = R_BackColor
                Else
                    targetColor = R_ForeColor
                End If
        End Select


        For ii As Integer = 0 To ColorsList.Count - 1
            If flpColorCollection1.Controls.Item(ii).BackColor = targetColor Then
                CollectionSelectChange(CType(flpColorCollection1.Controls.Item(ii), ColorChip))
                Exit For
            End If
        Next
    End Sub
    Private Sub Select_Config()

    End Sub

    Private Sub CreateColorList()


        '色一覧オブジェクトの作成
        '色の定義を取得する
        For Each entry As Object In [Enum].GetValues(GetType(KnownColor))
            Dim knownColorValue As KnownColor = CType(entry, KnownColor)

            '指定された値を持つColorを取得する
            Dim c As Color = Color.FromName(knownColorValue.ToString())

            'システムカラーは調べない
            If c.IsSystemColor Then
                Continue For
            End If

            '名前をチェック
            Dim name As String = c.Name
            Dim flag As Boolean
            If name = "Transparent" Then
                flag = False
            Else
                flag = True
            End If

            If flag Then
                '見つかった色をリストに追加する
                ColorsList.Add(c)
            End If
        Next

        Dim sortedColorList As List(Of Color)
        sortedColorList = New List(Of Color)


        ' The panel is hidden while chips are added so it does not repaint once per chip.
        flpColorCollection1.Visible = False
        flpColorCollection1.FlowDirection = FlowDirection.TopDown

        ' Group 0 holds grays and groups 1 to 7 cover hue from 0 to 360. With TopDown flow and a
        ' break after each group's last chip, each non-empty group fills its own column.
        For ii As Integer = 0 To 7
            sortedColorList = New List(Of Color)
            Call ColorChip_SetList(ii, sortedColorList)
            Call ColorChip_Disp(ii, flpColorCollection1, sortedColorList)
        Next
        flpColorCollection1.Visible = True

    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Result_Status = "OK"

        Result_ForeColor = R_ForeColor
        Result_BackColor = R_BackColor
        Result_ForeColorName = R_ForeColorName
        Result_BackColorName = R_BackColorName

        Me.Close()
    End Sub

    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Call Local_Unload()
    End Sub
    Private Sub Local_Unload()
        Call New ClassCommon().All_UNload(Me, "Close")
    End Sub
    '============================================================================================================

    Public Sub RBtnSort1_Click(sender As Object, e As EventArgs) Handles RBtnSort1.Click
        If Flg_Shown = False Then
            Exit Sub
        End If
        flpColorCollection1.Visible = False

        ' Disposing a chip removes it from the panel's Controls, so the loop runs from the end to
        ' keep the remaining indexes valid.
        For ii As Integer = ColorsList.Count - 1 To 0 Step -1
            flpColorCollection1.Controls.Item(ii).Dispose()
        Next

        Dim sortedColorList As List(Of Color)

        flpColorCollection1.FlowDirection = FlowDirection.TopDown

        ' Rebuilds the eight hue columns exactly as CreateColorList does, then re-highlights the
        ' current working color.
        For ii As Integer = 0 To 7
            sortedColorList = New List(Of Color)
            Call ColorChip_SetList(ii, sortedColorList)
            Call ColorChip_Disp(ii, flpColorCollection1, sortedColorList)
        Next
        flpColorCollection1.Visible = True
        flpColorCollection1.Focus()
        Call ColorChip_Hilight()
    End Sub

    Private Sub RBtnSort2_Click(sender As Object, e As EventArgs) Handles RBtnSort2.Click
        If Flg_Shown = False Then
            Exit Sub
        End If

        ' A flat copy of ColorsList in enumeration order. It is laid out left to right with mode
        ' -1, so no flow breaks are set.
        Dim sortedColorList As New List(Of Color)(ColorsList)

        flpColorCollection1.Visible = False
        For ii As Integer = ColorsList.Count - 1 To 0 Step -1
            flpColorCollection1.Controls.Item(ii).Dispose()
        Next
        flpColorCollection1.FlowDirection = FlowDirection.LeftToRight
        Call ColorChip_Disp(-1, flpColorCollection1, sortedColorList)
        flpColorCollection1.Visible = True
        flpColorCollection1.Focus()
        Call ColorChip_Hilight()
    End Sub
    ''' <summary>
    ''' Fills retList with the colors of one group, brightest first. Group 0 takes colors with
    ''' R=G=B; every other color has a hue in [0, 360) and lands in exactly one of groups 1 to 7, so
    ''' the eight groups together hold every entry of ColorsList once.
    ''' </summary>
    Private Sub ColorChip_SetList(colorIdx As Integer, ByRef retList As List(Of Color))
        Dim sortedColorList As New List(Of Color)(ColorsList)

        ' Sorting the copy first keeps each column ordered by brightness, because colors are
        ' appended in sorted order.
        sortedColorList.Sort(AddressOf Hikaku)

        Dim hsv() As Single
        Dim hue As Decimal, sat As Decimal, val As Decimal

        Select Case colorIdx
            Case 0
                For Each item_color In sortedColorList
                    If item_color.R = item_color.G AndAlso item_color.R = item_color.B Then
                        retList.Add(item_color)
                    End If
                Next
            Case 1
                For Each item_color In sortedColorList
                    If item_color.R <> item_color.G OrElse item_color.R <> item_color.B Then
                        ' For example, Orange (255,165,0) gets hue 60*165/255 ≈ 38.8 and falls in
                        ' group 2, which covers 30 to 60.
                        hsv = ConvertRGB2HSV(item_color.R, item_color.G, item_color.B)
                        hue = CDec(hsv(0)) : sat = CDec(hsv(1)) : val = CDec(hsv(2))
                        If hue >= 0 AndAlso hue < 30 Then retList.Add(item_color)
                    End If
                Next
            Case 2
                For Each item_color In sortedColorList
                    If item_color.R <> item_color.G OrElse item_color.R <> item_color.B Then
                        hsv = ConvertRGB2HSV(item_color.R, item_color.G, item_color.B)
                        hue = CDec(hsv(0)) : sat = CDec(hsv(1)) : val = CDec(hsv(2))
                        If hue >= 30 AndAlso hue < 60 Then retList.Add(item_color)
                    End If
                Next
            Case 3
                For Each item_color In sortedColorList
                    If item_color.R <> item_color.G OrElse item_color.R <> item_color.B Then
                        hsv = ConvertRGB2HSV(item_color.R, item_color.G, item_color.B)
                        hue = CDec(hsv(0)) : sat = CDec(hsv(1)) : val = CDec(hsv(2))
                        If hue >= 60 AndAlso hue < 120 Then retList.Add(item_color)
                    End If
                Next
            Case 4
                For Each item_color In sortedColorList
                    If item_color.R <> item_color.G OrElse item_color.R <> item_color.B Then
                        hsv = ConvertRGB2HSV(item_color.R, item_color.G, item_color.B)
                        hue = CDec(hsv(0)) : sat = CDec(hsv(1)) : val = CDec(hsv(2))
                        If hue >= 120 AndAlso hue < 180 Then retList.Add(item_color)
                    End If
                Next
            Case 5
                For Each item_color In sortedColorList
                    If item_color.R <> item_color.G OrElse item_color.R <> item_color.B Then
                        hsv = ConvertRGB2HSV(item_color.R, item_color.G, item_color.B)
                        hue = CDec(hsv(0)) : sat = CDec(hsv(1)) : val = CDec(hsv(2))
                        If hue >= 180 AndAlso hue < 240 Then retList.Add(item_color)
                    End If
                Next
            Case 6
                For Each item_color In sortedColorList
                    If item_color.R <> item_color.G OrElse item_color.R <> item_color.B Then
                        hsv = ConvertRGB2HSV(item_color.R, item_color.G, item_color.B)
                        hue = CDec(hsv(0)) : sat = CDec(hsv(1)) : val = CDec(hsv(2))
                        If hue >= 240 AndAlso hue < 300 Then retList.Add(item_color)
                    End If
                Next
            Case 7
                For Each item_color In sortedColorList
                    If item_color.R <> item_color.G OrElse item_color.R <> item_color.B Then
                        hsv = ConvertRGB2HSV(item_color.R, item_color.G, item_color.B)
                        hue = CDec(hsv(0)) : sat = CDec(hsv(1)) : val = CDec(hsv(2))
                        If hue >= 300 AndAlso hue < 360 Then retList.Add(item_color)
                    End If
                Next
        End Select

    End Sub
    ''' <summary>
    ''' Returns {hue in degrees 0 to 360, saturation 0 to 1, value 0 to 1}. Only the hue is used by
    ''' ColorChip_SetList.
    ''' </summary>
    Private Function ConvertRGB2HSV(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer) As Single()
        Dim H As Single
        Dim S As Single
        Dim V As Single
        'Max,Minの計算
        Dim max As Integer = Math.Max(Math.Max(R, G), B)
        Dim min As Integer = Math.Min(Math.Min(R, G), B)

        '明度(V)を求める
        V = max

        '彩度(S)を求める
        H = (max + min) / 2
        S = max - min

        '色相(H)を求める
        '最大値=最小値の時
        If max = min Then
            ' For a gray (max = min) the hue is 0. The callers filter out R=G=B before converting,
            ' so this branch is not reached from ColorChip_SetList.
            H = 0
            'Rが最大の場合
        ElseIf max = R Then
            H = 60 * ((G - B) / (max - min))
            'Gが最大の場合
        ElseIf max = G Then
            H = 60 * ((B - R) / (max - min)) + 120
            'Bが最大の場合
        ElseIf max = B Then
            H = 60 * ((R - G) / (max - min)) + 240

        End If
        'マイナスの場合
        If H < 0 Then
            ' A red-dominant color with B > G gives a negative hue. For example, (255,0,128) gives
            ' 60*(0-128)/255 ≈ -30.1, which wraps to about 329.9 (group 7).
            H = 360 + H
        End If

        '彩度(S)を求める
        If max = 0 Then
            S = 0
        Else
            S = (max - min) / max
        End If

        V = max / 255


        Dim ret() As Single = New Single() {H, S, V}
        Return ret
    End Function
    ''' <summary>
    ''' Adds one ColorChip per color with a Click handler. When mode is -1 no flow break is set;
    ''' otherwise the last chip of the list ends its column. An empty list adds nothing and sets no
    ''' break, so the next group continues in the same column.
    ''' </summary>
    Private Sub ColorChip_Disp(mode As Integer, flp As FlowLayoutPanel, targetList As List(Of Color))
        Dim ii As Integer = 0
        flp.SuspendLayout()
        For Each wColor In targetList

            ' The color goes to its HTML form and back, and the chip is then built from the
            ' resulting name with Color.FromName.
            Dim w_color As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml(System.Drawing.ColorTranslator.ToHtml(wColor).Replace("#", "0x"))

            Dim chip As New ColorChip(System.Drawing.Color.FromName(w_color.Name))

            flp.Controls.Add(chip)
            AddHandler chip.Click, AddressOf ColorChip_Click

            ii += 1
            If mode > -1 AndAlso ii = targetList.Count Then
                flp.SetFlowBreak(chip, True)
            End If
        Next
        flp.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Comparison for List.Sort that orders by R+G+B, largest first. For x = White (sum 765) and y
    ''' = Black (sum 0) it returns 0-765 = -765, so White sorts before Black.
    ''' </summary>
    Shared Function Hikaku(ByVal x As Color, ByVal y As Color) As Single

        Dim cxx As Color = Color.FromArgb(x.A, x.R, x.G, x.B)
        Dim cyy As Color = Color.FromArgb(y.A, y.R, y.G, y.B)

        Dim xr As Single = cxx.R
        Dim xb As Single = cxx.B
        Dim xv As Single = cxx.G
        Dim yr As Single = cyy.R
        Dim yb As Single = cyy.B
        Dim yv As Single = cyy.G


        '引く数
        Dim wc As Single
        wc = xr + xv + xb
        '引かれる数
        Dim wy As Single
        wy = yr + yv + yb


        Return wy - wc
    End Function

    ''' <summary>
    ''' Weighted brightness (R*299 + G*587 + B*114)/1000 selects a readable caption color. Yellow
    ''' (255,255,0) gives ≈ 225.9, above 127.5, so it returns Black.
    ''' </summary>
    Shared Function GetCaptionColor(Source As Color) As Color
        Dim SPrev As Single = Source.R * 299 + Source.G * 587 + Source.B * 114
        SPrev /= 1000.0!

        If SPrev > 127.5! Then
            Return Color.Black
        Else
            Return Color.White
        End If
    End Function

    Private Sub ColorChip_Click(sender As Object, e As EventArgs)
        CollectionSelectChange(sender)
    End Sub
    ''' <summary>
    ''' The panel's Tag holds the currently selected chip, so only one chip is marked at a time. The
    ''' chosen chip's Text is parsed back into a Color with ColorTranslator.FromHtml and stored as
    ''' the working color and name for the checked mode.
    ''' </summary>
    Private Sub CollectionSelectChange(ChoiceColorChip As ColorChip)
        With flpColorCollection1
            .SuspendLayout()
            Dim P_Color As ColorChip = .Tag

            ' 以前の選択項目の反転を解除
            If P_Color IsNot Nothing Then
                P_Color.Selected = False
                .Tag = Nothing
            End If

            'ベタな色呼び出し
            If ChoiceColorChip IsNot Nothing Then

                '新しい選択項目を反転
                ChoiceColorChip.Selected = True
                .Tag = ChoiceColorChip
                .ScrollControlIntoView(ChoiceColorChip)
                If RBtnBack.Checked = True Then
                    R_BackColor = System.Drawing.ColorTranslator.FromHtml(ChoiceColorChip.Text)
                    R_BackColorName = ChoiceColorChip.Text
                    LblBackColor.BackColor = R_BackColor
                    LblBackColor.ForeColor = ChoiceColorChip.ForeColor
                    LblBackColor.Text = ChoiceColorChip.Text
                Else
                    R_ForeColor = System.Drawing.ColorTranslator.FromHtml(ChoiceColorChip.Text)
                    R_ForeColorName = ChoiceColorChip.Text
                    LblForeColor.BackColor = R_ForeColor
                    LblForeColor.ForeColor = ChoiceColorChip.ForeColor
                    LblForeColor.Text = ChoiceColorChip.Text
                End If

                ' The sample label always shows both working colors, so it also reflects the side
                ' that did not change.
                LblSampleDisp.BackColor = R_BackColor
                LblSampleDisp.ForeColor = R_ForeColor

            End If
            .ResumeLayout()
        End With
    End Sub

    Private Sub LblBackColor_Click(sender As Object, e As EventArgs) Handles LblBackColor.Click
        ' PerformClick checks the radio button, so clicking a color label switches the edit mode
        ' through the CheckedChanged handlers.
        RBtnBack.PerformClick()
    End Sub
    Private Sub LblForeColor_Click(sender As Object, e As EventArgs) Handles LblForeColor.Click
        RBtnFore.PerformClick()
    End Sub


    Private Sub RBtnBack_CheckedChanged(sender As Object, e As EventArgs) Handles RBtnBack.CheckedChanged
        Call RBtnBackForeChange()
    End Sub
    Private Sub RBtnFore_CheckedChanged(sender As Object, e As EventArgs) Handles RBtnFore.CheckedChanged
        Call RBtnBackForeChange()
    End Sub

    ''' <summary>
    ''' Moves the four line pictures into a frame around the checked radio button and its color
    ''' label. The frame starts 7 px left of and 5 px above the button, the right line sits 2 px
    ''' past the button, and the bottom line sits 1 px below the label. It then re-highlights the
    ''' chip for the newly active color.
    ''' </summary>
    Private Sub RBtnBackForeChange()
        If Flg_Shown = False Then
            Exit Sub
        End If
        If RBtnBack.Checked Then
            PicLine1.Left = RBtnBack.Left - 7
            PicLine1.Top = RBtnBack.Top - 5
            PicLine1.Height = RBtnBack.Height + LblBackColor.Height + 10

            PicLine2.Left = RBtnBack.Right + 2
            PicLine2.Top = PicLine1.Top
            PicLine2.Height = PicLine1.Height

            PicLineU.Left = PicLine1.Left
            PicLineU.Top = PicLine1.Top
            PicLineU.Width = RBtnBack.Width + 13

            PicLineD.Left = PicLineU.Left
            PicLineD.Top = LblBackColor.Bottom + 1
            PicLineD.Width = PicLineU.Width

        Else
            PicLine1.Left = RBtnFore.Left - 7
            PicLine1.Top = RBtnFore.Top - 5
            PicLine1.Height = RBtnFore.Height + LblForeColor.Height + 10

            PicLine2.Left = RBtnFore.Right + 2
            PicLine2.Top = PicLine1.Top
            PicLine2.Height = PicLine1.Height

            PicLineU.Left = PicLine1.Left
            PicLineU.Top = PicLine1.Top
            PicLineU.Width = RBtnFore.Width + 13

            PicLineD.Left = PicLineU.Left
            PicLineD.Top = LblForeColor.Bottom + 1
            PicLineD.Width = PicLineU.Width

        End If
        Call ColorChip_Hilight()
    End Sub

    ''' <summary>
    ''' Reads srcString as alternating key and value items and returns the value of the first key
    ''' that matches, ignoring case, or an empty string. A trailing key with no value is ignored:
    ''' "Start|F|X" has 3 items, giving 3\2 = 1 pair.
    ''' </summary>
    Private Function GetSplitData(targetKey As String, srcString As String, Optional delimiter As String = "|") As String
        Dim retData As String = ""
        Dim w_data() As String = srcString.Split(delimiter)
        Dim w_pcnt As Integer = w_data.Length \ 2
        If w_pcnt > 0 Then
            For ii As Integer = 0 To w_pcnt - 1
                If w_data(ii * 2).ToLower = targetKey.ToLower Then
                    retData = w_data(ii * 2 + 1)
                    Exit For
                End If
            Next
        End If
        Return retData
    End Function

    ''' <summary>
    ''' Returns the item at targetIndex, or an empty string when the index is beyond the end. Any
    ''' exception, for example from a negative index, is caught and also yields an empty string.
    ''' </summary>
    Private Function GetSplitData(targetIndex As Integer, srcString As String, Optional delimiter As String = "|") As String
        Dim retData As String = ""
        Try
            Dim w_data() As String = srcString.Split(delimiter)
            If targetIndex < w_data.Length Then
                retData = w_data(targetIndex)
            End If
        Catch ex As Exception

        End Try
        Return retData
    End Function
End Class
