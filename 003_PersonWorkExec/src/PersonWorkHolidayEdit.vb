' Edits one month at a time: which days are clinic holidays, and which institution covers each of
' three emergency slots per day. Each month is stored as one M09_Name row under division K07,
' keyed by yyyyMM. PersonHoliday_Read splits that row's per-day strings into the PersonHoliday
' array, and GridMain_Disp paints one grid row per calendar day from it. Each edit (click toggle,
' delete, paste, weekend auto-set) is written back through Save_ChangeRec into PersonHoliday and
' TargetNameRec, and the row is then re-read. GridSub lists the configured institution names; the
' selected one drives click toggling, and the list also checks pasted text.
Option Strict Off
Option Explicit On

Imports DevClassLib

''' <summary>
''' Single form that owns both grids, the month navigation and all database writes for the
''' holiday/emergency calendar. MainProc.cPersonWorkHolidayEdit refers to the open instance and is
''' cleared again when the form closes.
''' </summary>
Public Class PersonWorkHolidayEdit

    '=========================================================
    'PersonWorkHolidayEdit.vb
    '---------------------------------------------------------
    '機能：休日・二次救設定
    '入力：
    '           proc            処理分岐
    '           startDate       開始日
    '           userCode        ログインコード
    '
    '　　　　　OPTデータの内容は以下通り
    '       <ビューモード>　|　スケジュール | 医師セット | スタッフセット | スタッフセット16 | 日報      |
    '             optMode       |　mode_Schedule | mode_DrSet | mode_StfSet  | mode_StfSet16   | mode_Nippo
    '       <データリスト>   |   医師一覧     |   氏名一覧  |  保険証一覧  |                  | 患者情報一覧  
    '             optData      |   namelist     |  namelist   |   nameList   |                  | PatientList     
    '
    '---------------------------------------------------------
    '返　送：なし
    '=========================================================
    Private Structure PersonWorkHoliday_Type
        ''' <summary>
        ''' Stored text of the first field of the day's string. Only 休診日, 休日, 休み or 祝日 mark the day
        ''' as a holiday on load.
        ''' </summary>
        Dim HolidayName As String
        ''' <summary>
        ''' Set on load for any of the four holiday words, but on save only for the exact text 休診日.
        ''' It decides the red colouring in GridMain_Disp.
        ''' </summary>
        Dim IsHoliday As Boolean
        ''' <summary>
        ''' Name1 to Name3 map to the two 二次救 columns and the 小児救 column. They are joined after
        ''' HolidayName with "|" when the record is saved.
        ''' </summary>
        Dim Name1 As String
        Dim Name2 As String
        Dim Name3 As String
        ''' <summary>
        ''' Date of the slot as yyyy/MM/dd. It stays empty for slots past the end of a short month.
        ''' </summary>
        Dim DateText As String
        ''' <summary>
        ''' Called for all 31 slots before every read, so a day missing from the record never keeps
        ''' values from the month shown before.
        ''' </summary>
        Public Sub Clear()
            IsHoliday = False
            HolidayName = ""
            Name1 = ""
            Name2 = ""
            Name3 = ""
            DateText = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Column indexes of GridMain. They also index ColWidth01, and Save_ChangeRec relies on
    ''' SecondEmg1 through ChildEmg being consecutive so it can loop from one to the other.
    ''' </summary>
    Private Enum ECol01
        Day = 0
        Weekday = 1
        Holiday = 2
        SecondEmg1 = 3
        SecondEmg2 = 4
        ChildEmg = 5
        ''' <summary>
        ''' Hidden column holding each row's date, which GridMain_SetDateColor reads to pick the
        ''' weekday colour.
        ''' </summary>
        CalendarDate = 6
    End Enum

    ''' <summary>
    ''' Column indexes of GridSub. They also index ColWidth02; only Name is visible.
    ''' </summary>
    Private Enum Ecol02
        Name = 0
        Code = 1
        RecIdx = 2
    End Enum

    ''' <summary>
    ''' Passed with Cnn to ClassDB.DB_Connect when Save_ChangeRec updates an existing record.
    ''' </summary>
    Private HiKg, HiKan As String
    Private Cnn As ADODB.Connection
    ''' <summary>
    ''' Set only after the form is first shown, so ResizeEnd events raised while InitForm is still
    ''' laying out do not rescale the grid.
    ''' </summary>
    Dim Flg_Shown As Boolean = False                             'フォームロード済フラグ
    Dim R_scale As String = "100"                                '拡大比率
    ' グリッドの拡大率を保持する変数
    Dim Grid_Scale As Single = 1.0 ' 初期値（100%）
    ''' <summary>
    ''' Design-time grid width, captured before All_load can change the form. It is the denominator
    ''' of every Grid_Scale calculation.
    ''' </summary>
    Dim Grid_OrgWidth As Integer      ' グリッドのオリジナルの幅を保持する変数
    ''' <summary>
    ''' 1 after maximize, 2 after minimize, 0 when normal. It tells the SizeChanged handler whether
    ''' a return to normal must rescale.
    ''' </summary>
    Dim LastWindowsState As Integer = 0 'フォームの最後の状態
    ''' <summary>
    ''' Design size of the form, captured at load; the 標準サイズ menu item restores the form to it.
    ''' </summary>
    Dim Form_OrgWidth As Integer
    Dim Form_OrgHeight As Integer
    ''' <summary>
    ''' Settings row named PersonWorkHolidayEdit. Select_Config fills any empty field with a
    ''' default, and the institution list in M90_yobi1 feeds GridSub.
    ''' </summary>
    Private PersonWorkHolidayEditConfig As ClassConfig.TYPE_Config
    Private PersonWorkConfig As ClassConfig.TYPE_Config
    ''' <summary>
    ''' Icon file names for buttons, taken from the start form when it already has them loaded.
    ''' M90_yobi19 is the weekend auto-set button image.
    ''' </summary>
    Private MenuBtnConfig As ClassConfig.TYPE_Config
    Private INI_IconPath As String
    Private EditPassword As String = ""
    Private Authenticated As Boolean = False
    Private Color_Search As Color 'Config上の背景色
    Private Color_Back1 As Color 'Config上の背景色
    Private Color_Back2 As Color 'Config上"wheat"背景色
    Private Color_Back3 As Color 'Config上"sandybrown"背景色
    Private MaskStatus As String = ""
    Private Const COL_RecIdx As Int32 = 0        'レコードindex復元用の隠し項目
    Private TargetDivision As String
    Dim BodyCols As Integer

    ''' <summary>
    ''' Design widths in pixels for GridMain columns in ECol01 order, scaled by Grid_Scale. For
    ''' example, at scale 1.5 the Day column becomes 75 pixels wide.
    ''' </summary>
    Private ColWidth01 As Int32() = {50, 50, 100, 140, 140, 140, 100}
    ''' <summary>
    ''' GridSub column widths in Ecol02 order. They are applied unscaled at init.
    ''' </summary>
    Private ColWidth02 As Int32() = {140, 50, 50}
    Private CalendarSelectedDate As Date   'カレンダーの選択日
    Private CalendarYear As Integer
    Private CalendarMonth As Integer
    Private CalendarFirstWeek As Integer   'その月の１日のタテの位置
    Private CalendarDayCount As Object     'その月の必要日数
    Private CalendarIsHilight As Boolean
    Private CalendarBakIndex As Integer          '高速化用　前のDay
    Private CalendarBakDayCount As Integer       '高速化用　前の月の全日数
    Private CalendarBakFirstWeek As Integer      '高速化用　前の月の１日の位置
    Private Const CalendarBoxCount As Integer = 42
    ''' <summary>
    ''' First-of-month or any day of the month being edited. Only its year and month are used as the
    ''' record key and for row dates.
    ''' </summary>
    Private TargetDate As Date     'カレンダー対象日
    ''' <summary>
    ''' Institution name currently highlighted in GridSub. An empty value disables click-to-set in
    ''' the emergency columns.
    ''' </summary>
    Private SelectedName As String = ""
    ''' <summary>
    ''' GridSub row currently highlighted in yellow, or -1 when none. It is used to clear the old
    ''' highlight before a new one is painted.
    ''' </summary>
    Private SelectedNameRow As Integer = -1
    ''' <summary>
    ''' In-memory copy of the month's M09_Name row. Its yobiTbl(1 + dayIndex) slots hold the per-day
    ''' strings, and an empty M09_namecode means no row exists yet, so Save_ChangeRec inserts
    ''' instead of updating.
    ''' </summary>
    Private TargetNameRec As ClassName.TYPE_Name
    ''' <summary>
    ''' 31 slots, where index = day of month - 1, so every grid row index maps directly to a slot.
    ''' </summary>
    Private PersonHoliday(30) As PersonWorkHoliday_Type
    Private HolidayRec() As ClassConfig.TYPE_Config
    Private HolidayRec_Cnt As Integer
    Private Holiday() As Date
    Private Holiday_Cnt As Integer

    ''' <summary>
    ''' Working-area size of the primary screen, read once when the form object is created.
    ''' </summary>
    Private SagyouHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Private SagyouWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
    Private Grid_RowHeight As Integer
    Private Grid_FontName As String
    Private Grid_FontSize As Decimal
    Private Form_MinHeight As Integer

    Private Form_MinWidth As Integer

    Private R_Proc As String = ""
    Private R_UserCode As String
    Private R_StartDate As Date
    Private R_DisplayOptionMode As String = ""
    Private R_DisplayOptionData As String = ""

    ''' <summary>
    ''' Stores the call arguments for InitForm. An empty userCode falls back to the Windows login
    ''' name, which is later written as the add/update user of saved records.
    ''' </summary>
    Public Sub New(ByVal proc As String,
                   ByVal startDate As Date,
                   ByVal userCode As String,
                   Optional ByVal optMode As String = "",
                   Optional ByVal optData As String = "")
        ' Controls must exist before any field that refers to them is touched, so
        ' InitializeComponent comes first.
        Call InitializeComponent()
        R_Proc = proc
        R_StartDate = startDate
        R_UserCode = userCode
        If R_UserCode = "" Then R_UserCode = Environment.UserName
        R_DisplayOptionMode = optMode
        R_DisplayOptionData = optData
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call InitForm()
    End Sub
    ''' <summary>
    ''' Builds the form while it is hidden with a wait cursor. The sizes are captured first, window
    ''' placement is restored, configuration is loaded, then the grids are built and filled.
    ''' Configuration must be read before MinimumSize, the buttons and the grids are set up, because
    ''' row height, font, minimum size and icon names all come from it.
    ''' </summary>
    Private Sub InitForm()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.Visible = False
        Grid_OrgWidth = GridMain.Width
        Form_OrgWidth = Me.Width
        Form_OrgHeight = Me.Height
        '*****↓No.20200420 add start↓****
        Dim WindowPosition As String = ""
        Dim cCommon As New ClassCommon
        Dim com_W_form As Form = Me
        Dim com_W_topMenuTBox As TextBox = Nothing
        Dim com_W_value01 As String = ""
        Dim com_W_value02 As String = ""
        Dim com_W_value03 As String = ""
        Dim com_W_value04 As Integer = 0
        Dim com_W_value05 As Integer = 0
        Dim com_W_value06 As Integer = 0
        Dim com_W_value07 As Integer = 0
        Dim com_W_value08 As Integer = 0
        Dim com_W_value09 As Integer = 0
        Dim com_W_value10 As String = ""
        ' Restores the saved window state through ClassCommon.All_load. The WindowPosition and
        ' com_W_ variables are passed to it, and none of them is read again in this method.
        cCommon.All_load(com_W_form, com_W_topMenuTBox, com_W_value01, WindowPosition, com_W_value02, com_W_value03, com_W_value04, com_W_value05, com_W_value06, com_W_value07, com_W_value08, com_W_value09, com_W_value10)
        '*****↓No.20200420 add end↓****
        If Me.Top = -1 And Me.Left = -1 Then
            Me.Top = 2
            Me.Left = 2
        End If
        '現在のグリッド幅に対する比率を計算
        Grid_Scale = GridMain.Width / Grid_OrgWidth
        TargetDate = R_StartDate
        LblDate.Text = TargetDate.ToString("yyyy年 M月")
        LblTitle.Text = "休日・二次救設定"
        Me.Text = LblTitle.Text
        Call Select_Config()
        Me.MinimumSize = New System.Drawing.Size(Form_MinWidth, Form_MinHeight)
        ' Icon folder = base resource path + icon subpath. A trailing backslash is added so file
        ' names can simply be appended.
        INI_IconPath = ClassCommon.GetDefault("資料先Path") & ClassCommon.GetDefault("IconPath")
        If INI_IconPath.EndsWith("\") = False Then
            INI_IconPath &= "\"
        End If
        Call Select_Config_MenuBtn()
        Call Button_Load()
        ' Columns are created before GridMain_ReDisp fills rows, and GridSub_Disp runs last so a
        ' default institution is preselected.
        Call GridMain_Init()
        Call GridMain_ReDisp()
        Call GridSub_Init()
        Call GridSub_ReDisp()
        Me.Visible = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Flg_Shown = True
    End Sub
    Private Sub Me_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Call Local_Unload()
        MainProc.cPersonWorkHolidayEdit = Nothing
    End Sub
    ''' <summary>
    ''' ResizeEnd covers drag-resizing only. Maximize and restore are handled in the SizeChanged
    ''' handler below.
    ''' </summary>
    Private Sub Me_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        If Flg_Shown = False Then Exit Sub
        Call Form_Resize()
    End Sub
    ''' <summary>
    ''' Rescales GridMain only when the ratio of current grid width to design width actually
    ''' changed. This avoids rebuilding fonts and row heights on every event.
    ''' </summary>
    Private Sub Form_Resize()
        Dim New_Scale As Single = GridMain.Width / Grid_OrgWidth
        If New_Scale = Grid_Scale Then Exit Sub
        Grid_Scale = New_Scale
        Call GridMain_ScaleChange()
        Exit Sub
    End Sub
    Private Sub PersonWorkHolidayEdit_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Maximize and restore do not raise ResizeEnd, so they rescale here. A return to normal
        ' rescales only if the previous state was maximized, and minimizing does nothing.
        If Me.WindowState = FormWindowState.Maximized Then
            LastWindowsState = 1
            Form_Resize()
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            LastWindowsState = 2
        Else
            If LastWindowsState = 1 Then
                Form_Resize()
            End If
            LastWindowsState = 0
        End If
    End Sub
    ''' <summary>
    ''' Saves the window placement and the current Grid_Scale on close. A Left slightly off-screen
    ''' (between -100 and 0) is snapped to 0 first, so the saved position reopens fully visible.
    ''' </summary>
    Public Sub Local_Unload()
        Dim cCommon As New ClassCommon
        Dim strThisFormName As String = "Auto|" & Me.Text
        Dim GridScale As String = "GridScale|" & CStr(Grid_Scale)
        If Me.Left < 0 AndAlso Me.Left > -100 Then
            Me.Left = 0
        End If
        cCommon.All_UNload(Me, strThisFormName, "", "", 0, 0, 0, 0, 0, 0, GridScale)

    End Sub
    ''' <summary>
    ''' Re-reads the month's record from the database before repainting, so callers always see
    ''' stored data rather than unsaved grid text.
    ''' </summary>
    Private Sub GridMain_ReDisp()
        Call PersonHoliday_Read()
        Call GridMain_Disp()
    End Sub
    Private Sub GridSub_ReDisp()
        Call GridSub_Disp()
    End Sub


#Disable Warning IDE1006 ' 命名スタイル
    ''' <summary>
    ''' Loads the record for division K07 and code yyyyMM of TargetDate, then splits each day's yobi
    ''' slot into PersonHoliday. A day's string looks like "休診日|A|B|C"; splitting gives HolidayName
    ''' 休診日, IsHoliday True, Name1 A, Name2 B, Name3 C. Missing trailing fields leave the name
    ''' empty. When no row is found, TargetNameRec keeps what NameClear left, and Save_ChangeRec
    ''' later takes the insert path.
    ''' </summary>
    Private Sub PersonHoliday_Read()
