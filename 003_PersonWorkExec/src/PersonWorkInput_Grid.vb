' Displays and edits one month of per-day name entries in GridMain, using one of three layouts.
' When Ini_InputMode is 1, the grid is a two-half list: days 1–15 on the left and days 16–31 on
' the right. Otherwise it is a week calendar, with 3 rows per week when ChkCalendarSeparate is
' checked and 4 rows per week when it is not. GridMain_Disp resets rows and styles, then calls
' GridMain_DateDisp, which sets the Calendar* fields and the date cells, then GridMain_NameDisp,
' which reads those same fields, so the order matters. PersonHoliday and PersonDisp are indexed by
' (block, day-1): block 0 is the shown month, 2 is read for leading days before day 1 and 1 for
' trailing days after the month end. The painting, mouse and key handlers merge header cells,
' build the MenuMain context menu and route Ctrl+V and Delete.
Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form

#Region "クラス変数定義"

#End Region

#Region "スケール変更"
    ''' <summary>
    ''' In mode 1 each column is scaled from its own base width ColWidth02(index); in the other
    ''' modes every column shares ColWidth01All. Font size and row height are multiplied by
    ''' Grid_Scale in both cases, so a base row height of 20 at scale 1.5 becomes 30.
    ''' </summary>
    Private Sub GridMain_ScaleChange()
        Try
            ' The grid stays hidden while every column, row and the font are changed, and the
            ' Finally block shows it again whichever path is taken.
            GridMain.Visible = False

            If Me.Ini_InputMode = 1 Then
                For index = 0 To GridMain.ColumnCount - 1
                    GridMain.Columns(index).Width = ColWidth02(index) * Me.Grid_Scale
                Next

                GridMain.Font = New Font(Me.Grid_FontName, Convert.ToSingle(Me.Grid_FontSize2) * Me.Grid_Scale)
                For index = 0 To GridMain.RowCount - 1
                    GridMain.Rows(index).Height = Me.Grid_RowHeight2 * Me.Grid_Scale
                Next

            Else

                For index = 0 To GridMain.ColumnCount - 1
                    GridMain.Columns(index).Width = ColWidth01All * Me.Grid_Scale
                Next

                GridMain.Font = New Font(Me.Grid_FontName, Convert.ToSingle(Me.Grid_FontSize) * Me.Grid_Scale)
                For index = 0 To GridMain.RowCount - 1
                    GridMain.Rows(index).Height = Me.Grid_RowHeight * Me.Grid_Scale
                Next

            End If

        Catch ex As Exception
            ' Any exception abandons the rescale partway through, but Finally still runs, so the
            ' grid does not stay hidden.
            Return
        Finally
            GridMain.Visible = True
        End Try
    End Sub
#End Region

#Region "日付設定"
    ''' <summary>
    ''' Derives the year, month, day count, first day and first-day weekday from startDate, then
    ''' writes day number, weekday, holiday marker and colour into the date cells of the current
    ''' layout. GridMain_NameDisp later relies on these fields.
    ''' </summary>
    Private Sub GridMain_DateDisp(ByVal startDate As DateTime)

        Me.CalendarYear = startDate.Year
        Me.CalendarMonth = startDate.Month
        Me.CalendarDayCount = System.DateTime.DaysInMonth(Me.CalendarYear, Me.CalendarMonth)

        Me.CalendarStartDay = DateSerial(Me.CalendarYear, Me.CalendarMonth, 1)

        ' This is the 1-based position of day 1 within the week. For a month that starts on a
        ' Wednesday it is 4 with a Sunday start and 3 with a Monday start. The calendar loops
        ' below use it to place day 1 in the correct box.
        Me.CalendarFirstWeek = Weekday(Me.CalendarStartDay, If(Me.IsMondayStart, FirstDayOfWeek.Monday, FirstDayOfWeek.Sunday))

        Dim rowIndex As Integer
        Dim ColMerge1 As Integer
        Dim ColMerge2 As Integer
        Dim ColHall As Integer
        Dim ColWeek As Integer
        Dim ColDate As Integer
        Dim KeyOfs As Integer
        Dim dt As DateTime
        Dim Mycolor As Color

        ' When a day's holiday entry has Name1 or Name2 equal to Hallyday, HallDispName is written
        ' into that day's hall column.
        Dim Hallyday As String = Me.PersonWorkConfig.M90_yobi23
        Dim HallDispName As String = Me.PersonWorkConfig.M90_yobi24

        If Me.Ini_InputMode = 1 Then

            ' Days 1–15 fill rows 0–14 of the left half, and days 16–31 fill rows 0–15 of the
            ' right half, which is offset by 9 columns. For example, day 20 goes to row 4, with
            ' its day number in column 10 and its date key in column 17.
            For index As Integer = 1 To Me.CalendarDayCount
                If index <= 15 Then
                    rowIndex = index - 1
                    ColMerge1 = 1
                    ColMerge2 = 0
                    ColHall = 2
                    ColWeek = 3
                    ColDate = 8
                Else
                    rowIndex = index - 16
                    ColMerge1 = 10
                    ColMerge2 = 9
                    ColHall = 11
                    ColWeek = 12
                    ColDate = 17
                End If

                KeyOfs = index

                dt = Me.CalendarStartDay.AddDays(KeyOfs - 1)

                ' The first index 0 selects the shown month, and dt.Day - 1 turns the day number
                ' into a zero-based slot.
                With Me.PersonHoliday(0, dt.Day - 1)
                    ' A holiday is coloured red and also gets the M90_yobi22 text in column 0 or
                    ' 9. Any other day is coloured by weekday: red for Sunday, blue for Saturday
                    ' and black otherwise. The same colour is then applied to the day, hall and
                    ' weekday cells.
                    If .IsHoliday = True Then
                        Mycolor = Color.Red
                        GridMain(ColMerge2, rowIndex).Style.ForeColor = Mycolor
                        GridMain(ColMerge2, rowIndex).Value = Me.PersonWorkConfig.M90_yobi22
                    Else

                        Select Case dt.DayOfWeek
                            Case DayOfWeek.Sunday
                                Mycolor = Color.Red

                            Case DayOfWeek.Saturday
                                Mycolor = Color.Blue

                            Case Else
                                Mycolor = Color.Black

                        End Select

                    End If

                    GridMain(ColMerge1, rowIndex).Style.ForeColor = Mycolor
                    GridMain(ColMerge1, rowIndex).Value = CType(dt.Day, String)

                    If (.Name1 = Hallyday) OrElse (.Name2 = Hallyday) Then
                        GridMain(ColHall, rowIndex).Style.ForeColor = Mycolor
                        GridMain(ColHall, rowIndex).Value = HallDispName
                    End If

                    GridMain(ColWeek, rowIndex).Style.ForeColor = Mycolor
                    GridMain(ColWeek, rowIndex).Value = dt.ToString("ddd")

                    ' The full date in column 8 or 17 marks the row as a real day.
                    ' GridMain_CellMouseClick offers the name menu only where this cell is
                    ' non-empty.
                    GridMain(ColDate, rowIndex).Value = dt.ToString("yyyy/MM/dd")
                End With

            Next

            ' Row 15 of the left half never holds a day, because the left half only has 15 days,
            ' so columns 0–7 of that row are painted in the grid colour as filler.
            rowIndex = 15
            For index = 0 To 7
                GridMain(index, rowIndex).Style.BackColor = GridMain.GridColor
            Next

            ' Right-half rows after the last day are filled the same way. For a 30-day month only
            ' day slot 31 (row 15) is filled; for a 28-day month rows 13–15 are. When the month
            ' has 31 days, the loop body never runs.
            For For1 = Me.CalendarDayCount + 1 To 31
                rowIndex = For1 - 16
                For index = 9 To 16
                    GridMain(index, rowIndex).Style.BackColor = GridMain.GridColor
                Next
            Next

            ' Only day 31 uses row 15, so the row is hidden in every shorter month.
            If Me.CalendarDayCount < 31 Then
                GridMain.Rows(15).Visible = False
            End If

        Else
            ' This counts the calendar weeks the month spans, which is 4 to 6. The sixth-week rows
            ' are shown only when it is 6.
            Dim WeekCount As Integer = GetWeeks(Me.CalendarYear, Me.CalendarMonth)

            If ChkCalendarSeparate.Checked = True Then

                ' Each box is one day of the week grid. The week is inDx \ 7 and each week uses 3
                ' rows. Column inDx Mod 7 holds the first group and column 7 + inDx Mod 7 holds
                ' the second. KeyOfs is the day number: with CalendarFirstWeek 4, box 3 gets day 1
                ' and box 0 gets -2, which is three days before the 1st.
                For inDx = 0 To CalendarBoxCount - 1
                    rowIndex = (inDx \ 7) * 3
                    ColDate = inDx Mod 7
                    KeyOfs = inDx - Me.CalendarFirstWeek + 2

                    dt = Me.CalendarStartDay.AddDays(KeyOfs - 1)

                    ' Boxes outside 1..CalendarDayCount show the neighbouring month's day number
                    ' in paler colours.
                    If KeyOfs >= 1 AndAlso KeyOfs <= Me.CalendarDayCount Then

                        If Me.PersonHoliday(0, dt.Day - 1).IsHoliday = True Then
                            Mycolor = Color.Red

                        Else

                            Select Case dt.DayOfWeek
                                Case DayOfWeek.Sunday
                                    Mycolor = Color.Red

                                Case DayOfWeek.Saturday
                                    Mycolor = Color.Blue

                                Case Else
                                    Mycolor = Color.Black

                            End Select
                        End If

                        GridMain(ColDate, rowIndex).Style.ForeColor = Mycolor
                        GridMain(ColDate, rowIndex).Value = CType(dt.Day, String)

                        GridMain(7 + ColDate, rowIndex).Style.ForeColor = Mycolor
                        GridMain(7 + ColDate, rowIndex).Value = CType(dt.Day, String)

                    Else
                        ' Leading boxes (KeyOfs <= 0) read holiday block 2 and trailing boxes read
                        ' block 1. Because dt has already moved into that month, dt.Day - 1
                        ' indexes that month's own days.
                        Dim shadow As Integer = If(KeyOfs <= 0, 2, 1)

                        If Me.PersonHoliday(shadow, dt.Day - 1).IsHoliday = True Then
                            Mycolor = ColorTranslator.FromHtml("#FFA0A0")

                        Else
                            Select Case dt.DayOfWeek
                                Case DayOfWeek.Sunday
                                    Mycolor = ColorTranslator.FromHtml("#FFA0A0")

                                Case DayOfWeek.Saturday
                                    Mycolor = ColorTranslator.FromHtml("#A0A0FF")

                                Case Else
                                    Mycolor = ColorTranslator.FromHtml("#A0A0A0")

                            End Select
                        End If

                        GridMain(ColDate, rowIndex).Style.ForeColor = Mycolor
                        GridMain(ColDate, rowIndex).Value = CType(dt.Day, String)

                        GridMain(7 + ColDate, rowIndex).Style.ForeColor = Mycolor
                        GridMain(7 + ColDate, rowIndex).Value = CType(dt.Day, String)

                    End If

                Next

                ' Five weeks of 3 rows use rows 0–14, so rows 15 and later belong to a sixth week.
                For index = 15 To GridMain.RowCount - 1
                    GridMain.Rows(index).Visible = If(WeekCount = 6, True, False)
                Next

            Else

                ' In this layout each week is a 4-row block and each day is two adjacent columns,
                ' with ColDate always the even one. Box 9, for example, is row 4 and column 4.
                For inDx = 0 To CalendarBoxCount - 1
                    rowIndex = (inDx \ 7) * 4
                    ColDate = (inDx Mod 7) * 2
                    KeyOfs = inDx - Me.CalendarFirstWeek + 2

                    dt = Me.CalendarStartDay.AddDays(KeyOfs - 1)

                    If KeyOfs >= 1 AndAlso KeyOfs <= Me.CalendarDayCount Then

                        If Me.PersonHoliday(0, dt.Day - 1).IsHoliday = True Then
                            Mycolor = Color.Red

                        Else

                            Select Case dt.DayOfWeek
                                Case DayOfWeek.Sunday
                                    Mycolor = Color.Red

                                Case DayOfWeek.Saturday
                                    Mycolor = Color.Blue

                                Case Else
                                    Mycolor = Color.Black

                            End Select
                        End If

                        GridMain(ColDate, rowIndex).Style.ForeColor = Mycolor
                        GridMain(ColDate, rowIndex).Value = CType(dt.Day, String)

                    Else
                        Dim shadow As Integer = If(KeyOfs <= 0, 2, 1)

                        If Me.PersonHoliday(shadow, dt.Day - 1).IsHoliday = True Then
                            Mycolor = ColorTranslator.FromHtml("#FFA0A0")

                        Else
                            Select Case dt.DayOfWeek
                                Case DayOfWeek.Sunday
                                    Mycolor = ColorTranslator.FromHtml("#FFA0A0")

                                Case DayOfWeek.Saturday
                                    Mycolor = ColorTranslator.FromHtml("#A0A0FF")

                                Case Else
                                    Mycolor = ColorTranslator.FromHtml("#A0A0A0")

                            End Select
                        End If

                        GridMain(ColDate, rowIndex).Style.ForeColor = Mycolor
                        GridMain(ColDate, rowIndex).Value = CType(dt.Day, String)

                    End If

                Next

                ' Five weeks of 4 rows use rows 0–19, so rows 20 and later are the sixth week.
                For index = 20 To GridMain.RowCount - 1
                    GridMain.Rows(index).Visible = If(WeekCount = 6, True, False)
                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the name cells with PersonDisp names for the layout chosen by GridMain_DateDisp. Each
    ''' cell is coloured Color_Upd when its matching UpdFlg is set and Color_Normal otherwise.
    ''' </summary>
    Private Sub GridMain_NameDisp()
        Dim rowIndex As Integer
        Dim ColGridStart As Integer
        Dim ColGridName01 As Integer
        Dim ColGridName02 As Integer
        Dim ColGridName03 As Integer
        Dim ColDate As Integer
        Dim KeyOfs As Integer
        Dim dt As DateTime

        If Me.Ini_InputMode = 1 Then

            ' In the list layout, day index i uses PersonDisp(0, i - 1). Col1 names go to columns
            ' 4–5 (or 13–14) and Col2 names go to columns 6–7 (or 15–16).
            For index As Integer = 1 To Me.CalendarDayCount
                If index <= 15 Then
                    rowIndex = index - 1
                    ColGridStart = 4
                    ColGridName01 = 5
                    ColGridName02 = 6
                    ColGridName03 = 7
                Else
                    rowIndex = index - 16
                    ColGridStart = 13
                    ColGridName01 = 14
                    ColGridName02 = 15
                    ColGridName03 = 16
                End If

                With GridMain

                    KeyOfs = index - 1

                    .Item(ColGridStart, rowIndex).Value = Me.PersonDisp(0, KeyOfs).Col1_Name(0)
                    .Item(ColGridStart, rowIndex).Style.ForeColor = If(Me.PersonDisp(0, KeyOfs).Col1_UpdFlg(0), Me.Color_Upd, Me.Color_Normal)

                    .Item(ColGridName01, rowIndex).Value = Me.PersonDisp(0, KeyOfs).Col1_Name(1)
                    .Item(ColGridName01, rowIndex).Style.ForeColor = If(Me.PersonDisp(0, KeyOfs).Col1_UpdFlg(1), Me.Color_Upd, Me.Color_Normal)

                    .Item(ColGridName02, rowIndex).Value = Me.PersonDisp(0, KeyOfs).Col2_Name(0)
                    .Item(ColGridName02, rowIndex).Style.ForeColor = If(Me.PersonDisp(0, KeyOfs).Col2_UpdFlg(0), Me.Color_Upd, Me.Color_Normal)

                    .Item(ColGridName03, rowIndex).Value = Me.PersonDisp(0, KeyOfs).Col2_Name(1)
                    .Item(ColGridName03, rowIndex).Style.ForeColor = If(Me.PersonDisp(0, KeyOfs).Col2_UpdFlg(1), Me.Color_Upd, Me.Color_Normal)

                End With

            Next

        Else

            If ChkCalendarSeparate.Checked = True Then

                For inDx = 0 To CalendarBoxCount - 1
                    rowIndex = (inDx \ 7) * 3
                    ColDate = inDx Mod 7
                    ' The same box-to-day mapping as GridMain_DateDisp is used here, so names line
                    ' up under the date written in row rowIndex.
                    KeyOfs = inDx - Me.CalendarFirstWeek + 2

                    Dim shadow As Integer
                    Dim indexDxx As Integer

                    dt = Me.CalendarStartDay.AddDays(KeyOfs - 1)

                    ' An in-month day uses block 0 and slot KeyOfs - 1. A neighbouring-month day
                    ' uses block 2 (leading) or block 1 (trailing) and that month's own dt.Day -
                    ' 1.
                    If KeyOfs >= 1 AndAlso KeyOfs <= Me.CalendarDayCount Then
                        shadow = 0
                        indexDxx = KeyOfs - 1
                    Else
                        shadow = If(KeyOfs <= 0, 2, 1)
                        indexDxx = dt.Day - 1
                    End If

                    With GridMain
                        ' Col1 names occupy the two rows under the date in the first column group,
                        ' and Col2 names occupy the same rows in the second group 7 columns to the
                        ' right.
                        .Item(ColDate, rowIndex + 1).Value = Me.PersonDisp(shadow, indexDxx).Col1_Name(0)
                        .Item(ColDate, rowIndex + 1).Style.ForeColor = If(Me.PersonDisp(shadow, indexDxx).Col1_UpdFlg(0), Me.Color_Upd, Me.Color_Normal)

                        .Item(ColDate, rowIndex + 2).Value = Me.PersonDisp(shadow, indexDxx).Col1_Name(1)
                        .Item(ColDate, rowIndex + 2).Style.ForeColor = If(Me.PersonDisp(shadow, indexDxx).Col1_UpdFlg(1), Me.Color_Upd, Me.Color_Normal)


                        With GridMain.Item(7 + ColDate, rowIndex + 1)
                            .Value = Me.PersonDisp(shadow, indexDxx).Col2_Name(0)
                            .Style.ForeColor = If(Me.PersonDisp(shadow, indexDxx).Col2_UpdFlg(0), Me.Color_Upd, Me.Color_Normal)
                        End With

                        With GridMain.Item(7 + ColDate, rowIndex + 2)
                            .Value = Me.PersonDisp(shadow, indexDxx).Col2_Name(1)
                            .Style.ForeColor = If(Me.PersonDisp(shadow, indexDxx).Col2_UpdFlg(1), Me.Color_Upd, Me.Color_Normal)
                        End With

                    End With

                Next

            Else

                ' In the 4-row layout, row +1 holds the WorkTitle labels set by GridMain_Disp.
                ' Names therefore go in rows +2 and +3, with Col1 in the even column and Col2 in
                ' the odd one.
                For inDx = 0 To CalendarBoxCount - 1
                    rowIndex = (inDx \ 7) * 4
                    ColDate = (inDx Mod 7) * 2
                    KeyOfs = inDx - Me.CalendarFirstWeek + 2

                    Dim shadow As Integer
                    Dim indexDxx As Integer

                    dt = Me.CalendarStartDay.AddDays(KeyOfs - 1)

                    If KeyOfs >= 1 AndAlso KeyOfs <= Me.CalendarDayCount Then
                        shadow = 0
                        indexDxx = KeyOfs - 1
                    Else
                        shadow = If(KeyOfs <= 0, 2, 1)
                        indexDxx = dt.Day - 1
                    End If

                    With GridMain
                        .Item(ColDate, rowIndex + 2).Value = Me.PersonDisp(shadow, indexDxx).Col1_Name(0)
                        .Item(ColDate, rowIndex + 2).Style.ForeColor = If(Me.PersonDisp(shadow, indexDxx).Col1_UpdFlg(0), Me.Color_Upd, Me.Color_Normal)

                        .Item(ColDate, rowIndex + 3).Value = Me.PersonDisp(shadow, indexDxx).Col1_Name(1)
                        .Item(ColDate, rowIndex + 3).Style.ForeColor = If(Me.PersonDisp(shadow, indexDxx).Col1_UpdFlg(1), Me.Color_Upd, Me.Color_Normal)


                        With .Item(ColDate + 1, rowIndex + 2)
                            .Value = Me.PersonDisp(shadow, indexDxx).Col2_Name(0)
                            .Style.ForeColor = If(Me.PersonDisp(shadow, indexDxx).Col2_UpdFlg(0), Me.Color_Upd, Me.Color_Normal)
                        End With

                        With .Item(ColDate + 1, rowIndex + 3)
                            .Value = Me.PersonDisp(shadow, indexDxx).Col2_Name(1)
                            .Style.ForeColor = If(Me.PersonDisp(shadow, indexDxx).Col2_UpdFlg(1), Me.Color_Upd, Me.Color_Normal)
                        End With

                    End With

                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Redraws the whole grid for TargetDate inside SuspendLayout/ResumeLayout and clears the
    ''' status text first. In each layout it prepares rows and styles before calling
    ''' GridMain_DateDisp and then GridMain_NameDisp.
    ''' </summary>
    Private Sub GridMain_Disp(Optional ByVal mode As String = "")
        Dim rowIndex As Integer
        Dim ColIndex As Integer

        GridMain.SuspendLayout()

        StatusMessage.Text = ""

        If Me.Ini_InputMode = 1 Then
            ' The list layout is rebuilt from 16 fresh rows (15 day rows plus the day-31 row), so
            ' the filler back colours of a previous month are not carried over.
            GridMain.Rows.Clear()
            GridMain.RowCount = 16

            For index = 0 To GridMain.RowCount - 1
                GridMain.Rows(index).Height = Me.Grid_RowHeight2 * Me.Grid_Scale

            Next

            GridMain_DateDisp(TargetDate)
            GridMain_NameDisp()

        Else

            ' The bold font copies the current grid font's name and size, so it follows any
            ' scaling already applied.
            Dim fontNormal = GridMain.Font
            Dim fontBold As New Font(fontNormal.Name, fontNormal.Size, FontStyle.[Bold])

            For index = 0 To GridMain.RowCount - 1
                GridMain.Rows(index).Height = Me.Grid_RowHeight * Me.Grid_Scale

                ' In the 3-row layout, row 0 of each block is the bold date row on Color_Back2.
                ' Rows 1 and 2 have their values emptied and their back colour reset, ready for
                ' GridMain_NameDisp.
                If ChkCalendarSeparate.Checked = True Then
                    rowIndex = index Mod 3

                    Select Case rowIndex
                        Case 0
                            GridMain.Rows(index).DefaultCellStyle.BackColor = Me.Color_Back2
                            GridMain.Rows(index).DefaultCellStyle.Font = fontBold

                        Case 1, 2
                            For jindex = 0 To GridMain.ColumnCount - 1
                                GridMain(jindex, index).Style.BackColor = GridMain.DefaultCellStyle.BackColor
                                GridMain(jindex, index).Value = ""
                            Next

                    End Select
                Else
                    ' In the 4-row layout, row 0 is the date row, row 1 gets the
                    ' WorkTitle1/WorkTitle2 labels for each day's column pair, and rows 2 and 3
                    ' are emptied for the names.
                    rowIndex = index Mod 4

                    Select Case rowIndex
                        Case 0
                            GridMain.Rows(index).DefaultCellStyle.BackColor = Me.Color_Back2

                        Case 1
                            For ColIndex = 0 To 6
                                GridMain(ColIndex * 2, index).Value = Me.WorkTitle1
                                GridMain(ColIndex * 2 + 1, index).Value = Me.WorkTitle2
                            Next


                        Case 2
                            For ColIndex = 0 To 6
                                GridMain(ColIndex * 2, index).Value = ""
                                GridMain(ColIndex * 2 + 1, index).Value = ""
                            Next

                        Case 3
                            For ColIndex = 0 To 6
                                GridMain(ColIndex * 2, index).Value = ""
                                GridMain(ColIndex * 2 + 1, index).Value = ""
                            Next

                    End Select
                End If

            Next

            GridMain_DateDisp(TargetDate)
            GridMain_NameDisp()


        End If

        ' No cell is left current or highlighted after the refresh.
        GridMain.CurrentCell = Nothing

        GridMain.ResumeLayout()
    End Sub


    ''' <summary>
    ''' Both dates use the same first-day-of-week as the calendar layout, with the FirstDay rule, so
    ''' the week-number difference plus one is the number of grid rows of weeks. For example, a
    ''' 31-day month that starts on a Saturday with a Sunday start spans 6 weeks: {1}, {2–8},
    ''' {9–15}, {16–22}, {23–29}, {30–31}.
    ''' </summary>
    Private Function GetWeeks(ByVal year As Integer, ByVal month As Integer) As Integer
        ' 指定した年月の初日と末日を取得
        Dim startDate As New DateTime(year, month, 1)
        Dim endDate As New DateTime(year, month, DateTime.DaysInMonth(year, month))

        ' カレンダーを使用して週数を計算
        Dim myCalendar As System.Globalization.Calendar = System.Globalization.CultureInfo.CurrentCulture.Calendar
        Dim startWeekNumber As Integer = myCalendar.GetWeekOfYear(startDate, System.Globalization.CalendarWeekRule.FirstDay, If(Me.IsMondayStart, DayOfWeek.Monday, DayOfWeek.Sunday))
        Dim endWeekNumber As Integer = myCalendar.GetWeekOfYear(endDate, System.Globalization.CalendarWeekRule.FirstDay, If(Me.IsMondayStart, DayOfWeek.Monday, DayOfWeek.Sunday))

        ' 週数を返す
        Return endWeekNumber - startWeekNumber + 1
    End Function

#End Region

#Region "セルヘッダークリック"
    ''' <summary>
    ''' The header event has RowIndex -1, so the call lands in the header-menu branch of
    ''' GridMain_CellMouseClick. The Visible check keeps the menu from being rebuilt when it is
    ''' already open.
    ''' </summary>
    Private Sub GridMain_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridMain.ColumnHeaderMouseClick
        '列見出しの右クリックで CellMouseClick が発生しない環境（Mono）でもメニューを開く
        If e.Button = MouseButtons.Right AndAlso Not MenuMain.Visible Then GridMain_CellMouseClick(sender, e)
    End Sub
