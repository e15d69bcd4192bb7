''' <summary>
''' Modal date picker built on a 7-column by 6-row DataGridView. Load sizes the grid, fills it for
''' the target date's month, and keeps the form inside the working area of the screen under the
''' requested point. The displayed month is held in CalendarYear and CalendarMonth, and the previous
''' and next buttons shift it and redraw. A click or Enter on a non-blank cell sets ResultMode to
''' "OK" and ResultDate to the shown month and the cell's day, then closes. Esc or any other close
''' keeps the "Cancel" and target date set in the constructor.
''' </summary>
Public Class PwCalendar

    '=========================================================
    'PwCalendar.vb
    '---------------------------------------------------------
    '機能：カレンダーから日付を選択する（ShowDialog で表示）
    '      日付をクリック（または Enter）で確定、Esc で選択せずに閉じる
    '入力：
    '           proc            処理分岐（未使用）
    '           targetDate      初期表示日
    '           top             表示位置（画面の上端からの座標）
    '           left            表示位置（画面の左端からの座標）
    '           option1,2       予備
    '---------------------------------------------------------
    '返　送：ResultMode  "OK"：日付を選択した　"Cancel"：選択せずに閉じた
    '        ResultDate  選択した日付
    '=========================================================

    Public ResultMode As String = ""
    Public ResultDate As Date

    Private Const CalendarBoxCount As Integer = 42          '６週 × ７日
    Private ColWidth01 As Int32 = 34                        '日付の幅
    Private RowHeight01 As Int32 = 26                       '日付の高さ
    Private CalendarYear As Integer                         '表示中の年
    Private CalendarMonth As Integer                        '表示中の月

    '引数変数
    Private R_Proc As String = ""
    Private R_TargetDate As Date
    Private R_Top As Integer
    Private R_Left As Integer
    Private R_Option1 As String = ""
    Private R_Option2 As String = ""

    Public Sub New(ByVal proc As String, ByVal targetDate As Date, ByVal top As Integer, ByVal left As Integer,
                   Optional ByVal option1 As String = "", Optional ByVal option2 As String = "")
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        R_Proc = proc
        ' .Date drops the time part, so ResultDate on cancel and the selection comparison use a
        ' bare day.
        R_TargetDate = targetDate.Date
        R_Top = top
        R_Left = left
        R_Option1 = option1
        R_Option2 = option2

        ResultMode = "Cancel"
        ResultDate = R_TargetDate
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call GridCal_Init()

        CalendarYear = R_TargetDate.Year
        CalendarMonth = R_TargetDate.Month
        Call GridCal_Disp()

        '表示位置（画面からはみ出さないように調整）
        Dim wArea As Rectangle = Screen.FromPoint(New Point(R_Left, R_Top)).WorkingArea
        ' The position is clamped on both sides. For example, left 1800 with width 260 and a
        ' working area whose right edge is 1920 gives Min(1800, 1660) = 1660.
        Me.Left = Math.Max(wArea.Left, Math.Min(R_Left, wArea.Right - Me.Width))
        Me.Top = Math.Max(wArea.Top, Math.Min(R_Top, wArea.Bottom - Me.Height))
    End Sub

    Private Sub GridCal_Init()
        Dim WeekText As String() = {"日", "月", "火", "水", "木", "金", "土"}
        With GridCal
            .ColumnCount = WeekText.Length
            For iCol As Integer = 0 To .ColumnCount - 1
                .Columns(iCol).HeaderText = WeekText(iCol)
                .Columns(iCol).Width = ColWidth01
                .Columns(iCol).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(iCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(iCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next
            '日曜：赤　土曜：青
            .Columns(0).DefaultCellStyle.ForeColor = Color.Red
            .Columns(0).HeaderCell.Style.ForeColor = Color.Red
            .Columns(6).DefaultCellStyle.ForeColor = Color.Blue
            .Columns(6).HeaderCell.Style.ForeColor = Color.Blue
            .ColumnHeadersHeight = RowHeight01 - 4
            ' 42 \ 7 gives 6 rows, which is enough for any month; a 31-day month starting on
            ' Saturday spans six weeks.
            .RowCount = CalendarBoxCount \ 7
            For iRow As Integer = 0 To .RowCount - 1
                .Rows(iRow).Height = RowHeight01
            Next
            .Width = ColWidth01 * 7 + 2
            .Height = .ColumnHeadersHeight + RowHeight01 * .RowCount + 2
        End With
        Me.ClientSize = New Size(GridCal.Right + 3, GridCal.Bottom + 3)
    End Sub

    Private Sub GridCal_Disp()
        LblMonth.Text = CalendarYear & "年 " & CalendarMonth & "月"

        Dim FirstDay As New Date(CalendarYear, CalendarMonth, 1)
        ' DayOfWeek numbers Sunday as 0, which matches column 0 ("日").
        Dim FirstWeek As Integer = FirstDay.DayOfWeek                           'その月の１日の曜日位置
        Dim DayCount As Integer = Date.DaysInMonth(CalendarYear, CalendarMonth)

        For Idx As Integer = 0 To CalendarBoxCount - 1
            ' Cell index to day: if the month starts on Wednesday (FirstWeek 3), indexes 0 to 2
            ' give days of 0 or less and stay blank, and index 3 is day 1 at column 3, row 0.
            Dim wDay As Integer = Idx - FirstWeek + 1
            With GridCal.Item(Idx Mod 7, Idx \ 7)
                .Value = If(wDay >= 1 AndAlso wDay <= DayCount, CStr(wDay), "")
                '今日の日付は背景色を変える
                .Style.BackColor = If(FirstDay.AddDays(wDay - 1) = Now.Date AndAlso .Value <> "", Color.LightYellow, Color.Empty)
            End With
        Next

        '初期表示日（表示中の月でなければ１日）を選択
        Dim SelectDay As Integer = If(R_TargetDate.Year = CalendarYear AndAlso R_TargetDate.Month = CalendarMonth, R_TargetDate.Day, 1)
        ' The same index mapping finds the cell to select. Any month other than the target's
        ' selects day 1.
        Dim SelectIdx As Integer = FirstWeek + SelectDay - 1
        GridCal.CurrentCell = GridCal.Item(SelectIdx Mod 7, SelectIdx \ 7)
    End Sub

    Private Sub BtnPrev_Click(sender As Object, e As EventArgs) Handles BtnPrev.Click
        Call Calendar_MonthChange(-1)
    End Sub

    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        Call Calendar_MonthChange(1)
    End Sub

    Private Sub Calendar_MonthChange(ByVal addMonth As Integer)
        ' Counting from day 1 keeps AddMonths from clamping the day; December plus 1 gives January
        ' of the next year.
        Dim NewMonth As Date = New Date(CalendarYear, CalendarMonth, 1).AddMonths(addMonth)
        CalendarYear = NewMonth.Year
        CalendarMonth = NewMonth.Month
        Call GridCal_Disp()
        GridCal.Focus()
    End Sub

    Private Sub GridCal_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridCal.CellClick
        '日付をクリックで確定（空欄・見出しは無視）
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        Call DateFix(GridCal.Item(e.ColumnIndex, e.RowIndex))
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter         '選択中の日付で確定
                ' Enter is consumed even when no cell is current, so the grid never receives it
                ' and never moves down a row.
                If GridCal.CurrentCell IsNot Nothing Then Call DateFix(GridCal.CurrentCell)
                Return True
            Case Keys.Escape        '選択せずに閉じる
                Me.Close()
                Return True
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub DateFix(ByVal targetCell As DataGridViewCell)
        Dim wDay As String = CStr(targetCell.Value)
        ' Blank cells lie outside the month. Returning here leaves the picker open with ResultMode
        ' unchanged.
        If wDay = "" Then Exit Sub

        ResultMode = "OK"
        ResultDate = New Date(CalendarYear, CalendarMonth, CInt(wDay))
        Me.Close()
    End Sub

End Class