#Enable Warning IDE1006 ' 命名スタイル
        Dim cName As New ClassName
        Dim ret As Short
        Dim max As Integer = 13
        cName.KeyD_Name.M09_namedivision = "K07"

        For cnt As Integer = 0 To 30
            PersonHoliday(cnt).Clear()
        Next

        ' Reset before the query so no previous month's key or slots survive if this month has no
        ' record.
        cName.NameClear(TargetNameRec)
        cName.KeyD_Name.M09_namecode = TargetDate.ToString("yyyyMM")
        StatusMessage.Text = ""
        Dim result As Boolean = cName.NameSelect(max) = "OK"
        Dim holidayStr As String
        Dim splyName() As String
        Dim DataStr As String
        ' yobiTbl is one-based by day: day 1 is yobiTbl(1), held in PersonHoliday(0).
        If result AndAlso cName.GetRecordCount > 0 Then
            TargetNameRec = cName.Get_Back_Name(0)
            For idx = 0 To 30
                ' For a 30-day month the last pass builds day 31. IsDate fails for it, so that
                ' slot's DateText stays empty.
                DataStr = TargetDate.ToString("yyyy/MM/") & (1 + idx)
                holidayStr = TargetNameRec.yobiTbl(1 + idx).Trim
                If holidayStr <> "" Then
                    splyName = holidayStr.Split("|"c)
                    With PersonHoliday(idx)
                        .HolidayName = splyName(0)
                        Select Case .HolidayName.Trim
                            Case "休診日"
                                .IsHoliday = True
                            Case "休日"
                                .IsHoliday = True
                            Case "休み"
                                .IsHoliday = True
                            Case "祝日"
                                .IsHoliday = True
                        End Select
                        If splyName.Length >= 2 Then .Name1 = splyName(1)
                        If splyName.Length >= 3 Then .Name2 = splyName(2)
                        If splyName.Length >= 4 Then .Name3 = splyName(3)
                    End With
                End If
                If IsDate(DataStr) Then
                    PersonHoliday(idx).DateText = CDate(DataStr).ToString("yyyy/MM/dd")
                End If
            Next
        End If
        cName = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Builds GridMain's seven columns with scaled widths and font, read-only cells and single-cell
    ''' selection. Sorting is disabled because each row index must stay equal to day - 1 for
    ''' PersonHoliday and Save_ChangeRec.
    ''' </summary>
    Private Sub GridMain_Init()
        Dim cGrid As DataGridView = Me.GridMain
        Dim cCol As DataGridViewColumn
        With cGrid
            .AllowUserToDeleteRows = False
            .Columns.Clear()
            .Rows.Clear()

            '列見出しの中央ぞろえ
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            '行見出し文字列の折り返し
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            '行見出し幅
            .RowHeadersWidth = 52  '20200426 61から変更
            'スタイルをリセット
            .EnableHeadersVisualStyles = False
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            ' Font size is scaled with the grid width. For example, a configured size of 9.75 at
            ' scale 1.5 gives about 14.6 points.
            .Font = New System.Drawing.Font(Grid_FontName, CSng(Grid_FontSize) * Grid_Scale)
            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False

            .AllowUserToResizeColumns = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            ' Cells are never typed into. All changes go through clicks, the context menu, paste
            ' and delete, and each of these saves immediately.
            .ReadOnly = True
            '行見出し非表示
            .RowHeadersVisible = False


            BodyCols = 7
            'タイトル設定
            GridMain.ColumnCount = BodyCols

            cCol = GridMain.Columns(ECol01.Day)
            With cCol
                .HeaderText = "日"
                .Width = ColWidth01(ECol01.Day) * Grid_Scale
            End With
            cCol = GridMain.Columns(ECol01.Weekday)
            With cCol
                .HeaderText = "曜日"
                .Width = ColWidth01(ECol01.Weekday) * Grid_Scale
            End With
            cCol = GridMain.Columns(ECol01.Holiday)
            With cCol
                .HeaderText = "休診日"
                .Width = ColWidth01(ECol01.Holiday) * Grid_Scale
            End With
            cCol = GridMain.Columns(ECol01.SecondEmg1)
            With cCol
                .HeaderText = "二次救"
                .Width = ColWidth01(ECol01.SecondEmg1) * Grid_Scale
            End With
            cCol = GridMain.Columns(ECol01.SecondEmg2)
            With cCol
                .HeaderText = "二次救"
                .Width = ColWidth01(ECol01.SecondEmg2) * Grid_Scale
            End With
            cCol = GridMain.Columns(ECol01.ChildEmg)
            With cCol
                .HeaderText = "小児救"
                .Width = ColWidth01(ECol01.ChildEmg) * Grid_Scale
            End With
            cCol = GridMain.Columns(ECol01.CalendarDate)
            With cCol
                .HeaderText = ""
                .Width = ColWidth01(ECol01.CalendarDate) * Grid_Scale
                .Visible = False
            End With
            For Each cCol In GridMain.Columns
                cCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next
            ' Placeholder row count only; GridMain_Disp resets it to the real number of days in
            ' the month.
            .RowCount = 31
        End With
        For Each cCol In GridMain.Columns
            cCol.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub
    ''' <summary>
    ''' Fills one row per day of the TargetDate month from PersonHoliday. Holiday days are shown
    ''' red; otherwise Sunday is red, Saturday blue and other days black. The grid is hidden while
    ''' filling to avoid repainting row by row.
    ''' </summary>
    Private Sub GridMain_Disp(Optional mode As String = "")
        GridMain.Hide()
        Dim maxDay As Integer = Date.DaysInMonth(TargetDate.Year, TargetDate.Month)
        Dim StDate As Date = DateSerial(TargetDate.Year, TargetDate.Month, 1)
        GridMain.Rows.Clear()
        ' Row count follows the month length (28 to 31), so the trailing slots of PersonHoliday
        ' are never displayed for short months.
        GridMain.RowCount = maxDay

        Dim CalendarDate As Date = StDate
        Dim selStr As String
        For idx = 0 To GridMain.RowCount - 1
            GridMain.Rows(idx).Height = Grid_RowHeight * Grid_Scale
            With GridMain(ECol01.Day, idx)
                .Value = CStr(CalendarDate.Day)
                If PersonHoliday(CalendarDate.Day - 1).IsHoliday = True Then
                    .Style.ForeColor = Color.Red
                Else
                    Select Case CalendarDate.DayOfWeek
                        Case DayOfWeek.Sunday
                            .Style.ForeColor = Color.Red
                        Case DayOfWeek.Saturday
                            .Style.ForeColor = Color.Blue
                        Case Else
                            .Style.ForeColor = Color.Black
                    End Select
                End If
            End With

            '曜日
            With GridMain(ECol01.Weekday, idx)
                ' "ddd" gives the abbreviated weekday name in the current culture, and it takes
                ' the same colour as the day number.
                .Value = CalendarDate.ToString("ddd")
                .Style.ForeColor = GridMain(ECol01.Day, idx).Style.ForeColor
            End With

            '休診日
            With GridMain(ECol01.Holiday, idx)
                .Value = PersonHoliday(CalendarDate.Day - 1).HolidayName.Trim
                ' The other holiday words are shown as 休診日 only on screen. The stored HolidayName
                ' changes only when that row's Holiday column is saved again.
                Select Case .Value
                    Case "休日", "休み", "祝日"
                        .Value = "休診日"
                End Select
                If .Value = "休診日" Then
                    .Style.ForeColor = Color.Red
                Else
                    .Style.ForeColor = Color.Black
                End If
            End With

            GridMain(ECol01.SecondEmg1, idx).Value = PersonHoliday(CalendarDate.Day - 1).Name1
            GridMain(ECol01.SecondEmg2, idx).Value = PersonHoliday(CalendarDate.Day - 1).Name2
            GridMain(ECol01.ChildEmg, idx).Value = PersonHoliday(CalendarDate.Day - 1).Name3
            GridMain(ECol01.CalendarDate, idx).Value = CalendarDate.ToString("yyyy/MM/dd")

            CalendarDate = CalendarDate.AddDays(1)
        Next
        ' Clears the current cell so no cell appears pre-selected after a month change.
        GridMain.CurrentCell = Nothing
        GridMain.Show()
    End Sub
    ''' <summary>
    ''' Reapplies design width × Grid_Scale to each column, the scaled font and scaled row heights.
    ''' The grid is shown again in Finally whether or not any step throws.
    ''' </summary>
    Private Sub GridMain_ScaleChange()
        Try
            GridMain.Visible = False
            For i As Integer = 0 To GridMain.ColumnCount - 1
                GridMain.Columns(i).Width = ColWidth01(i) * Grid_Scale
            Next
            GridMain.Font = New System.Drawing.Font(Grid_FontName, CSng(Grid_FontSize) * Grid_Scale)
            For i As Integer = 0 To GridMain.RowCount - 1
                GridMain.Rows(i).Height = Grid_RowHeight * Grid_Scale
            Next
        Catch ex As Exception
        Finally
            GridMain.Visible = True
        End Try

    End Sub

    Private Sub GridMain_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridMain.ColumnHeaderMouseClick

    End Sub
    ''' <summary>
    ''' Right-click shows a context menu that depends on the column: holiday actions on the Holiday
    ''' column, copy/paste/delete on the three emergency columns, and size/redisplay when the row
    ''' index is negative (the header). Left-click edits immediately and saves that single cell.
    ''' </summary>
    Private Sub GridMain_CellMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridMain.CellMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Select the clicked row

            If e.RowIndex >= 0 Then

                ' The right-clicked cell is selected first because the menu actions work on
                ' GridMain.SelectedCells.
                GridMain.Item(e.ColumnIndex, e.RowIndex).Selected = True
                Select Case e.ColumnIndex
                    Case ECol01.Holiday
                        MenuMain.Items.Clear()
                        MenuMain.Items.Add("土日の休診日設定")
                        MenuMain.Items.Add("休診日削除")
                        MenuMain.Items.Add(New ToolStripSeparator())
                        MenuMain.Items.Add("休診日全削除（当月）")
                        MenuMain.Show(Cursor.Position)
                    Case ECol01.SecondEmg1, ECol01.SecondEmg2, ECol01.ChildEmg
                        MenuMain.Items.Clear()
                        MenuMain.Items.Add("コピー")
                        MenuMain.Items.Add("貼り付け")
                        MenuMain.Items.Add("二次救削除")
                        MenuMain.Items.Add(New ToolStripSeparator())
                        MenuMain.Items.Add("二次救全削除（当月）")
                        MenuMain.Show(Cursor.Position)
                End Select
            Else
                MenuMain.Items.Clear()
                MenuMain.Items.Add("標準サイズ")
                MenuMain.Items.Add("再表示")
                MenuMain.Show(Cursor.Position)
            End If


        Else
            Select Case e.ColumnIndex
                Case ECol01.Holiday
                    Try
                        With GridMain(e.ColumnIndex, e.RowIndex)
                            ' Toggles between 休診日 and empty, then recolours the row and saves it.
                            ' An exception raised here, for example by a header click with row
                            ' index -1, is caught and ignored.
                            .Value = If(StrNVL(.Value) = "", "休診日", "")
                            Call GridMain_SetDateColor(e.RowIndex)
                            Call Save_ChangeRec("Cell", e.RowIndex, e.ColumnIndex)
                        End With
                    Catch ex As Exception

                    End Try

                Case ECol01.SecondEmg1, ECol01.SecondEmg2, ECol01.ChildEmg
                    ' Toggles with the GridSub selection. If the cell already holds SelectedName
                    ' it is cleared, otherwise it is set: with X selected, an empty cell becomes X
                    ' and a second click empties it again.
                    If e.RowIndex >= 0 AndAlso SelectedName <> "" Then
                        With GridMain(e.ColumnIndex, e.RowIndex)
                            .Value = If(StrNVL(.Value) = SelectedName, "", SelectedName)
                        End With
                        Call Save_ChangeRec("Cell", e.RowIndex, e.ColumnIndex)
                    End If
            End Select

        End If
    End Sub
    ''' <summary>
    ''' Recolours the Day, Weekday and Holiday cells of one row, or of all rows when rowIdx is -1. A
    ''' row whose Holiday text is 休診日 goes red; otherwise the Holiday cell is black and the weekday
    ''' colour is used. Row indexes at or past RowCount are ignored.
    ''' </summary>
    Private Sub GridMain_SetDateColor(Optional rowIdx As Integer = -1)
        Try
            If GridMain.RowCount = 0 OrElse rowIdx >= GridMain.RowCount Then
                Exit Try
            End If
            Dim stRow As Integer
            Dim enRow As Integer
            If rowIdx = -1 Then
                stRow = 0
                enRow = GridMain.RowCount - 1
            Else
                stRow = rowIdx
                enRow = rowIdx
            End If
            For y = stRow To enRow
                Dim foreColor As Color
                If StrNVL(GridMain(ECol01.Holiday, y).Value) = "休診日" Then
                    GridMain(ECol01.Holiday, y).Style.ForeColor = Color.Red
                    GridMain(ECol01.Day, y).Style.ForeColor = Color.Red
                    GridMain(ECol01.Weekday, y).Style.ForeColor = Color.Red
                Else
                    GridMain(ECol01.Holiday, y).Style.ForeColor = Color.Black
                    Dim cellDateString As String = StrNVL(GridMain(ECol01.CalendarDate, y).Value)
                    Dim cellDate As Date
                    ' If the hidden date cell is empty or invalid, the date is rebuilt from
                    ' TargetDate and the row index. For example, row 0 is the 1st of the month.
                    If Not IsDate(cellDateString) Then
                        cellDate = DateSerial(TargetDate.Year, TargetDate.Month, 1 + y)
                    Else
                        cellDate = CDate(cellDateString)
                    End If
                    Select Case cellDate.DayOfWeek '日：0 土：6
                        Case DayOfWeek.Sunday
                            foreColor = Color.Red
                        Case DayOfWeek.Saturday
                            foreColor = Color.Blue
                        Case Else
                            foreColor = Color.Black
                    End Select
                    GridMain(ECol01.Day, y).Style.ForeColor = foreColor
                    GridMain(ECol01.Weekday, y).Style.ForeColor = foreColor
                End If
            Next
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Handles right-clicks on the empty area below the rows, where CellMouseClick does not fire,
    ''' and offers the same size/redisplay menu as the header.
    ''' </summary>
    Private Sub GridMain_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GridMain.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim ht As DataGridView.HitTestInfo = CType(sender, DataGridView).HitTest(e.X, e.Y)
            Select Case ht.Type
                Case DataGridViewHitTestType.ColumnHeader

                Case DataGridViewHitTestType.Cell
                Case DataGridViewHitTestType.None
                    MenuMain.Items.Clear()
                    MenuMain.Items.Add("標準サイズ")
                    MenuMain.Items.Add("再表示")
                    MenuMain.Show(Cursor.Position)
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Dispatches on the clicked item's text. The case strings must match the texts added in
    ''' GridMain_CellMouseClick and GridMain_MouseClick exactly.
    ''' </summary>
    Private Sub MenuMain_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuMain.ItemClicked
        MenuMain.Hide()
        Dim callerItemStr As String = e.ClickedItem.Text

        Select Case callerItemStr
            Case "コピー"
                GridMain.Focus()
                ' Mono の DataGridView は Ctrl+C でクリップボードへ写さないため、選択セルの内容を直接渡す
                Clipboard.SetDataObject(GridMain.GetClipboardContent())
            Case "貼り付け"
                Call GridMain_Paste()
            Case "土日の休診日設定"
                Call HolidayAutoSet()
            Case "休診日削除"
                Call GridMain_Delete("Holiday")
            Case "休診日全削除（当月）"
                Call GridMain_Delete("Holiday_Month")
            Case "二次救削除"
                Call GridMain_Delete("Name")
            Case "二次救全削除（当月）"
                Call GridMain_Delete("Name_Month")
            Case "全選択"
            ' Setting Size in code does not raise ResizeEnd, so Form_Resize is called directly to
            ' bring Grid_Scale back toward 1.
            Case "標準サイズ"
                If Me.WindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Normal
                End If
                Me.Size = New System.Drawing.Size(Form_OrgWidth, Form_OrgHeight)
                Call Form_Resize()
            Case "再表示"
                ' A zero offset keeps the month but reloads the record from the database and
                ' repaints.
                Call TargetDate_Change(0)
        End Select

    End Sub

    ''' <summary>
    ''' Blanks cells and saves them. "Holiday_Month" and "Name_Month" ask for confirmation, clear a
    ''' whole column group for every day, then save all rows in one Save_ChangeRec call. Any other
    ''' mode clears the first selected cell, if it is in the Holiday or an emergency column, and
    ''' saves only that cell. Even the month-wide modes require some cell to be selected.
    ''' </summary>
    Private Sub GridMain_Delete(Optional mode As String = "")
        If GridMain.SelectedCells.Count = 0 Then
            Exit Sub
        End If
        Try
            Dim colidx As Integer
            Dim rowidx As Integer
            Select Case mode
                Case "Holiday_Month"
                    If MessageBox.Show("当月の休診日データをすべて削除します。",
                                       "データ削除",
                                       MessageBoxButtons.OKCancel,
                                       MessageBoxIcon.Warning) = DialogResult.Cancel Then
                        Exit Sub
                    End If
                    For idx = 0 To GridMain.RowCount - 1
                        GridMain(ECol01.Holiday, idx).Value = ""
                    Next
                    Call GridMain_SetDateColor()
                    Call WaitMessage("On")
                    Call Save_ChangeRec(mode)
                    Call WaitMessage("Off")
                Case "Name_Month"
                    If MessageBox.Show("当月の二次救・小児救データをすべて削除します。",
                                       "データ削除",
                                       MessageBoxButtons.OKCancel,
                                       MessageBoxIcon.Warning) = DialogResult.Cancel Then
                        Exit Sub
                    End If
                    For idx = 0 To GridMain.RowCount - 1
                        GridMain(ECol01.SecondEmg1, idx).Value = ""
                        GridMain(ECol01.SecondEmg2, idx).Value = ""
                        GridMain(ECol01.ChildEmg, idx).Value = ""
                    Next
                    Call WaitMessage("On")
                    Call Save_ChangeRec(mode)
                    Call WaitMessage("Off")
                Case Else
                    If GridMain.SelectedCells.Count = 0 Then
                        Exit Sub
                    End If
                    colidx = GridMain.SelectedCells(0).ColumnIndex
                    rowidx = GridMain.SelectedCells(0).RowIndex
                    Select Case colidx
                        Case ECol01.Holiday
                            GridMain(colidx, rowidx).Value = ""
                            Call GridMain_SetDateColor(rowidx)
                            ' Modes "Holiday", "Name" and "" are not cases in Save_ChangeRec, so
                            ' they reach its single-cell branch with the given row and column.
                            Call Save_ChangeRec(mode, rowidx, colidx)
                        Case ECol01.SecondEmg1, ECol01.SecondEmg2, ECol01.ChildEmg
                            GridMain(colidx, rowidx).Value = ""
                            Call Save_ChangeRec(mode, rowidx, colidx)
                    End Select
            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Pastes clipboard text into the emergency columns, anchored at the top-left selected cell. A
    ''' value is written only if it is empty or exactly matches a GridSub institution name. Each
    ''' changed row is then saved as a whole with "Row_Emg", and names that match nothing are listed
    ''' afterwards.
    ''' </summary>
    Private Sub GridMain_Paste()
        StatusMessage.Text = ""
        Dim colIdx As Integer = -1
        Dim rowIdx As Integer = -1

        If GetLeftTopCellIndex(colIdx, rowIdx) = False Then
            MessageBox.Show("貼り付け先のセルを選択してください。",
                    "貼り付け",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Information)
            Exit Sub
        End If
        If Clipboard.ContainsText Then

            'クリップボードのデータを行に分割
            Dim arydata As String() = Clipboard.GetText().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf).Split(vbCr)
            Dim aryClip(arydata.Length - 1)() As String '行になるデータ


            '１行ずつ、タブで分割してコピー
            For i As Integer = 0 To arydata.Length - 1
                aryClip(i) = arydata(i).Split(vbTab)
            Next
            ' The wait panel appears only for five or more lines; WaitMessage("Off") is called
            ' afterwards regardless.
            If arydata.Length >= 5 Then
                Call WaitMessage("On")

            End If
            Dim curColIdx As Integer
            Dim curRowIdx As Integer
            Dim linelast As Integer = -1
            Dim linedata As String()
            Dim cellData As String
            Dim chgRow As Integer() = Nothing
            Dim chgCnt As Integer = 0
            Dim ErrNameToStr As String() = Nothing
            Dim ErrNameCnt As Integer = 0
            For y = 0 To aryClip.Length - 1

                curRowIdx = rowIdx + y
                ' Rows past the last day of the month are dropped.
                If curRowIdx >= GridMain.RowCount Then
                    Exit For
                End If
                For x = 0 To aryClip(y).Length - 1
                    curColIdx = colIdx + x
                    '二次救・小児救以外
                    Select Case curColIdx
                        Case ECol01.SecondEmg1,
                             ECol01.SecondEmg2,
                             ECol01.ChildEmg
                        Case Else
                            Exit For
                    End Select

                    If GridMain.Columns(curColIdx).Visible Then
                        cellData = aryClip(y)(x)
                        If cellData.StartsWith(vbLf) Then
                            cellData = cellData.Substring((1))
                            ' The empty piece produced by a trailing newline on the last line is
                            ' skipped instead of clearing a cell.
                            If cellData = "" Then
                                If aryClip(y).Length = 1 Then
                                    If y = aryClip.Length - 1 Then
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                        Dim retName As String = ""
                        ' An empty value counts as a match and leaves retName empty, so pasting a
                        ' blank clears the cell.
                        If HospitalNameContains(cellData, retName) Then
                            GridMain(curColIdx, curRowIdx).Value = retName
                            ReDim Preserve chgRow(chgCnt)
                            chgRow(chgCnt) = curRowIdx
                            chgCnt += 1
                        Else
                            ReDim Preserve ErrNameToStr(ErrNameCnt)
                            ErrNameToStr(ErrNameCnt) = cellData
                            ErrNameCnt += 1
                        End If
                    End If
                Next
            Next
            '貼り付け実行
            Dim stRow As Integer
            Dim enRow As Integer
            Dim rowDeleteChk As Boolean
            Dim rowCnt As Integer
            Dim gridRow As DataGridViewRow
            If chgCnt > 0 Then
                Dim chkErr As Boolean = False
                ' A row appears once per pasted cell, so duplicates are removed.
                ' Save_ChangeRec("Row_Emg") writes all three emergency columns of a row at once,
                ' and the loop stops at the first failed save.
                chgRow = chgRow.Distinct.ToArray '重複削除
                For cnt = 0 To chgRow.Length - 1
                    If Save_ChangeRec("Row_Emg", chgRow(cnt)) = False Then
                        chkErr = True
                        Exit For
                    End If
                Next
                If chkErr = False AndAlso chgRow.Length > 1 Then

                    ' The range message is shown only for multi-row pastes with no failure.
                    ' Single-row saves leave Save_ChangeRec's own status text in place.
                    StatusMessage.Text = "No " & 1 + chgRow(0) & " ～ " & 1 + chgRow(chgRow.Length - 1) & " のレコードを更新しました。"
                End If

            End If
            Call WaitMessage("Off")
            If ErrNameCnt > 0 Then
                MessageBox.Show("以下は医療機関名として未登録のため貼り付け処理をスキップしました。" & vbCrLf & vbCrLf & String.Join(", ", ErrNameToStr.Distinct),
                                   "貼り付け",
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Warning)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Returns the smallest column index and the smallest row index among the selected cells, each
    ''' found independently, and False when nothing is selected. With MultiSelect off this is simply
    ''' the one selected cell.
    ''' </summary>
    Private Function GetLeftTopCellIndex(ByRef retColIndex As Integer, ByRef retRowIndex As Integer) As Boolean
        If GridMain.SelectedCells.Count = 0 Then
            retColIndex = -1
            retRowIndex = -1
            Return False
        Else
            retColIndex = GridMain.SelectedCells(0).ColumnIndex
            retRowIndex = GridMain.SelectedCells(0).RowIndex
            For idx = 1 To GridMain.SelectedCells.Count - 1
                If retColIndex > GridMain.SelectedCells(idx).ColumnIndex Then
                    retColIndex = GridMain.SelectedCells(idx).ColumnIndex
                End If
                If retRowIndex > GridMain.SelectedCells(idx).RowIndex Then
                    retRowIndex = GridMain.SelectedCells(idx).RowIndex
                End If
            Next
            Return True
        End If
    End Function
    ''' <summary>
    ''' "on" shows the wait panel, centred horizontally over GridMain with a default text when msg
    ''' is empty; "off" hides it. Refresh paints the panel at once, because the work that follows
    ''' runs on the UI thread without processing paint messages.
    ''' </summary>
    Private Sub WaitMessage(mode As String, Optional msg As String = "")
        If mode.ToLower = "on" Then
            If msg = "" Then msg = "データ更新中です。しばらくお待ちください。"
            LblWaitMsg.Text = msg
            PnlWaitMsg.Left = GridMain.Left + (GridMain.Width - PnlWaitMsg.Width) / 2
            PnlWaitMsg.Show()
            PnlWaitMsg.Refresh()
        ElseIf mode.ToLower = "off" Then
            PnlWaitMsg.Hide()
        End If
    End Sub
    ''' <summary>
    ''' Converts a cell value to text: Nothing becomes "" and other values use ToString, which also
    ''' turns DBNull into "". Any exception from ToString also yields "".
    ''' </summary>
    Private Function StrNVL(ByVal src As Object) As String
        Try
            If src Is Nothing Then
                Return ""
            End If
            Return src.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Copies a rectangle of grid cells into PersonHoliday and TargetNameRec, then writes the month
    ''' record. The rectangle is all rows of the Holiday column, all rows of the emergency columns,
    ''' the emergency columns of one row ("Row_Emg"), or one given cell. If the record exists, only
    ''' the touched yobi columns are updated; otherwise a complete new record is inserted. The
    ''' record is re-read afterwards, and the result is False on an editing or database failure.
    ''' </summary>
    Private Function Save_ChangeRec(mode As String,
                                    Optional rowIdx As Integer = -1,
                                    Optional colIdx As Integer = -1) As Boolean
        Dim KeyNameCode As String = TargetDate.ToString("yyyyMM")
        Dim KeyNameDiv As String = "K07"
        Dim strAdd As String
        Dim strValue As String
        Dim edParams As New List(Of String)
        Dim saveRowIdx1 As Integer
        Dim saveRowIdx2 As Integer
        Dim saveColIdx1 As Integer
        Dim saveColIdx2 As Integer
        Select Case mode
            Case "Holiday_Month"
                saveRowIdx1 = 0
                saveRowIdx2 = GridMain.RowCount - 1
                saveColIdx1 = ECol01.Holiday
                saveColIdx2 = ECol01.Holiday
            Case "Name_Month"
                saveRowIdx1 = 0
                saveRowIdx2 = GridMain.RowCount - 1
                saveColIdx1 = ECol01.SecondEmg1
                saveColIdx2 = ECol01.ChildEmg
            Case "Row_Emg"
                ' Row indexes are checked against the 31 PersonHoliday slots, not against the
                ' grid's row count.
                If rowIdx < 0 OrElse rowIdx >= PersonHoliday.Length Then
                    Return False
                End If
                saveRowIdx1 = rowIdx
                saveRowIdx2 = rowIdx
                saveColIdx1 = ECol01.SecondEmg1
                saveColIdx2 = ECol01.ChildEmg
            Case Else
                If rowIdx < 0 OrElse rowIdx >= PersonHoliday.Length OrElse
                colIdx < 0 OrElse colIdx >= GridMain.ColumnCount Then
                    Return False
                End If
                saveRowIdx1 = rowIdx
                saveRowIdx2 = rowIdx
                saveColIdx1 = colIdx
                saveColIdx2 = colIdx
        End Select

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        strAdd = ""
        Dim saveOk As Boolean = True
        Try
            For r As Integer = saveRowIdx1 To saveRowIdx2
                With PersonHoliday(r)
                    For c As Integer = saveColIdx1 To saveColIdx2
                        strValue = StrNVL(GridMain(c, r).Value)
                        Select Case c
                            Case ECol01.Holiday
                                .HolidayName = strValue
                                ' IsHoliday becomes True only for the exact text 休診日, which is
                                ' what every edit path writes.
                                .IsHoliday = strValue = "休診日"
                            Case ECol01.SecondEmg1
                                .Name1 = strValue
                            Case ECol01.SecondEmg2
                                .Name2 = strValue
                            Case ECol01.ChildEmg
                                .Name3 = strValue
                        End Select
                    Next
                    ' Each touched day's slot is rebuilt as "HolidayName|Name1|Name2|Name3", the
                    ' same layout PersonHoliday_Read splits on load.
                    TargetNameRec.yobiTbl(1 + r) = .HolidayName & "|" & .Name1 & "|" & .Name2 & "|" & .Name3
                    ' With an existing record, each touched day adds a "yobiN = ?" clause (row 4
                    ' becomes yobi5) and its value goes into edParams in the same order. Without a
                    ' record no clause is built, which selects the insert path below.
                    If TargetNameRec.M09_namecode <> "" Then
                        If strAdd <> "" Then strAdd &= ","
                        strAdd &= "yobi" & CStr(1 + r) & " = ?"
                        edParams.Add(TargetNameRec.yobiTbl(1 + r))
                    End If
                End With
            Next
        Catch ex As Exception
            MessageBox.Show("休診日・二次救レコードを編集できません。Key:" & KeyNameCode & vbCrLf & ex.Message,
                                    "レコード編集",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Return False
        End Try
        ' Insert path: key, display name, division, line number and creation stamps are filled in,
        ' then the whole TargetNameRec is inserted with every day slot built so far.
        If strAdd = "" Then
            Dim cName As New ClassName
            With TargetNameRec
                .M09_namecode = KeyNameCode
                .M09_namename = TargetDate.ToString("yyyy年M月")
                .M09_namedivision = KeyNameDiv  'データ区分
                .M09_line = GetNameLineNumber()
                .M09_adddate = Now.ToString("yyyy/MM/dd HH:mm:ss")
                .M09_addid = R_UserCode
                .M09_addterminal = System.Net.Dns.GetHostName()

                Try
                    cName.NameInsert_T(TargetNameRec)
                    Select Case mode
                        Case "Holiday_Month", "Name_Month"
                            StatusMessage.Text = "登録 OK (レコード追加)"
                        Case Else
                            ' The status shows the day number, 1 + rowIdx. For example, row 9
                            ' reports day 10.
                            StatusMessage.Text = 1 + rowIdx & " 日 登録 OK (レコード追加)"
                    End Select
                Catch ex As Exception
                    MessageBox.Show("休診日・二次救レコードを追加できませんでした。Key:" & KeyNameCode & vbCrLf & ex.Message,
                                    "レコード追加",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)
                    saveOk = False
                Finally
                    cName = Nothing
                End Try
            End With
        Else
            Dim cDb As New ClassDB
            Try
                cDb.DB_Connect(Cnn, HiKg, HiKan)  'DB接続
                'レコード更新
                Dim edSql As String = "UPDATE M09_Name SET "
                edSql &= strAdd
                edSql &= ",updatedate = '" & Now.ToString("yyyy/MM/dd HH:mm:ss") & "'"
                edSql &= ",updateid = ?"
                edParams.Add(R_UserCode)
                edSql &= ",updateterminal = ?"
                edParams.Add(System.Net.Dns.GetHostName())
                edSql &= " WHERE namecode = '" & KeyNameCode & "'"
                edSql &= " AND namedivision = '" & KeyNameDiv & "'"

                Dim edCmd As New ADODB.Command
                edCmd.ActiveConnection = Cnn
                edCmd.CommandText = edSql
                For Each edValue As String In edParams
                    ' The declared size is kept at least 1 so an empty string still gets a valid
                    ' parameter length.
                    edCmd.Parameters.Append(edCmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(edValue)), edValue))
                Next
                edCmd.Execute()
                Select Case mode
                    Case "Holiday_Month", "Name_Month"
                        StatusMessage.Text = "登録 OK"
                    Case Else
                        StatusMessage.Text = 1 + rowIdx & " 日 登録 OK"
                End Select
            Catch ex As Exception
                MessageBox.Show("休診日・二次救レコードを更新できませんでした。Key:" & KeyNameCode & vbCrLf & ex.Message,
                                    "レコード更新",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)
                saveOk = False
            Finally
                cDb.DB_Disconnect(Cnn)  'DB解放
                cDb = Nothing
            End Try
        End If

        ' Re-reading after every save gives TargetNameRec the stored row. After an insert, later
        ' saves therefore see a non-empty M09_namecode and take the update path.
        Call Reload_ChangeRec()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Return saveOk
    End Function
    ''' <summary>
    ''' Line number for a newly inserted month record: 70010 plus 10 for each month between a fixed
    ''' base month and TargetDate's month. For example, five months after the base gives 70060.
    ''' Months before the base get 70005, and results above 74990 get 74995.
    ''' </summary>
    Private Function GetNameLineNumber() As Long
        Dim baseIndex As Long = 70010
        Dim limit As Long = 74990
        Dim planCnt As Integer = 10
        Dim StartYearMonth As Date = DateSerial(2024, 1, 1)
        Dim targetYearMonth As Date = DateSerial(TargetDate.Year, TargetDate.Month, 1)
        Dim idxAdd As Long = DateDiff(DateInterval.Month, StartYearMonth, targetYearMonth)
        Dim Ret As Long = (baseIndex + (idxAdd * planCnt))

        If Ret < baseIndex Then
            Ret = baseIndex - 5
        ElseIf Ret > limit Then
            Ret = limit + 5
        End If
        Return Ret
    End Function
    ''' <summary>
    ''' Re-selects the M09_Name row using the key now held in TargetNameRec. When the select does
    ''' not return "OK", the in-memory record is kept unchanged.
    ''' </summary>
    Private Sub Reload_ChangeRec()
        Dim cTarget As New ClassName
        Dim ret As String
        Dim max As Integer = 13
        cTarget.KeyD_Name.M09_namecode = TargetNameRec.M09_namecode
        cTarget.KeyD_Name.M09_namedivision = TargetNameRec.M09_namedivision
        ret = cTarget.NameSelect(max)
        If ret = "OK" Then
            TargetNameRec = cTarget.Get_Back_Name(0)
        End If
    End Sub
    ''' <summary>
    ''' Upper-cases and trims a field name, and wraps NUMBER in square brackets.
    ''' </summary>
    Private Function GetCorrectFieldName(fieldName As String) As String
        Dim retStr As String = fieldName.ToUpper.Trim
        If retStr = "NUMBER" Then
            retStr = "[" & retStr & "]"
        End If
        Return retStr
    End Function
    ''' <summary>
    ''' Loads the PersonWorkHolidayEdit settings row, or a cleared record on "NG". Each empty or
    ''' invalid field is replaced by its default in memory only, then copied into the form fields:
    ''' yobi1 institution list, yobi2 row height, yobi3 font name, yobi4 font size, yobi5/yobi6
    ''' minimum height/width, yobi7–yobi10 colours.
    ''' </summary>
    Private Sub Select_Config(Optional ByVal w_diviceChange As String = "")
        Dim cConfig As New ClassConfig
        cConfig.KeyD_Config.M90_configname = "PersonWorkHolidayEdit"
        Dim intMax As Integer = 15
        If cConfig.ConfigSelect(intMax, cConfig.KeyD_Config, w_diviceChange) = "NG" Then
            cConfig.ConfigClear(PersonWorkHolidayEditConfig)
        Else
            PersonWorkHolidayEditConfig = cConfig.Get_Back_Config(0)
        End If
        With PersonWorkHolidayEditConfig
            If .M90_yobi1.Trim = "" Then
                .M90_yobi1 = "トヨタ|足助|豊田厚生|医セ"
            End If
            ' Non-numeric or non-positive values fall back to the default instead of failing at
            ' CInt/CSng.
            If Not IsNumeric(.M90_yobi2) OrElse CInt(.M90_yobi2) <= 0 Then
                .M90_yobi2 = "24" '行の高さ
            End If
            Grid_RowHeight = CInt(.M90_yobi2)
            If .M90_yobi3.Trim = "" Then
                .M90_yobi3 = "Meiryo UI"
            End If
            Grid_FontName = .M90_yobi3.Trim
            If Not IsNumeric(.M90_yobi4) OrElse CSng(.M90_yobi4) <= 0 Then
                .M90_yobi4 = "9.75"
            End If
            Grid_FontSize = CSng(.M90_yobi4)
            If Not IsNumeric(.M90_yobi5) OrElse CInt(.M90_yobi5) <= 0 Then
                .M90_yobi5 = "600"
            End If
            Form_MinHeight = CInt(.M90_yobi5)
            If Not IsNumeric(.M90_yobi6) OrElse CInt(.M90_yobi6) <= 0 Then
                .M90_yobi6 = "800"
            End If
            Form_MinWidth = CInt(.M90_yobi6)
            If .M90_yobi7.Trim = "" Then
                .M90_yobi7 = "Orange"
            End If
            ' ColorTranslator.FromHtml accepts both named colours and #RRGGBB strings, so either
            ' form works in these settings.
            Color_Search = ColorTranslator.FromHtml(.M90_yobi7.Trim)
            If .M90_yobi8.Trim = "" Then
                .M90_yobi8 = "#EBEBEB"
            End If
            Color_Back1 = ColorTranslator.FromHtml(.M90_yobi8.Trim)
            If .M90_yobi9.Trim = "" Then
                .M90_yobi9 = "wheat"
            End If
            Color_Back2 = ColorTranslator.FromHtml(.M90_yobi9.Trim)
            If .M90_yobi10.Trim = "" Then
                .M90_yobi10 = "sandybrown"
            End If
            Color_Back3 = ColorTranslator.FromHtml(.M90_yobi10.Trim)

        End With
        cConfig = Nothing
    End Sub
    ''' <summary>
    ''' Reuses the start form's already-loaded MenuBtn settings when that form exists and its yobi1
    ''' is set; otherwise they are queried directly. Empty icon file names are then filled with
    ''' defaults, and yobi19 is the one Button_Load uses.
    ''' </summary>
    Private Sub Select_Config_MenuBtn()
        '10.Excel出力. yobi10
        '11.検索.    yobi11
        '14.転送　yobi14
        '15.保存．yobi15
        '16.データ取込.   yobi16.xlsx　・conv.xlsx  ※3.xlsxから2.xlsxに仕様変更(点から・を)
        If MainProc.cPersonWorkStart Is Nothing = False AndAlso
                    MainProc.cPersonWorkStart.MenuBtnConfig.M90_yobi1 Is Nothing = False Then
            MenuBtnConfig = MainProc.cPersonWorkStart.MenuBtnConfig
        Else
            Dim cConfig As New ClassConfig
            cConfig.KeyD_Config.M90_configname = "MenuBtn"
            Dim intMax As Integer = 14
            If cConfig.ConfigSelect(intMax, cConfig.KeyD_Config) = "NG" Then
                cConfig.ConfigClear(MenuBtnConfig)
            Else
                MenuBtnConfig = cConfig.Get_Back_Config(0)
            End If
            cConfig = Nothing
        End If
        With MenuBtnConfig
            If .M90_yobi10.Trim = "" Then
                .M90_yobi10 = "Excel出力(ワーク君).png"
            End If
            If .M90_yobi11.Trim = "" Then
                .M90_yobi11 = "検索(ワーク君).png"
            End If
            If .M90_yobi14.Trim = "" Then
                .M90_yobi14 = "転送(ワーク君).png"
            End If
            If .M90_yobi15.Trim = "" Then
                .M90_yobi15 = "保存(ワーク君).png"
            End If
            If .M90_yobi16.Trim = "" Then
                .M90_yobi16 = "データ取込(ワーク君).png"
            End If
            If .M90_yobi19.Trim = "" Then
                .M90_yobi19 = "土日の休診日設定(ワーク君).png"
            End If
        End With
    End Sub
    Private Sub Button_Load()
        Call Button_SetImage(BtnAutoSet, INI_IconPath & MenuBtnConfig.M90_yobi19, "土日の休診日設定", "土日の" & vbCrLf & "休診日設定")

    End Sub
    ''' <summary>
    ''' Shows the image file as a zoomed background with the caption as tooltip and no text. When
    ''' the path is empty or loading throws, for example for a missing file, the image is removed
    ''' and buttonText is shown instead, falling back to caption.
    ''' </summary>
    Private Sub Button_SetImage(ByRef targetButton As System.Windows.Forms.Button,
                                ByVal imagePath As String,
                                ByVal caption As String,
                                Optional ByVal buttonText As String = "")

        If buttonText = "" Then
            buttonText = caption
        End If
        Try
            If imagePath <> "" Then
                targetButton.BackgroundImage = CreateImage(imagePath)
                targetButton.BackgroundImageLayout = ImageLayout.Zoom
                Me.ToolTipBtn.SetToolTip(targetButton, caption)
                targetButton.Text = ""
            Else
                targetButton.BackgroundImage = Nothing
                Me.ToolTipBtn.SetToolTip(targetButton, "")
                targetButton.Text = buttonText
            End If
        Catch ex As Exception
            targetButton.BackgroundImage = Nothing
            Me.ToolTipBtn.SetToolTip(targetButton, "")
            targetButton.Text = buttonText
        End Try
    End Sub
    ''' <summary>
    ''' Delegates to PersonWorkStart.CreateImage, so both forms load button images the same way.
    ''' </summary>
    Public Shared Function CreateImage(ByVal filename As String) As Image
        Return PersonWorkStart.CreateImage(filename)
    End Function
    ''' <summary>
    ''' Returns the field at targetIndex of srcString split on the first character of delimiter, or
    ''' "" when the index is out of range. For example, index 2 of "a|b" gives "".
    ''' </summary>
    Private Function GetSplitData(targetIndex As Integer,
                                  srcString As String,
                                  Optional delimiter As String = "|") As String
        Dim retStr As String = ""
        Try
            Dim splyStr As String() = srcString.Split(CChar(delimiter))
            Dim splyCount As Integer = splyStr.Length
            If targetIndex < splyCount Then
                retStr = splyStr(targetIndex)
            End If
        Catch ex As Exception

        End Try
        Return retStr
    End Function
    Private Sub BtnDatePrev_Click(sender As Object, e As EventArgs) Handles BtnDatePrev.Click
        Call TargetDate_Change(-1)
    End Sub

    Private Sub BtnDateNext_Click(sender As Object, e As EventArgs) Handles BtnDateNext.Click
        Call TargetDate_Change(1)
    End Sub
    ''' <summary>
    ''' Moves TargetDate by addCnt months and reloads GridMain. AddMonths clamps the day, for
    ''' example the 31st plus one month becomes the last day of a 30-day month, and only year and
    ''' month matter here. GridSub and its selection are left as they are.
    ''' </summary>
    Private Sub TargetDate_Change(addCnt As Integer)
        If Not addCnt = 0 Then
            TargetDate = TargetDate.AddMonths(addCnt)
            LblDate.Text = TargetDate.ToString("yyyy年 M月")
        End If
        '日付セット
        Call GridMain_ReDisp()
    End Sub


    ''' <summary>
    ''' Builds GridSub with one visible institution-name column and two hidden columns. Width, font
    ''' and row height are set unscaled here.
    ''' </summary>
    Private Sub GridSub_Init()
        Dim cGrid As DataGridView = Me.GridSub
        Dim cCol As DataGridViewColumn
        With cGrid
            .AllowUserToDeleteRows = False
            .Columns.Clear()
            .Rows.Clear()

            '列見出しの中央ぞろえ
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            '行見出し文字列の折り返し
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            '行見出し幅
            .RowHeadersWidth = 52  '20200426 61から変更
            'スタイルをリセット
            .EnableHeadersVisualStyles = False
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            .Font = New System.Drawing.Font(Grid_FontName, CSng(Grid_FontSize))
            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .ImeMode = Windows.Forms.ImeMode.Off
            .ReadOnly = True
            '行見出し非表示
            .RowHeadersVisible = False
            .DefaultCellStyle.BackColor = Drawing.Color.White
            BodyCols = 3
            'タイトル設定
            GridSub.ColumnCount = BodyCols
            cCol = GridSub.Columns(Ecol02.Name)
            With cCol
                .HeaderText = "医療機関"
                .Width = ColWidth02(Ecol02.Name)
            End With
            cCol = GridSub.Columns(Ecol02.Code)
            With cCol
                .HeaderText = ""
                .Width = ColWidth02(Ecol02.Code)
                .Visible = False
            End With
            cCol = GridSub.Columns(Ecol02.RecIdx)
            With cCol
                .HeaderText = ""
                .Width = ColWidth02(Ecol02.RecIdx)
                .Visible = False
            End With
            For Each cCol In GridSub.Columns
                cCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next
        End With
        For Each cCol In GridSub.Columns
            cCol.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub
    ''' <summary>
    ''' Fills 10 rows from the "|"-separated institution list in M90_yobi1. Rows beyond the list are
    ''' blank with RecIdx -1, and names past the tenth are not shown. The first row is then
    ''' preselected in yellow so click-toggling works at once.
    ''' </summary>
    Private Sub GridSub_Disp(Optional mode As String = "")
        Dim nameTbl As String() = PersonWorkHolidayEditConfig.M90_yobi1.Split("|"c)
        Dim cntName As Integer = nameTbl.Length
        GridSub.Hide()
        GridSub.Rows.Clear()
        GridMain.Cursor = System.Windows.Forms.Cursors.Default
        GridSub.RowCount = 10

        For idx = 0 To GridSub.RowCount - 1
            GridSub.Rows(idx).Height = Grid_RowHeight
            GridSub(Ecol02.Name, idx).Value = CStr(1 + idx)
            If idx < cntName Then
                GridSub(Ecol02.Name, idx).Value = nameTbl(idx)
                GridSub(Ecol02.Code, idx).Value = ""
                GridSub(Ecol02.RecIdx, idx).Value = idx
            Else
                GridSub(Ecol02.Name, idx).Value = ""
                GridSub(Ecol02.Code, idx).Value = ""
                GridSub(Ecol02.RecIdx, idx).Value = -1
            End If
        Next
        GridSub.CurrentCell = Nothing
        If GridSub.RowCount >= 1 Then
            SelectedNameRow = 0
            SelectedName = StrNVL(GridSub(Ecol02.Name, 0).Value)
            For Each cCell As DataGridViewCell In GridSub.Rows(0).Cells
                cCell.Style.BackColor = Color.Yellow
            Next
        End If

        GridSub.Show()
    End Sub
    ''' <summary>
    ''' Same scaling as GridMain_ScaleChange, applied to GridSub's columns, font and rows.
    ''' </summary>
    Private Sub GridSub_ScaleChange()
        Try
            GridSub.Visible = False
            For i As Integer = 0 To GridSub.ColumnCount - 1
                GridSub.Columns(i).Width = ColWidth02(i) * Grid_Scale
            Next
            GridSub.Font = New System.Drawing.Font(Grid_FontName, CSng(Grid_FontSize) * Grid_Scale)
            For i As Integer = 0 To GridSub.RowCount - 1
                GridSub.Rows(i).Height = Grid_RowHeight * Grid_Scale
            Next
        Catch ex As Exception
        Finally
            GridSub.Visible = True
        End Try

    End Sub

    ''' <summary>
    ''' A left-click on a row moves the yellow highlight there and sets SelectedName; clicking the
    ''' highlighted row again clears both. Selecting a blank row leaves SelectedName empty, which
    ''' GridMain_CellMouseClick treats as no selection.
    ''' </summary>
    Private Sub GridSub_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridSub.CellMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
        Else
            ' The current cell is cleared so the grid's own selection colour does not hide the
            ' yellow highlight.
            GridSub.CurrentCell = Nothing
            If e.RowIndex >= 0 Then
                If SelectedNameRow >= 0 Then
                    For Each cCell As DataGridViewCell In GridSub.Rows(SelectedNameRow).Cells
                        cCell.Style.BackColor = Color.White
                    Next
                End If
                If SelectedNameRow = e.RowIndex Then
                    SelectedNameRow = -1
                    SelectedName = ""
                Else
                    SelectedNameRow = e.RowIndex
                    SelectedName = StrNVL(GridSub(Ecol02.Name, e.RowIndex).Value)
                    For Each cCell As DataGridViewCell In GridSub.Rows(e.RowIndex).Cells
                        cCell.Style.BackColor = Color.Yellow
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+V uses the same paste path as the menu, and Delete clears only the selected cell and
    ''' saves it.
    ''' </summary>
    Private Sub GridMain_KeyDown(sender As Object, e As KeyEventArgs) Handles GridMain.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.V Then
            Call GridMain_Paste()
        ElseIf e.KeyCode = Keys.Delete Then
            Call GridMain_Delete()
        End If
    End Sub
    ''' <summary>
    ''' Checks targetText, after trimming, against GridSub names. The search stops at the first
    ''' blank row, so only the configured names can match. On a match the stored name is returned.
    ''' Empty input returns True and leaves retName unchanged, which lets a paste clear cells.
    ''' </summary>
    Private Function HospitalNameContains(targetText As String,
                                          ByRef retName As String) As Boolean

        Dim wkStr As String
        Dim wkTargetStr As String = targetText.Trim
        Dim rowCnt As Integer
        Dim retName2 As String
        If wkTargetStr = "" Then
            Return True
        End If
        For rowCnt = 0 To GridSub.RowCount - 1
            wkStr = StrNVL(GridSub(Ecol02.Name, rowCnt).Value).Trim
            If wkStr = "" Then
                Exit For
            End If
            If wkStr = wkTargetStr Then
                retName = wkStr
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub BtnAutoSet_Click(sender As Object, e As EventArgs) Handles BtnAutoSet.Click
        Call HolidayAutoSet()

    End Sub
    ''' <summary>
    ''' After confirmation, marks every Saturday and Sunday row of the shown month as 休診日 and
    ''' recolours it. Rows for other days keep their current Holiday text, and the whole Holiday
    ''' column is saved in one "Holiday_Month" call.
    ''' </summary>
    Private Sub HolidayAutoSet()
        ' SH: 日曜日 (0
        'Sat: 土曜日 (6)
        If MessageBox.Show("当月の全ての土日を休診日としてセットします。",
                            "休診日設定",
                            MessageBoxButtons.OKCancel,
                            MessageBoxIcon.Question) = DialogResult.Cancel Then
            Exit Sub
        End If

        Dim calDate As Date
        For row = 0 To GridMain.RowCount - 1
            calDate = DateSerial(TargetDate.Year, TargetDate.Month, 1 + row)
            Select Case calDate.DayOfWeek
                Case DayOfWeek.Sunday,
                     DayOfWeek.Saturday
                    GridMain(ECol01.Holiday, row).Value = "休診日"
                    Call GridMain_SetDateColor(row)
            End Select
        Next
        Call Save_ChangeRec("Holiday_Month")

    End Sub
End Class