#End Region

#Region "セル描画"
    ''' <summary>
    ''' Paints merged-looking cells by hand. irekae paints one cell across itself and the next
    ''' column; sen paints only the cell itself. Every cell marked Handled gets no default painting,
    ''' so the partner column of a merged pair shows only what its left neighbour drew. In the
    ''' separate calendar layout, and in the name rows of the 4-row layout, default painting is
    ''' used.
    ''' </summary>
    Private Sub GridMain_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles GridMain.CellPainting
        Dim irekae As Boolean = False
        Dim sen As Boolean = False
        Dim fstyle As FontStyle
        Dim IsVerticalSenOn As Boolean = False

        If Me.Ini_InputMode = 1 Then

            If e.RowIndex < 0 Then
                e.Handled = True
                Select Case e.ColumnIndex
                    ' List-layout header columns 4, 6, 13 and 15 each span their right neighbour,
                    ' whose own painting is suppressed below. Column 6 also gets the thicker
                    ' divider line.
                    Case 4, 6, 13, 15
                        irekae = True
                        If GridMain.ColumnCount < Me.BodyCols02 Then
                            Exit Sub
                        ElseIf e.ColumnIndex = 6 Then
                            IsVerticalSenOn = True
                        End If

                    Case 5, 7, 14, 16
                        ' 無処理

                    Case Else
                        sen = True
                End Select
            End If

            fstyle = FontStyle.Regular


        ElseIf ChkCalendarSeparate.Checked = True Then
            Exit Sub

        Else
            If e.RowIndex < 0 Then
                ' ヘッダー行	
                e.Handled = True

                ' In the 4-row calendar, header and date rows pair each even column with the odd
                ' one after it. The odd column paints nothing itself.
                If e.ColumnIndex Mod 2 = 1 Then
                    Exit Sub

                Else
                    irekae = True
                    IsVerticalSenOn = True

                End If


            ElseIf e.RowIndex Mod 4 = 0 Then
                ' 1行目
                e.Handled = True

                If e.ColumnIndex Mod 2 = 1 Then
                    Exit Sub
                Else
                    irekae = True
                    IsVerticalSenOn = True

                End If
            Else
                Exit Sub
            End If

            fstyle = FontStyle.Bold

        End If

        If irekae = True Or sen = True Then
            Dim rect As System.Drawing.Rectangle = e.CellBounds

            ' The width of the next column is added so text is centred across the pair. The
            ' column-count check avoids reading past the last column.
            If irekae = True AndAlso e.ColumnIndex + 1 < sender.Columns.Count Then
                rect.Width += sender.Columns(e.ColumnIndex + 1).Width
            End If

            Using backBrush As New SolidBrush(e.CellStyle.BackColor)
                e.Graphics.FillRectangle(backBrush, rect)
            End Using

            Dim writeString As String = e.FormattedValue.ToString()

            If writeString <> "" Then
                ' The text is drawn one point larger than the grid font, regular in the list
                ' layout and bold in the calendar. Centring offsets it by half the spare space, so
                ' a 100-wide rectangle with 40-wide text starts 30 in from the left.
                Using font As New Font(GridMain.Font.Name, GridMain.Font.Size + 1, fstyle)

                    ' 文字列を描画する幅と高さを測定
                    Dim textSize As SizeF = e.Graphics.MeasureString(writeString, font)

                    ' セルの幅と高さと、文字列の幅と高さの差の 1/2 が中央揃えの場合の原点座標　セルの左上を原点とする座標
                    Dim point As New PointF(rect.X + (rect.Width - textSize.Width) / 2, rect.Y + (rect.Height - textSize.Height) / 2)

                    Using textBrush As New SolidBrush(e.CellStyle.ForeColor)
                        e.Graphics.DrawString(writeString, font, textBrush, point)
                    End Using
                End Using

            End If

            ' Default painting is suppressed, so the bottom and right grid lines are redrawn here
            ' along the inner edge of the (possibly merged) rectangle.
            Dim penLine As New Pen(GridMain.GridColor, 1)
            e.Graphics.DrawLine(penLine, rect.Left, rect.Top + rect.Height - 1, rect.Left + rect.Width - 1, rect.Top + rect.Height - 1)
            e.Graphics.DrawLine(penLine, rect.Left + rect.Width - 1, rect.Top, rect.Left + rect.Width - 1, rect.Top + rect.Height - 1)
            penLine.Dispose()

            ' A 2-pixel line just inside the right edge thickens the divider after the merged
            ' pair.
            If IsVerticalSenOn = True Then
                ' 列の間 
                penLine = New Pen(GridMain.GridColor, 2)
                e.Graphics.DrawLine(penLine, rect.Left + rect.Width - 2, rect.Top, rect.Left + rect.Width - 2, rect.Top + rect.Height - 1)
                penLine.Dispose()
            End If

        End If

    End Sub
#End Region

#Region "セルマウスクリック処理"
    ''' <summary>
    ''' A right-click on a cell selects it and builds MenuMain from scratch, and the available items
    ''' depend on the layout and the row or column clicked. A click on a header row offers display
    ''' items instead, including the week-start switch, which is offered only in mode 0.
    ''' </summary>
    Private Sub GridMain_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles GridMain.CellMouseClick
        Me.GridSub.CurrentCell = Nothing

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim saveOk As Boolean = False
            Dim pasteName As Boolean = False
            Dim pasteTel As Boolean = False
            Dim pasteColer As Boolean = False

            ' 右クリック
            If e.RowIndex >= 0 Then
                Me.GridMain(e.ColumnIndex, e.RowIndex).Selected = True

                If Me.Ini_InputMode = 1 Then

                    Select Case e.ColumnIndex
                        Case 4, 5, 6, 7, 13, 14, 15, 16
                            ' 名前欄が対象
                            Dim str As String = StrNVL(GridMain.Item(If(e.ColumnIndex < 13, 8, 17), e.RowIndex).Value)
                            If str <> "" Then
                                saveOk = True
                                pasteName = True
                                pasteTel = HasPasteWithTel
                            End If
                    End Select

                ElseIf ChkCalendarSeparate.Checked = True Then

                    ' Only the two name rows of each 3-row block open the menu. This layout also
                    ' offers the calendar-template paste.
                    Select Case e.RowIndex Mod 3
                        Case 1, 2
                            saveOk = True
                            pasteTel = False
                            pasteColer = True
                    End Select

                Else
                    ' In the 4-row layout, rows 2 and 3 of each block hold names. Row 1 holds
                    ' labels and is excluded.
                    Select Case e.RowIndex Mod 4
                        Case 2, 3
                            saveOk = True
                            pasteTel = False

                    End Select

                End If

                ' The items are added in a fixed order: copy and paste, any extra paste variants,
                ' then delete items, then redisplay, with separators between the groups.
                If saveOk = True Then

                    MenuMain.Items.Clear()
                    MenuMain.Items.Add("コピー")
                    MenuMain.Items.Add("貼り付け")
                    If pasteName = True Then
                        MenuMain.Items.Add("貼り付け (縦データ)")
                        MenuMain.Items.Add("貼り付け (横データ)")
                    End If

                    If pasteColer = True Then
                        MenuMain.Items.Add("貼り付け (定型カレンダー)")
                    End If


                    If pasteTel = True Then
                        MenuMain.Items.Add("貼り付け (電話番号付)")
                    End If

                    MenuMain.Items.Add(New ToolStripSeparator())
                    MenuMain.Items.Add("削除")
                    MenuMain.Items.Add("一括削除")

                    MenuMain.Items.Add(New ToolStripSeparator())
                    MenuMain.Items.Add("再表示")

                    MenuMain.Show(Cursor.Position)
                End If

            Else
                MenuMain.Items.Clear()

                If Me.Ini_InputMode = 0 Then
                    MenuMain.Items.Add("開始曜日切替")
                End If

                MenuMain.Items.Add("標準サイズ")
                MenuMain.Items.Add("再表示")

                MenuMain.Show(Cursor.Position)

            End If

        End If

    End Sub

    ''' <summary>
    ''' A HitTest type of None means the click landed outside every cell and header, so only the
    ''' size-reset and redisplay items are offered.
    ''' </summary>
    Private Sub GridMain_MouseClick(sender As Object, e As MouseEventArgs) Handles GridMain.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' 右クリック　カーソルの下にあるセルの座標を調査する 
            Dim ht As DataGridView.HitTestInfo = CType(sender, DataGridView).HitTest(e.X, e.Y)
            Dim t = ht.Type

            If t = DataGridViewHitTestType.None Then
                ' セル以外の場所で右クリックされた 
                MenuMain.Items.Clear()
                MenuMain.Items.Add("標準サイズ")
                MenuMain.Items.Add("再表示")

                MenuMain.Show(Cursor.Position)
            End If
        End If
    End Sub
#End Region

#Region "キービード押下"
    ''' <summary>
    ''' Ctrl+V and Delete call the same paste and delete routines as the menu, passing an empty
    ''' string.
    ''' </summary>
    Private Sub GridMain_KeyDown(sender As Object, e As KeyEventArgs) Handles GridMain.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.V Then
            GridMain_Paste("")

        ElseIf e.KeyCode = Keys.Delete Then
            GridMain_Delete("")
        End If
    End Sub
#End Region

End Class
