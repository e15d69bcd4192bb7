Imports DevClassLib

''' <summary>
''' 当直・日直表　１か月表示。全勤務帯（名称区分 K06）の１か月分の日直・当直者を一覧で表示する。
''' 休日（K07）の日は赤で示す。前月・翌月、日付ラベルからのカレンダー選択、勤務帯の欄のメニューから
''' １か月入力（PersonWorkInput）、Excel出力（ClassExcel.Excel_PersonWork "1M"）。
''' </summary>
Public Class PersonWorkDispM1
    Public R_StartDate As Date          '表示する月（その月の任意の日）。未設定なら今月
    Private TargetDate As Date          '表示中の月の１日

    Dim r_scale As String = "100"
    Dim Sagyou_heigth As Integer = Screen.PrimaryScreen.WorkingArea.Height  '作業領域の最大の高さ：画面の高さからタスクバー分を差し引いた値

    Public rPersonWorkList() As ClassConfig.TYPE_Config
    Dim rPersonWork_cnt As Short
    Dim MenuBtnConfig As ClassConfig.TYPE_Config

    Public R_UserCode As String = ""
    Dim R_DemoDepart As String
    Private R_ManagerPassword As String = ""
    Private AuthenticatedUserID As String = "" ' 認証されたユーザーID
    Private AuthenticatedPassword As String = "" ' 認証されたパスワード
    Private INI_IconPath As String

    Private R_Name() As ClassName.TYPE_Name     '表示する勤務帯（K06）
    Private R_Name_Cnt As Short
    Private rShiftName() As String              'Excel出力の見出し：列の並び順の勤務帯名
    Private R_NameNenTuki As ClassName.TYPE_Name  '表示月の休日（K07）
    Private R_RescueKey As String = ""          '二次救の当番を示す名称（PersonWorkDisp の M90_yobi23）
    Private R_RescueText As String = "二次救"    '二次救の表示（PersonWorkDisp の M90_yobi24）

    Private rPersonWorkMonth() As ClassPersonWork.Type_PersonWork
    Private rPersonWorkMonth_Cnt As Integer

    '固定列：日・曜日・休日・二次救。勤務帯の列はその後に勤務帯ごとに２列（日直、当直）並ぶ。
    '列の Tag は「勤務帯コード|連携区分|勤務名」。Excel出力は１列目の見出しの改行で勤務帯の列を見分け、
    '次の見出しの無い列と結合して rShiftName の名前を付ける。
    Private Const FixCols As Integer = 4

    Private Set_ShiftCode As String
    Private Set_Day As Date

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            ' Registers this form on the shared reference, so that FormClosed can later clear it
            ' only while it still points to this instance.
            cPersonWorkDispM1 = Me

            Dim clsCom As New ClassCommon

            ' The relative path is tried first; if it is missing, the user may fall back to
            ' DEFAULT.ini once, and declining or a second failure leaves the load before any other
            ' setting is read.
            Dim DefaultFile As String = "..\..\..\..\DEFAULT_W.ini"
            If clsCom.Get_Defalut_Read(DefaultFile) <> "OK" Then
                If MessageBox.Show("設定ファイル「" & DefaultFile & "」がありません。DEFAULT.iniを使用して続行しますか？", "設定読込", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    DefaultFile = "..\..\..\..\DEFAULT.ini"
                    If clsCom.Get_Defalut_Read(DefaultFile) <> "OK" Then
                        MessageBox.Show("設定ファイル「" & DefaultFile & "」がありません。フォルダ構成を確認してください。", "設定読込", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Else
                    Exit Sub          '終了
                End If
            End If

            Dim clsCon As New ClassConfig

            Cursor.Current = Cursors.WaitCursor
            ' The form stays hidden while the configuration, columns and month rows are built, and
            ' is shown again only after Frm_Layout.
            Me.Visible = False

            R_UserCode = Environment.UserName

            '◎日直設定（日勤帯、当直帯）の読込
            Dim iLcnt As Integer
            ' A value of -1 means no PersonWorkDisp rows were read; element 0 is still guaranteed
            ' below, because every later read uses rPersonWorkList(0).
            rPersonWork_cnt = -1
            clsCon.KeyD_Config.M90_configname = "PersonWorkDisp"
            If clsCon.ConfigSelect(14, clsCon.KeyD_Config, "") <> "NG" Then
                rPersonWork_cnt = clsCon.GetConfig_Cnt()
                ReDim rPersonWorkList(rPersonWork_cnt)
                For iLcnt = 0 To rPersonWork_cnt
                    rPersonWorkList(iLcnt) = clsCon.Get_Back_Config(iLcnt)
                Next
            Else
                ' When the read fails, a single cleared entry stands in, so the size, password,
                ' rescue and sign-in lookups on index 0 still have an element to read.
                ReDim rPersonWorkList(0)
                clsCon.ConfigClear(rPersonWorkList(0))
            End If

            ' Val returns 0 for a blank or non-numeric value, so only a positive stored size
            ' overrides the designer size.
            If Val(rPersonWorkList(0).M90_yobi5) > 0 Then Me.Height = Val(rPersonWorkList(0).M90_yobi5)
            If Val(rPersonWorkList(0).M90_yobi6) > 0 Then Me.Width = Val(rPersonWorkList(0).M90_yobi6)

            R_ManagerPassword = rPersonWorkList(0).M90_yobi11.Trim
            R_RescueKey = rPersonWorkList(0).M90_yobi23.Trim
            ' A blank setting keeps the default rescue caption, which is also the header text of
            ' the fourth fixed column.
            If rPersonWorkList(0).M90_yobi24.Trim <> "" Then R_RescueText = rPersonWorkList(0).M90_yobi24.Trim

            Dim MeTop As String = ""
            Dim R_Tag As String = ""

            ' All_load receives the form, TextBox1 and the R_Tag and MeTop variables; the check
            ' below treats Top and Left both being -1 as "no saved position".
            clsCom.All_load(Me, TextBox1, "", MeTop, "", "", 0, 0, 0, 0, 0, 0, R_Tag)
            '初期表示位置の指定..指定がない場合はツールバー（PersonWorkStart）の下
            If Me.Top = -1 And Me.Left = -1 Then
                If cPersonWorkStart IsNot Nothing Then
                    Me.Top = cPersonWorkStart.Top + cPersonWorkStart.Height
                    Me.Left = cPersonWorkStart.Left
                Else
                    Me.Top = 0
                    Me.Left = 0
                End If
            End If

            ' This keeps the bottom edge inside the primary working area.
            If Me.Top + Me.Height > Sagyou_heigth And Me.Top > 0 Then
                Me.Height = Sagyou_heigth - Me.Top
            End If

            'デモ用（機能十分デモ）
            clsCon.KeyD_Config.M90_configname = "DepartInfo"
            clsCon.ConfigSelect(15, clsCon.KeyD_Config, "")
            ' Element 0 is read even when the DepartInfo query returns nothing, and its yobi1
            ' decides below whether Excel export is offered.
            R_DemoDepart = clsCon.Get_Back_Config(0).M90_yobi1

            INI_IconPath = ClassCommon.GetDefault("資料先Path") & ClassCommon.GetDefault("IconPath")
            ' A trailing backslash is enforced so that Button_Load can append the icon file name
            ' directly.
            If INI_IconPath.EndsWith("\") = False Then INI_IconPath &= "\"

            ' The order matters: Button_Load reads MenuBtnConfig and INI_IconPath, which must
            ' already be filled.
            Select_Config_MenuBtn()
            Button_Load()

            '表示する月（呼び出し元が R_StartDate を渡さなければ今月）
            If R_StartDate = Date.MinValue Then R_StartDate = Now.Date
            ' TargetDate is always normalised to day 1, for example 2024-03-17 becomes 2024-03-01,
            ' so Month_Disp can add 0 to DaysInMonth-1 days and month stepping never clamps a day.
            TargetDate = DateSerial(R_StartDate.Year, R_StartDate.Month, 1)

            ' DataIn must run before Month_Disp, because Month_Disp matches records to the duty
            ' columns through their Tag and writes into cells by column index.
            DataIn()
            Month_Disp()
            Frm_Layout()

            clsCom = Nothing
            clsCon = Nothing

            Me.Visible = True

            Cursor.Current = Cursors.Default
            ' Excel output is turned off for the demo facility name, as in the 1-day view.
            If R_DemoDepart = "架空の施設" Then
                MsgBox("試用版は【Excel出力】ボタンは使用できません。")
                Btn_Excel.Enabled = False
                Exit Sub
            Else
                Btn_Excel.Enabled = True
            End If

        Catch ex As Exception
            ' Any exception during loading is shown in full, and the form stays in whatever state
            ' it reached.
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        Frm_Layout()
    End Sub

    ''' <summary>
    ''' 日付ラベルと前月・翌月ボタンを画面の中央に置く。
    ''' </summary>
    Private Sub Frm_Layout()
        ' Integer division centres the label, and the arrow buttons keep a 5-pixel gap on each
        ' side of it; this runs on every resize.
        LblDate.Left = (Me.ClientSize.Width - LblDate.Width) \ 2
        BtnPrev.Left = LblDate.Left - BtnPrev.Width - 5
        BtnNext.Left = LblDate.Left + LblDate.Width + 5
    End Sub

    ''' <summary>
    ''' 勤務帯（K06）を読み、グリッドの列を作る。
    ''' </summary>
    Private Sub DataIn()
        Dim clsGrp As New ClassName

        R_Name_Cnt = -1
        clsGrp.KeyD_Name.M09_namedivision = "K06"
        ' If the K06 read fails, R_Name_Cnt stays -1, so no duty columns are added and only the
        ' four fixed columns remain.
        If clsGrp.NameSelect(12) = "OK" Then
            R_Name_Cnt = clsGrp.GetName_Cnt()
            ReDim R_Name(R_Name_Cnt)
            For i As Integer = 0 To R_Name_Cnt
                R_Name(i) = clsGrp.Get_Back_Name(i)
            Next
        End If
        clsGrp = Nothing

        With GridMain
            .Columns.Clear()
            .Rows.Clear()
            ' These four Add_Column calls must stay in step with FixCols, because cells 0 to 3 are
            ' addressed by index and every loop over duty columns starts at FixCols.
            Add_Column("日", 36, "").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Add_Column("曜日", 40, "").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Add_Column("休日", 80, "")
            Add_Column(R_RescueText, 56, "").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Freezing the fixed columns keeps the day, weekday, holiday and rescue columns
            ' visible while the duty columns scroll sideways.
            For c As Integer = 0 To FixCols - 1
                .Columns(c).Frozen = True
            Next
        End With

        Dim sc As Integer = 0
        ' The array is sized for every K06 row before blank names are skipped, and is trimmed to
        ' the used count after the loop.
        ReDim rShiftName(Math.Max(R_Name_Cnt, 0))
        For i As Integer = 0 To R_Name_Cnt
            ' Rows with a blank name are skipped, as the 1-day view does.
            If Trim(R_Name(i).M09_namename) = "" Then Continue For

            ' shortname2 is "日直名|…|当直名|…" as the month input reads it; shortname3 is "背景色|文字色".
            Dim Title1 As String = "日直"
            Dim Title2 As String = "当直"
            Dim Work() As String = R_Name(i).M09_shortname2.Split("|")
            ' With fewer than four parts, the defaults 日直 and 当直 are kept; with four or more,
            ' parts 0 and 2 are taken, for example "A|x|B|y" gives A and B.
            If Work.Length >= 4 Then
                Title1 = Work(0).Trim : Title2 = Work(2).Trim
            End If
            Dim ShortName As String = R_Name(i).M09_shortname1.Trim
            If ShortName = "" Then ShortName = R_Name(i).M09_namename.Trim
            Dim Code As String = R_Name(i).M09_namecode.Trim

            ' The Tag's middle part, 1 or 2, is matched against M01_linkdivision in Month_Disp and
            ' decides in CellPainting which header text is drawn.
            Dim Col1 As DataGridViewColumn = Add_Column(ShortName & vbCrLf & Title1, 90, Code & "|1|" & Title1)
            Dim Col2 As DataGridViewColumn = Add_Column("", 90, Code & "|2|" & Title2)
            Col1.ToolTipText = R_Name(i).M09_namename.Trim
            Col2.ToolTipText = Col1.ToolTipText
            Work = R_Name(i).M09_shortname3.Split("|")
            If Work.Length >= 2 Then
                ' An unparsable HTML colour throws inside FromHtml and is swallowed, so both
                ' columns keep the default header colours; if only the second colour fails, the
                ' first is already applied to Col1.
                Try
                    Col1.HeaderCell.Style.BackColor = ColorTranslator.FromHtml(Work(0).Trim)
                    Col1.HeaderCell.Style.ForeColor = ColorTranslator.FromHtml(Work(1).Trim)
                    Col2.HeaderCell.Style.BackColor = Col1.HeaderCell.Style.BackColor
                    Col2.HeaderCell.Style.ForeColor = Col1.HeaderCell.Style.ForeColor
                Catch ex As Exception
                End Try
            End If

            ' One name is stored per shift, not per column, so rShiftName holds half as many
            ' entries as there are duty columns.
            rShiftName(sc) = R_Name(i).M09_namename.Trim
            sc += 1
        Next
        ReDim Preserve rShiftName(Math.Max(sc - 1, 0))
    End Sub

    Private Function Add_Column(headerText As String, width As Integer, tag As String) As DataGridViewColumn
        ' Column names are generated from the running count, Col0, Col1 and so on, so they are
        ' unique only while columns are cleared and rebuilt together.
        Dim idx As Integer = GridMain.Columns.Add("Col" & GridMain.Columns.Count, headerText)
        With GridMain.Columns(idx)
            .Width = width
            .Tag = tag
            ' Sorting is disabled because row r must stay day r+1; the duty fill, the row Tag and
            ' the today selection all rely on that order.
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        Return GridMain.Columns(idx)
    End Function

    ''' <summary>
    ''' TargetDate の月の休日（K07）と当直表（M01_PersonWork）を読み、１日１行で表示する。
    ''' </summary>
    Private Sub Month_Disp()
        Cursor.Current = Cursors.WaitCursor

        LblDate.Text = TargetDate.ToString("yyyy年 M月")
        Me.ToolTipBtn.SetToolTip(Me.LblDate, "クリックするとカレンダーから月を選べます")

        '休日：namecode が年月（yyyyMM）の K07 の行。yobiN が N 日の「休日名|名称1|名称2|名称3」
        Dim clsGrp As New ClassName
        ' The K07 key is the month as yyyyMM, for example 202403; only the first returned row is
        ' used.
        clsGrp.KeyD_Name.M09_namecode = TargetDate.ToString("yyyyMM")
        clsGrp.KeyD_Name.M09_namedivision = "K07"
        If clsGrp.NameSelect(13) = "OK" Then
            R_NameNenTuki = clsGrp.Get_Back_Name(0)
        Else
            ' With no holiday row, R_NameNenTuki is cleared, so its yobiTbl values are read below
            ' as if no day had a holiday name.
            clsGrp.NameClear(R_NameNenTuki)
        End If
        clsGrp = Nothing

        '当直表：startdate が年月（yyyy/MM）の行。勤務帯と連携区分（1 日直、2 当直）ごとに１行
        Dim ClsPW As New ClassPersonWork
        ' The count starts at 0 so that, when the read fails, the assignment loop further down
        ' runs zero times.
        rPersonWorkMonth_Cnt = 0
        ClsPW.KeyD_PersonWork.M01_startdate = TargetDate.ToString("yyyy/MM")
        If ClsPW.PersonWorkGetRows(10) = "OK" Then
            rPersonWorkMonth_Cnt = ClsPW.GetRecordCount()
            ReDim rPersonWorkMonth(rPersonWorkMonth_Cnt - 1)
            For i As Integer = 0 To rPersonWorkMonth_Cnt - 1
                rPersonWorkMonth(i) = ClsPW.Get_Back_PersonWork(i)
            Next
        End If
        ClsPW = Nothing

        ' DaysInMonth fixes the row count, for example 29 rows for February 2024 and 30 for April.
        Dim DayCnt As Integer = Date.DaysInMonth(TargetDate.Year, TargetDate.Month)
        Dim wData() As String
        GridMain.Rows.Clear()
        For d As Integer = 0 To DayCnt - 1
            Dim wDay As Date = TargetDate.AddDays(d)
            Dim r As Integer = GridMain.Rows.Add()
            With GridMain.Rows(r)
                ' The row Tag holds the date itself; the click handler and the diary button read
                ' it back instead of rebuilding it from the cell text.
                .Tag = wDay
                .Cells(0).Value = CStr(wDay.Day)
                .Cells(1).Value = wDay.ToString("ddd")

                Dim HolidayName As String = ""
                ' Day N sits in yobiTbl(N), so d=0 reads yobiTbl(1); Split always yields at least
                ' one element, so wData(0) is safe even for a blank entry.
                wData = Split(R_NameNenTuki.yobiTbl(1 + d), "|")
                HolidayName = wData(0).Trim
                .Cells(2).Value = HolidayName
                ' The rescue mark needs a configured key, so a blank name never matches.
                If R_RescueKey <> "" AndAlso wData.Length >= 3 Then
                    ' Either the first or the second name after the holiday name may carry the
                    ' rescue key, for example "|X|Y" with key Y marks that day.
                    If wData(1).Trim = R_RescueKey Or wData(2).Trim = R_RescueKey Then
                        .Cells(3).Value = R_RescueText
                    End If
                End If

                ' The export colours columns A-D of each row with the text colour of column 1, so every
                ' row sets it. A holiday (any name, as in the 1-day view) wins over Saturday.
                Dim DateColor As Color = Color.Black
                Dim RowColor As Color = Color.White
                ' An example is a Saturday with a holiday name: it takes red on MistyRose, because
                ' the ElseIf for Saturday is not reached.
                If HolidayName <> "" Or wDay.DayOfWeek = DayOfWeek.Sunday Then
                    DateColor = Color.Red
                    RowColor = Color.MistyRose
                ElseIf wDay.DayOfWeek = DayOfWeek.Saturday Then
                    DateColor = Color.Blue
                    RowColor = Color.AliceBlue
                End If
                For c As Integer = 0 To FixCols - 1
                    .Cells(c).Style.ForeColor = DateColor
                Next
                .DefaultCellStyle.BackColor = RowColor
            End With
        Next

        '担当者：workdayN が N 日の「コード|氏名|内線」の並び（入力画面は２人まで、集計は４人まで読む）
        Dim mctl() As String
        Dim xl_line() As String
        ' Each record is matched to the single duty column whose Tag has the same shift code and
        ' link division; records without such a column are not shown, and if two records share
        ' both, the later one's text stays.
        For i As Integer = 0 To rPersonWorkMonth_Cnt - 1
            For c As Integer = FixCols To GridMain.Columns.Count - 1
                mctl = Split(GridMain.Columns(c).Tag, "|")
                If mctl(0) <> rPersonWorkMonth(i).M01_shiftCode.Trim OrElse mctl(1) <> rPersonWorkMonth(i).M01_linkdivision.Trim Then Continue For
                For d As Integer = 0 To DayCnt - 1
                    ' M01_workday(d) holds day d+1, the same offset as the grid rows.
                    xl_line = Split(rPersonWorkMonth(i).M01_workday(d).Trim, "|")
                    Dim wText As String = ""
                    Dim wTip As String = ""
                    For p As Integer = 0 To 3
                        Dim ipos As Integer = p * 3 + 1
                        ' People are triples starting at index 1, so name and extension sit at 1
                        ' and 2, 4 and 5, and so on; a triple whose extension slot is missing
                        ' stops the loop. For example, "c1|A|11|c2|B|22" gives the text "A・B" and
                        ' a two-line tooltip.
                        If xl_line.Length < ipos + 2 Then Exit For
                        ' An empty name slot is skipped without ending the loop, so a later person
                        ' can still appear.
                        If xl_line(ipos).Trim = "" Then Continue For
                        If wText <> "" Then wText &= "・" : wTip &= vbCrLf
                        wText &= xl_line(ipos).Trim
                        wTip &= xl_line(ipos).Trim & "　" & xl_line(ipos + 1).Trim
                    Next
                    ' Every day of a matched column is rewritten, including a blank, so values
                    ' left from a previously shown month do not remain.
                    GridMain.Rows(d).Cells(c).Value = wText
                    GridMain.Rows(d).Cells(c).ToolTipText = wTip
                Next
            Next
        Next

        ' Duty columns widen to their longest entry (two doctors on one day), never below 90.
        For c As Integer = FixCols To GridMain.Columns.Count - 1
            GridMain.AutoResizeColumn(c, DataGridViewAutoSizeColumnMode.AllCellsExceptHeader)
            If GridMain.Columns(c).Width < 90 Then GridMain.Columns(c).Width = 90
        Next

        '今月なら今日の行を選ぶ
        GridMain.ClearSelection()
        ' Only when the shown month is the current one is today's row made current, which also
        ' gives the diary button its default date.
        If TargetDate.Year = Now.Year AndAlso TargetDate.Month = Now.Month AndAlso GridMain.Rows.Count >= Now.Day Then
            GridMain.CurrentCell = GridMain.Rows(Now.Day - 1).Cells(0)
        End If

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' 勤務帯の見出しを中央に描く。２列目（当直）の見出しは Excel出力のため空にしてあるので、勤務名をここで描く。
    ''' </summary>
    Private Sub GridMain_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles GridMain.CellPainting
        ' Only header cells of duty columns are custom painted; the fixed headers and all data
        ' cells use the default painting.
        If e.RowIndex <> -1 OrElse e.ColumnIndex < FixCols Then Exit Sub
        Dim mctl() As String = Split(GridMain.Columns(e.ColumnIndex).Tag, "|")
        If mctl.Length < 3 Then Exit Sub
        Dim wText As String = GridMain.Columns(e.ColumnIndex).HeaderText
        ' The leading line break puts the second column's title on the same line as the title
        ' under the first column's shift name, which is painted from its own two-line header text.
        If mctl(1) = "2" Then wText = vbCrLf & mctl(2)
        ' Everything except the header text is painted normally, and the text is then drawn
        ' centred over the whole cell.
        e.Paint(e.CellBounds, DataGridViewPaintParts.All And Not DataGridViewPaintParts.ContentForeground)
        TextRenderer.DrawText(e.Graphics, wText, e.CellStyle.Font, e.CellBounds, e.CellStyle.ForeColor,
                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        e.Handled = True
    End Sub

    Private Sub GridMain_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridMain.CellMouseClick
        ' Only duty cells offer the input; the date columns and the headers do nothing.
        If e.RowIndex < 0 OrElse e.ColumnIndex < FixCols Then Exit Sub

        GridMain.CurrentCell = GridMain.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ' The first Tag part is the shift code, and the clicked row's Tag gives the date; both are
        ' kept for the menu handler, which has no access to the cell.
        Set_ShiftCode = Split(GridMain.Columns(e.ColumnIndex).Tag, "|")(0)
        Set_Day = GridMain.Rows(e.RowIndex).Tag

        Dim vPos As Point = Cursor.Position
        ' Items are rebuilt on each click, and their text must match the Case strings in
        ' ContextMenuStrip1_ItemClicked.
        ContextMenuStrip1.Items.Clear()
        ContextMenuStrip1.Items.Add("日当直者設定 (1か月)")
        ContextMenuStrip1.Show(vPos)
    End Sub

    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        Dim ClickedItem As String = e.ClickedItem.Text
        Select Case ClickedItem
            Case "日当直者設定 (1か月)"
                Dim LeftX, TopY As Integer
                ' LeftX and TopY are computed from the form, the menu and two configured values,
                ' and are passed to the sign-in dialog as its position.
                SignInPosition(Me, ContextMenuStrip1, Val(rPersonWorkList(0).M90_yobi21), Val(rPersonWorkList(0).M90_yobi20), LeftX, TopY)

                Dim Shift_idx As Integer = -1
                For i As Integer = 0 To R_Name_Cnt
                    If R_Name(i).M09_namecode.Trim = Set_ShiftCode Then
                        Shift_idx = i
                        Exit For
                    End If
                Next
                ' If the shift code is no longer among the loaded K06 rows, the menu item does
                ' nothing.
                If Shift_idx = -1 Then Exit Sub

                ' Opening the one-month input requires a successful sign-in through InputUserPass,
                ' and AuthenticatedUserID is then handed to the input form.
                If InputUserPass(R_Name(Shift_idx).M09_namename & "の利用者情報を入力してください。", "利用者認証", LeftX, TopY, "UserEmpty", "") = False Then
                    Exit Sub
                End If

                ' Any open editor is closed so only one instance stays on the shared reference. The
                ' input form saves with its own month; on close it reopens this view on that month.
                cPersonWorkInput?.Close()
                ' The input form receives the clicked date and the shift code, and from them takes
                ' its month and shift.
                cPersonWorkInput = New PersonWorkInput("", Set_Day, R_Name(Shift_idx).M09_namecode, AuthenticatedUserID, "", "")
                cPersonWorkInput.Show()
        End Select

    End Sub

    Private Sub BtnPrev_Click(sender As Object, e As EventArgs) Handles BtnPrev.Click
        ' Because TargetDate is always day 1, AddMonths moves straight to the first of the
        ' neighbouring month, for example from 2024-01-01 back to 2023-12-01.
        TargetDate = TargetDate.AddMonths(-1)
        Month_Disp()
    End Sub

    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        TargetDate = TargetDate.AddMonths(1)
        Month_Disp()
    End Sub

    Private Sub LblDate_Click(sender As Object, e As EventArgs) Handles LblDate.Click
        ' As in the 1-day view, the calendar is placed 5 pixels under the date label.
        Dim calTop As Integer = Me.Top + SystemInformation.CaptionHeight + LblDate.Top + LblDate.Height + 5
        Dim calLeft As Integer = Me.Left + LblDate.Left
        Dim cl As New PwCalendar("", TargetDate, calTop, calLeft, "", "")
        Dim selectedDay As Date

        cl.ShowDialog()
        Dim Result As String = cl.ResultMode
        selectedDay = cl.ResultDate
        ' ResultMode and ResultDate are read before Dispose, and the view changes only when the
        ' calendar reports OK.
        cl.Dispose()

        If Result = "OK" Then
            ' Any picked day is reduced to the first of its month, matching the invariant used by
            ' Month_Disp and the month buttons.
            TargetDate = DateSerial(selectedDay.Year, selectedDay.Month, 1)
            Month_Disp()
        End If
    End Sub

    Private Sub Btn_Nissi_Click(sender As Object, e As EventArgs) Handles Btn_Nissi.Click
        '選んだ行の日（無ければ表示月の１日）の日誌
        Dim wDay As Date = TargetDate
        ' CurrentRow is set by a duty-cell click or by today's row in the current month; its Tag
        ' is the row's date.
        If GridMain.CurrentRow IsNot Nothing Then wDay = GridMain.CurrentRow.Tag
        ' An open report is closed first, so the shared reference holds only the newly opened
        ' report.
        If cPersonWorkReport IsNot Nothing Then
            cPersonWorkReport.Close()
        End If
        cPersonWorkReport = New PersonWorkReport("", wDay, AuthenticatedUserID)
        cPersonWorkReport.Show()
    End Sub

    Private Sub Btn_Excel_Click(sender As Object, e As EventArgs) Handles Btn_Excel.Click

        ' The grid itself is passed to the export, so the header layout built in DataIn and the
        ' cell colours set in Month_Disp carry over to the sheet.
        Dim cls As New ClassExcel

        Cursor.Current = Cursors.WaitCursor

        ' JustDispCnt is the number of shifts; the export renames up to three times that many shift
        ' headers from rShiftName.
        cls.Excel_PersonWork("1M", "XslPath", LblDate.Text, GridMain, rShiftName.Length, rShiftName, "Meiryo UI", 10)

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub PersonWorkDispM1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Local_Unload runs before the shared reference is released.
        Local_Unload()
        ' A view opened in the meantime (the input form reopens this view) keeps its reference.
        If cPersonWorkDispM1 Is Me Then cPersonWorkDispM1 = Nothing
    End Sub

    Private Sub Local_Unload()
        Dim CC As New ClassCommon
        Dim wRunMode As String = "１か月表示"
        Dim R_Tag As String = "|" & wRunMode & "|"

        ' The scale, the window title and a tag naming this view are passed to All_UNload, which
        ' receives the form itself.
        CC.All_UNload(Me, r_scale & "|" & Me.Text, "", "", 0, 0, 0, 0, 0, 0, R_Tag)
    End Sub

    Private Sub Select_Config_MenuBtn()
        ' The toolbar's already loaded button configuration is reused when it exists; otherwise
        ' MenuBtn is read here, and a failed read leaves a cleared structure.
        If cPersonWorkStart IsNot Nothing AndAlso cPersonWorkStart.MenuBtnConfig.M90_yobi1 IsNot Nothing Then
            MenuBtnConfig = cPersonWorkStart.MenuBtnConfig
        Else
            Dim clsCon As New ClassConfig
            clsCon.KeyD_Config.M90_configname = "MenuBtn"
            If clsCon.ConfigSelect(14, clsCon.KeyD_Config, "") = "NG" Then
                clsCon.ConfigClear(MenuBtnConfig)
            Else
                MenuBtnConfig = clsCon.Get_Back_Config(0)
            End If
            clsCon = Nothing
        End If
        With MenuBtnConfig
            ' Blank icon names fall back to fixed file names, so Button_Load always builds a path
            ' with a file name in it.
            If .M90_yobi4.Trim = "" Then .M90_yobi4 = "日当直日誌(ワーク君).png"
            If .M90_yobi10.Trim = "" Then .M90_yobi10 = "Excel出力(ワーク君).png"
        End With
    End Sub

    Private Sub Button_Load()
        ' Only the Excel button gets a two-line caption to show as text when no icon can be
        ' loaded.
        Button_SetImage(Btn_Excel, INI_IconPath & MenuBtnConfig.M90_yobi10, "Excel出力", "Excel" & vbCrLf & "出力")
        Button_SetImage(Btn_Nissi, INI_IconPath & MenuBtnConfig.M90_yobi4, "日当直日誌")
    End Sub

    Private Sub Button_SetImage(ByRef targetButton As System.Windows.Forms.Button, ByVal imagePath As String, ByVal caption As String, Optional ByVal buttonText As String = "")

        ' Without an explicit button text, the caption serves both as the tooltip and as the
        ' fallback text.
        If buttonText = "" Then buttonText = caption
        Try
            ' A missing icon file ends in the Catch and falls back to text.
            If imagePath <> "" Then
                targetButton.BackgroundImage = PersonWorkDisp1D.CreateImage(imagePath)
                targetButton.BackgroundImageLayout = ImageLayout.Zoom
                ToolTipBtn.SetToolTip(targetButton, caption)
                targetButton.Text = ""
            Else
                targetButton.BackgroundImage = Nothing
                ToolTipBtn.SetToolTip(targetButton, "")
                targetButton.Text = buttonText
            End If

        Catch ex As Exception
            targetButton.BackgroundImage = Nothing
            ToolTipBtn.SetToolTip(targetButton, "")
            targetButton.Text = buttonText
        End Try
    End Sub

    ''' <summary>
    ''' ユーザー認証を行う（UserSignIn.InputUserPass に自画面の利用者・管理者パスワードを渡す）
    ''' </summary>
    Private Function InputUserPass(Optional ByVal prompt As String = "利用者情報を入力してください。", Optional ByVal title As String = "利用者認証", Optional ByVal posX As Integer = -1, Optional ByVal posY As Integer = -1, Optional ByVal mode As String = "", Optional ByVal optData As String = "") As Boolean
        ' The screen's user code, manager password and yobi45 setting are passed together with
        ' both authentication fields; AuthenticatedUserID is read afterwards when the input or
        ' report form opens.
        Return UserSignIn.InputUserPass(R_UserCode, R_ManagerPassword, rPersonWorkList(0).M90_yobi45, AuthenticatedUserID, AuthenticatedPassword,
                                        prompt, title, posX, posY, mode, optData)
    End Function
End Class
