' Loads, shows and saves the monthly assignment table behind this form, plus per-person counts and
' a holiday calendar. Each month and division ("1" or "2") has one M01_PersonWork row. It stores
' up to two people per day as pipe-separated code, name and telephone text, and keeps a
' 124-character flag string in its first spare field. PersonRec_Read fills PersonDisp for the
' target month (slot 0) and the next month (slot 1). PnlMain_Disp then copies today, tomorrow and
' the day after into the twelve entries of LabelTable and UpdateFlgTbl. Save_ChangeRec writes one
' edited day back, calling PersonRec_Exist to choose between an UPDATE and an insert.
' PersonRec_ReadSummary fills the counters in TantouList that GridSub_Disp shows, and GridSub_Init
' must run first because it sets TantouCol_RecIdx.
Imports SD = System.Drawing.Color

Partial Public Class PersonWorkInput3D
    Inherits System.Windows.Forms.Form

    '============================================================================
    ' クラス変数定義
    '============================================================================

    '----- 日付ラベル定義 -----

    '----- 担当者情報 -----
    Private Const Delimiter_Name As String = vbCrLf

    '----- スタッフリスト -----

    '----- 対象月 -----

    '----- 担当者情報 -----

    '----- 更新フラグ -----

    '----- シフト -----

    '----- 表題 -----

    '----- 休日/祝祭日リスト -----

    '----- グリッド設定 -----

    '----- 渡された値 -----

    '----- 担当者マスター読込
    Private Sub PersonRec_Read()
        ' Rebuilds PersonDisp from the database for the target month and the following month.
        ' Division "1" rows fill the Col1 fields and division "2" rows fill the Col2 fields.
        ' Afterwards it makes sure both division rows exist for each month, so later saves can
        ' always take the UPDATE path.
        Dim o As DevClassLib.ClassPersonWork = New DevClassLib.ClassPersonWork
        Dim rec() As DevClassLib.ClassPersonWork.Type_PersonWork = Nothing
        ' Selector 11 is passed unchanged to PersonWorkGetRows and chooses how the shift code and
        ' start-date key are matched.
        Dim fIdx As Integer = 11
        Dim w_Text As String
        Dim w_Texts() As String
        Dim dayIdx, offs, startDateW As Integer
        Dim w_Date As Date

        '----- エリア初期化 -----
        For q = 0 To 1
            ' Clears all 31 day slots in both month slots, so days and people absent from the
            ' records show as cleared rather than keeping data from an earlier load.
            For D = 0 To 30
                PersonDisp(q, D).Clear()
            Next
        Next

        '----- レコード読み込み -----
        o.KeyD_PersonWork.M01_shiftCode = R_ShiftCode
        ' qCtr 0 reads the month of TargetDate into PersonDisp slot 0, and qCtr 1 reads the next
        ' month into slot 1. Save_ChangeRec and PnlMain_Disp use the same slot numbering.
        For qCtr = 0 To 1
            If qCtr = 0 Then
                offs = 0 : w_Date = TargetDate
            Else
                offs = 1 : w_Date = TargetDate.AddMonths(1)
            End If
            ' Reset for every month, so a failed or empty query skips the scan below instead of
            ' reusing the previous month's rec array.
            startDateW = 0
            ' Records are keyed by month text such as "2024/03", not by a full date.
            o.KeyD_PersonWork.M01_startdate = w_Date.ToString("yyyy/MM")
            ' Only an "OK" result counts as success. Any other result leaves startDateW at 0 and
            ' the month stays cleared.
            If o.PersonWorkGetRows(fIdx) = "OK" Then
                startDateW = o.GetRecordCount
                ' Sized from the record count, e.g. 2 rows gives rec(0..1), one per division.
                ReDim rec(startDateW - 1)
                For rCtr = 0 To startDateW - 1
                    rec(rCtr) = o.Get_Back_PersonWork(rCtr)
                Next
            End If

            '----- レコード走査 -----
            If startDateW > 0 Then
                For pCtr = 0 To rec.Length - 1
                    ' Only divisions "1" and "2" are read. Rows with any other division value are
                    ' passed over.
                    If rec(pCtr).M01_linkdivision = "1" Then
                        '--------------------------------------------------------------
                        '回診担当者情報の読み取り
                        '--------------------------------------------------------------
                        '    区分1：回診担当
                        '    区分2：連絡支援
                        '
                        '    ①.workdayからの転送：　区分1,2共通
                        '        医事ｺｰﾄﾞ|漢字氏名|内線番号
                        '           01   |  02    |   03
                        '
                        '      ※氏名に"|"が入る可能性がある
                        '--------------------------------------------------------------
                        For dayIdx = 0 To 30
                            ' Index dayIdx holds day dayIdx+1 of the month. All 31 slots are read
                            ' even for shorter months.
                            w_Text = rec(pCtr).M01_workday(dayIdx).Trim
                            If w_Text <> "" Then
                                '* 担当者情報 *
                                '   [0]医事ｺｰﾄﾞ
                                '   [1]漢字氏名
                                '   [2]内線番号
                                w_Texts = w_Text.Split("|"c)
                                With PersonDisp(offs, dayIdx)
                                    ' Fields 0-2 are the first person. A day with fewer than three
                                    ' fields leaves both people cleared.
                                    If w_Texts.Length >= 3 Then
                                        .Col1_Code(0) = w_Texts(0)
                                        .Col1_Name(0) = w_Texts(1)
                                        .Col1_Tel(0) = w_Texts(2)
                                    End If
                                    ' Fields 3-5 are the second person. For example, "A1|Name|123"
                                    ' sets only person 0, while a six-field text also sets person
                                    ' 1.
                                    If w_Texts.Length >= 6 Then
                                        .Col1_Code(1) = w_Texts(3)
                                        .Col1_Name(1) = w_Texts(4)
                                        .Col1_Tel(1) = w_Texts(5)
                                    End If
                                End With
                            End If
                        Next

                        '------------------------------------------------------------------
                        '余白情報内の更新フラグ（回診担当者を置換したかどうか）
                        '------------------------------------------------------------------
                        '・1文字目(0)～1文字目(3)...1..3日目担当者1～2
                        '・2文字目(4)～2文字目(7)...4..6日目担当者1～2
                        '----------------------------------------------------------------- 
                        w_Text = rec(pCtr).M01_Yobi(0).Trim.PadRight(124, "0"c)
                        ' The flag text holds four characters per day, so padding to 124 (31×4)
                        ' with "0" keeps every Substring in range and treats missing flags as
                        ' False. For example, day 3, flag 1 is character 2*4+1 = 9. Saving
                        ' rebuilds this text the same way.
                        For i = 0 To 30
                            For j = 0 To 3
                                PersonDisp(offs, i).Col1_UpdFlg(j) = (w_Text.Substring(i * 4 + j, 1) = "1")
                            Next ' j
                        Next ' i
                    ElseIf rec(pCtr).M01_linkdivision = "2" Then
                        '--------------------------------------------------------------
                        '連絡支援担当者情報の読み取り
                        '--------------------------------------------------------------
                        '    区分1：回診担当
                        '    区分2：連絡支援
                        '
                        '    ①.workdayからの転送：　区分1,2共通
                        '        医事ｺｰﾄﾞ|漢字氏名|内線番号
                        '           01   |  02    |   03
                        '
                        '      ※氏名に"|"が入る可能性がある
                        '--------------------------------------------------------------
                        For dayIdx = 0 To 30
                            ' Same parse as division 1, written to the Col2 fields of the same day
                            ' slot.
                            w_Text = rec(pCtr).M01_workday(dayIdx).Trim
                            If w_Text <> "" Then
                                '* 担当者情報 *
                                '   [0]医事ｺｰﾄﾞ
                                '   [1]漢字氏名
                                '   [2]内線番号
                                w_Texts = w_Text.Split("|"c)
                                With PersonDisp(offs, dayIdx)
                                    If w_Texts.Length >= 3 Then
                                        .Col2_Code(0) = w_Texts(0)
                                        .Col2_Name(0) = w_Texts(1)
                                        .Col2_Tel(0) = w_Texts(2)
                                    End If
                                    If w_Texts.Length >= 6 Then
                                        .Col2_Code(1) = w_Texts(3)
                                        .Col2_Name(1) = w_Texts(4)
                                        .Col2_Tel(1) = w_Texts(5)
                                    End If
                                End With
                            End If
                        Next dayIdx

                        '------------------------------------------------------------------
                        '余白情報内の更新フラグ（回診担当者を置換したかどうか）
                        '------------------------------------------------------------------
                        '・1文字目(0)～1文字目(3)...1..3日目担当者1～2
                        '・2文字目(4)～2文字目(7)...4..6日目担当者1～2
                        '----------------------------------------------------------------- 
                        w_Text = rec(pCtr).M01_Yobi(0).Trim.PadRight(124, "0"c)
                        ' Same 124-character flag layout as division 1, stored in Col2_UpdFlg.
                        For i = 0 To 30
                            For j = 0 To 3
                                PersonDisp(offs, i).Col2_UpdFlg(j) = (w_Text.Substring(i * 4 + j, 1) = "1")
                            Next ' j
                        Next ' i
                    End If
                Next ' pCtr
            End If

            '----- レコードがない場合の初期設定 -----
            PersonRec_Create(R_ShiftCode, w_Date.ToString("yyyy/MM"), "1")
            ' Together with the call above, this inserts an empty row for each division that has
            ' no row for this month. It runs whether or not anything was read.
            PersonRec_Create(R_ShiftCode, w_Date.ToString("yyyy/MM"), "2")
        Next ' qCtr

        o = Nothing
    End Sub

    '==========================================================================================
    ' 回診担当や連絡支援担当として、その月度に何回登録されているかどうかを集計
    '==========================================================================================
    Private Sub PersonRec_ReadSummary()
        ' Counts how many day entries each person in TantouList has, per division, across every
        ' month from TargetDate2's month up to TargetDate's month inclusive. Counts are matched by
        ' code through PersonRec_SummaryAdd.
        Dim o As DevClassLib.ClassPersonWork
        Dim fIdx, endDay As Integer
        Dim rec() As DevClassLib.ClassPersonWork.Type_PersonWork
        Dim w_Text As String
        Dim w_Texts() As String
        Dim dayIdx, dayKb As Integer
        Dim w_Date, w_Date2 As Date

        '----- エリア初期化 -----
        For ptr As Integer = 0 To TantouList_Cnt - 1
            ' Counts start from zero, so repeated calls do not add to earlier totals.
            TantouList(ptr).Work1Cnt = 0
            TantouList(ptr).Work2Cnt = 0
        Next ptr

        '----- レコード読み込み -----
        o = New DevClassLib.ClassPersonWork
        o.KeyD_PersonWork.M01_shiftCode = R_ShiftCode
        fIdx = 11
        rec = Nothing
        ' Both dates are moved to the first of their month, so the comparison below is by month
        ' only. If TargetDate2's month is after TargetDate's, the loop never runs and every count
        ' stays 0.
        w_Date = DateSerial(TargetDate.Year, TargetDate.Month, 1)
        w_Date2 = DateSerial(TargetDate2.Year, TargetDate2.Month, 1)
        Do While w_Date2 <= w_Date
            endDay = 0
            o.KeyD_PersonWork.M01_startdate = w_Date2.ToString("yyyy/MM")
            If o.PersonWorkGetRows(fIdx) = "OK" Then
                ' endDay first holds the record count and is reused below as the month's day
                ' count.
                endDay = o.GetRecordCount
                ReDim rec(endDay - 1)
                For rCtr = 0 To endDay - 1
                    rec(rCtr) = o.Get_Back_PersonWork(rCtr)
                Next
            End If

            '----- レコード毎の処理 -----
            If endDay > 0 Then
                ' The first day of the next month minus one day gives the last day of this month.
                ' For example, February 2024 gives 29, so workday slots past the real month end
                ' are never counted.
                Dim w_LastDate As Date = w_Date2.AddMonths(1)
                w_LastDate = w_LastDate.AddDays(-1)
                endDay = w_LastDate.Day
                For rCtr = 0 To rec.Length - 1
                    '------------------------------------------------------
                    ' 回診担当者　集計
                    '------------------------------------------------------
                    dayKb = CInt(Val(rec(rCtr).M01_linkdivision))
                    ' The division read just above (Val of linkdivision, e.g. "2" gives 2) picks
                    ' which counter is incremented. It reaches PersonRec_SummaryAdd as its string
                    ' form.
                    For dayIdx = 0 To endDay - 1
                        w_Text = rec(rCtr).M01_workday(dayIdx).Trim
                        If w_Text <> "" Then
                            w_Texts = w_Text.Split("|"c)
                            '* 担当者情報 *
                            '1人目 Index= 0...Code, 1...Name, 2...Telno
                            '2人目 Index= 3...Code, 4...Name, 5...Telno
                            '3人目 Index= 6...Code, 7...Name, 8...Telno
                            '4人目 Index= 9...Code,10...Name,11...Telno
                            If w_Texts.Length >= 3 Then
                                ' Up to four people per day are counted, each at every third
                                ' field. A day holding "A|x|1|B|y|2" adds 1 to both A and B.
                                PersonRec_SummaryAdd(w_Texts(0), dayKb, 1)
                            End If
                            If w_Texts.Length >= 6 Then
                                PersonRec_SummaryAdd(w_Texts(3), dayKb, 1)
                            End If
                            If w_Texts.Length >= 9 Then
                                PersonRec_SummaryAdd(w_Texts(6), dayKb, 1)
                            End If
                            If w_Texts.Length >= 12 Then
                                PersonRec_SummaryAdd(w_Texts(9), dayKb, 1)
                            End If
                        End If
                    Next
                Next
            End If

            w_Date2 = w_Date2.AddMonths(1)
        Loop

    End Sub

    ''' <summary>
    ''' Adds value to the first TantouList entry whose code matches: to Work1Cnt for division "1"
    ''' and to Work2Cnt for "2". Empty codes, unknown codes and other divisions change nothing.
    ''' </summary>
    Private Sub PersonRec_SummaryAdd(ByVal code As String, ByVal div As String, Optional ByVal value As Integer = 1)
        If code <> "" Then
            For ptr As Integer = 0 To TantouList_Cnt - 1
                ' Exit For after the first match, so a code listed twice is counted only on its
                ' first entry.
                If TantouList(ptr).TantouCode = code Then
                    If div = "1" Then
                        TantouList(ptr).Work1Cnt += value
                    ElseIf div = "2" Then
                        TantouList(ptr).Work2Cnt += value
                    End If
                    Exit For
                End If
            Next ptr
        End If
    End Sub

    '----- 休日/祝祭日の読み込み
    Private Sub PersonHoliday_Read()
        ' Fills PersonHoliday slots 0 and 1 from the name master (division "K07", code "yyyyMM")
        ' for the target month and the next month. It records each day's holiday name, the holiday
        ' flag, up to three extra names and the date text.
        Dim o As DevClassLib.ClassName = New DevClassLib.ClassName
        Dim fIdx As Integer = 13
        '* dbInfo *
        '    [1]曜日
        '    [2]休日/祝祭日名
        '    [3]診療種別
        '    [4]診療科１
        '    [5]診療科２
        '    [6]診療科３
        Dim Name_Rec As DevClassLib.ClassName.TYPE_Name

        ' All calendar rows share division "K07". Only the name code changes per month below.
        o.KeyD_Name.M09_namedivision = "K07"
        Dim w_Text As String
        Dim w_Texts() As String
        Dim dayIdx, startDateW As Integer
        Dim w_Date As Date
        Dim w_dtl As String

        '----- エリア初期化 -----
        For q = 0 To 2
            ' Clears three month slots although only slots 0 and 1 are filled here.
            For D = 0 To 30
                PersonHoliday(q, D).Clear()
            Next
        Next

        '----- 当月＆翌月の２か月分読込
        For qCtr = 0 To 1
            If qCtr = 0 Then
                startDateW = 0 : w_Date = TargetDate
            ElseIf qCtr = 1 Then
                startDateW = 1 : w_Date = TargetDate.AddMonths(1)
            End If
            ' The calendar row for a month is keyed by compact month text, e.g. "202403".
            o.KeyD_Name.M09_namecode = w_Date.ToString("yyyyMM")
            If o.NameSelect(fIdx) = "OK" Then
                If o.GetRecordCount > 0 Then
                    ' Only the first returned record is used for the month.
                    Name_Rec = o.Get_Back_Name(0)

                    '----- 読み込んだレコード内容を内部エリアに展開 -----
                    For dayIdx = 0 To 30
                        ' Builds text such as "2024/04/31", which is checked with IsDate below so
                        ' impossible days get no DateText.
                        w_dtl = w_Date.ToString("yyyy/MM/") & CStr(1 + dayIdx)
                        ' yobiTbl is read from index 1, so entry 1 is day 1 and entry 31 is day
                        ' 31.
                        w_Text = Name_Rec.yobiTbl(1 + dayIdx).Trim   '  [1]起点区分 ～　
                        If w_Text <> "" Then
                            w_Texts = w_Text.Split("|"c)
                            '* Text *
                            '[0]名称
                            '[1]自由区分[1] 
                            '[2]自由区分[2]
                            '[3]自由区分[3]
                            With PersonHoliday(startDateW, dayIdx)
                                '----- レコード取得時のみの固有の内部変数への値設定 -----
                                .HolidayName = w_Texts(0)
                                ' Only these four exact names, after trimming, mark a day as a
                                ' holiday. Any other name is stored but leaves IsHoliday as set by
                                ' Clear.
                                Dim w_HoliName As String = .HolidayName.Trim
                                If (w_HoliName = "休診日") OrElse (w_HoliName = "休日") OrElse
                                       (w_HoliName = "休み") OrElse
                                       (w_HoliName = "祝日") Then .IsHoliday = True
                                ' Split always returns at least one element, so the name above is
                                ' always present. The three optional names are set only when their
                                ' fields exist.
                                If w_Texts.Length >= 2 Then
                                    .Name1 = w_Texts(1)
                                End If
                                If w_Texts.Length >= 3 Then
                                    .Name2 = w_Texts(2)
                                End If
                                If w_Texts.Length >= 4 Then
                                    .Name3 = w_Texts(3)
                                End If
                            End With
                        End If
                        ' Set even when the day has no calendar text, so every real date in the
                        ' month gets a "yyyy/MM/dd" string.
                        If IsDate(w_dtl) Then
                            PersonHoliday(startDateW, dayIdx).DateText = CDate(w_dtl).ToString("yyyy/MM/dd")
                        End If
                    Next ' dayIdx
                End If
            End If
        Next ' qCtr
        o = Nothing

    End Sub

    '----------------------------------------------------------------------------------------------------
    ' 画面上の各ラベルへの表示処理
    '----------------------------------------------------------------------------------------------------
    Private Sub PnlMain_Disp(Optional ByVal mode As String = "")
        ' Fills the twelve labels as three days × four people: Col1 persons 0 and 1, then Col2
        ' persons 0 and 1. Each label shows name and telephone on two lines, and the matching
        ' flags are copied into UpdateFlgTbl at the same index.
        StatusMessage.Text = ""

        Dim dayIdx, offs As Integer
        Dim w_Date As Date

        '----- 1ラベル目：今日 -----
        dayIdx = TargetDate.Day - 1
        ' TargetDate always lies in month slot 0.
        offs = 0
        With PersonDisp(offs, dayIdx)
            LabelTable(0).Text = .Col1_Name(0) & Delimiter_Name & .Col1_Tel(0)
            UpdateFlgTbl(0) = .Col1_UpdFlg(0)
            LabelTable(1).Text = .Col1_Name(1) & Delimiter_Name & .Col1_Tel(1)
            UpdateFlgTbl(1) = .Col1_UpdFlg(1)
            LabelTable(2).Text = .Col2_Name(0) & Delimiter_Name & .Col2_Tel(0)
            UpdateFlgTbl(2) = .Col2_UpdFlg(0)
            LabelTable(3).Text = .Col2_Name(1) & Delimiter_Name & .Col2_Tel(1)
            UpdateFlgTbl(3) = .Col2_UpdFlg(1)
        End With

        '----- 翌日 -----
        w_Date = TargetDate.AddDays(1)
        ' Moving into the next month switches to slot 1. For example, TargetDate January 31 reads
        ' tomorrow from slot 1, day index 0.
        offs = 0 : If w_Date.Month <> TargetDate.Month Then offs = 1
        dayIdx = w_Date.Day - 1
        With PersonDisp(offs, dayIdx)
            LabelTable(4).Text = .Col1_Name(0) & Delimiter_Name & .Col1_Tel(0)
            UpdateFlgTbl(4) = .Col1_UpdFlg(0)
            LabelTable(5).Text = .Col1_Name(1) & Delimiter_Name & .Col1_Tel(1)
            UpdateFlgTbl(5) = .Col1_UpdFlg(1)
            LabelTable(6).Text = .Col2_Name(0) & Delimiter_Name & .Col2_Tel(0)
            UpdateFlgTbl(6) = .Col2_UpdFlg(0)
            LabelTable(7).Text = .Col2_Name(1) & Delimiter_Name & .Col2_Tel(1)
            UpdateFlgTbl(7) = .Col2_UpdFlg(1)
        End With

        '----- 翌々日 -----
        w_Date = TargetDate.AddDays(2)
        ' offs carries over from tomorrow and is only ever raised to 1 here. For example, January
        ' 30 gives tomorrow in slot 0 (day 31) and the day after in slot 1 (day index 0).
        If w_Date.Month <> TargetDate.Month Then offs = 1
        dayIdx = w_Date.Day - 1
        With PersonDisp(offs, dayIdx)
            LabelTable(8).Text = .Col1_Name(0) & Delimiter_Name & .Col1_Tel(0)
            UpdateFlgTbl(8) = .Col1_UpdFlg(0)
            LabelTable(9).Text = .Col1_Name(1) & Delimiter_Name & .Col1_Tel(1)
            UpdateFlgTbl(9) = .Col1_UpdFlg(1)
            LabelTable(10).Text = .Col2_Name(0) & Delimiter_Name & .Col2_Tel(0)
            UpdateFlgTbl(10) = .Col2_UpdFlg(0)
            LabelTable(11).Text = .Col2_Name(1) & Delimiter_Name & .Col2_Tel(1)
            UpdateFlgTbl(11) = .Col2_UpdFlg(1)
        End With

        ' Refreshes every label's selection state, so only the label at SelectedLabelIndex is
        ' shown as selected.
        For ctr As Integer = 0 To LabelTable.Length - 1
            LabelSelect(ctr, ctr = SelectedLabelIndex)
        Next

    End Sub

    ''' <summary>
    ''' Returns "" for Nothing and for any object whose ToString throws, otherwise its ToString
    ''' text.
    ''' </summary>
    Private Function StrNVL(ByVal src As Object) As String
        Dim RtnV As String

        Try
            If src Is Nothing Then
                RtnV = ""
            Else
                RtnV = src.ToString
            End If
        Catch ex As Exception
            RtnV = ""
        End Try

        Return RtnV
    End Function

    ''' <summary>
    ''' Writes one day of one division back to M01_PersonWork. pdIdx picks the month: 0 is the
    ''' target month, 1 the next, 2 the previous. It returns False for an unknown pdIdx, or for a
    ''' linkDiv other than "1" or "2" when a day is given. Otherwise it returns True whether or not
    ''' the database write succeeded, and failures are reported only by message box.
    ''' </summary>
    Private Function Save_ChangeRec(ByVal pdIdx As Integer, ByVal linkDiv As String, Optional ByVal dayIdx As Integer = -1) As Boolean
        StatusMessage.Text = ""

        Dim w_ShiftDate As String
        Dim w_Name As String
        Dim w_Yobi As String
        Dim ctr As Integer

        Select Case pdIdx
            Case 0
                w_ShiftDate = TargetDate.ToString("yyyy/MM")
            Case 1
                w_ShiftDate = TargetDate.AddMonths(1).ToString("yyyy/MM")
            Case 2
                w_ShiftDate = TargetDate.AddMonths(-1).ToString("yyyy/MM")
            ' Any other month slot is rejected before any data is built.
            Case Else
                Return False
        End Select
        w_Name = ""
        w_Yobi = ""
        ' Rebuilds the whole 124-character flag text (31 days × 4 flags) for the division, in the
        ' layout that PersonRec_Read parses. Any linkDiv other than "1" takes the Col2 flags.
        If linkDiv = "1" Then
            For D = 0 To 30
                For N = 0 To 3
                    If PersonDisp(pdIdx, D).Col1_UpdFlg(N) Then w_Yobi &= "1" Else w_Yobi &= "0"
                Next ' N 
            Next ' D

        Else
            For D = 0 To 30
                For N = 0 To 3
                    If PersonDisp(pdIdx, D).Col2_UpdFlg(N) Then w_Yobi &= "1" Else w_Yobi &= "0"
                Next ' N 
            Next ' D
        End If
        ' With the default dayIdx of -1 nothing is written, and the function still returns True.
        If dayIdx >= 0 Then
            With PersonDisp(pdIdx, dayIdx)
                If linkDiv = "1" Then
                    For ctr = 0 To 1
                        ' Produces "code|name|tel|code|name|tel" for the two people, the same
                        ' six-field layout PersonRec_Read splits.
                        If ctr > 0 Then w_Name &= "|"
                        w_Name &= String.Join("|", .Col1_Code(ctr), .Col1_Name(ctr), .Col1_Tel(ctr))
                    Next ' ctr
                ElseIf linkDiv = "2" Then
                    For ctr = 0 To 1
                        If ctr > 0 Then w_Name &= "|"
                        w_Name &= String.Join("|", .Col2_Code(ctr), .Col2_Name(ctr), .Col2_Tel(ctr))
                    Next ' ctr
                Else
                    Return False
                End If
            End With
        End If

        '----- 表示中の内容が変更されていることを確認 -----
        If dayIdx >= 0 Then

            ' The wait cursor is reset at the end, after both the update and the insert paths.
            Cursor.Current = Cursors.WaitCursor

            ' Tests for a row with the same key and division to choose between updating one day
            ' column and inserting a new row.
            If PersonRec_Exist(R_ShiftCode, w_ShiftDate, linkDiv) Then
                Dim cr As String
                Dim o As DevClassLib.ClassDB
                Dim g As String

                ' The column name comes from the day number, e.g. dayIdx 4 updates "workday5".
                ' Both the day text and the flag text are written.
                cr = "workday" & (1 + dayIdx) & " = ?" &
                            ", yobi1 = ?"

                o = New DevClassLib.ClassDB
                Try
                    o.DB_Connect(Cnn, HiKg, HiKan, "")

                    ' Each ? is filled by position, so the values passed below must stay in this
                    ' order: day text, flags, user, terminal, shift code, month and division.
                    g = "UPDATE M01_PersonWork SET " & cr &
                            ",shiftname = '',namedivision = ''" &
                            ",updatedate = '" & Now.ToString("yyyy/MM/dd HH:mm:ss") & "'" &
                            ",updateid = ?" &
                            ",updateterminal = ?" &
                            " WHERE delflg = '0'" &
                            " AND shiftcode = ?" &
                            " AND startdate = ?" &
                            " AND linkdivision = ?"
                    Dim cmd As ADODB.Command = New ADODB.Command
                    cmd.ActiveConnection = Cnn
                    cmd.CommandText = g
                    ' Seven values for the seven placeholders. The terminal name is the local host
                    ' name.
                    AddTextParams(cmd, w_Name, w_Yobi, R_UserCode, System.Net.Dns.GetHostName, R_ShiftCode, w_ShiftDate, linkDiv)
                    cmd.Execute()
                    StatusMessage.Text = "登録 OK"
                    ' Incremented only after the command runs without an exception.
                    TantouUpdate_Cnt += 1  '更新回数計上

                Catch ex As Exception
                    MessageBox.Show("当直表レコードを更新できませんでした。" &
                                    "Key:" & w_ShiftDate &
                                    ", 区分" & linkDiv &
                                    ", " & (1 + dayIdx) & "日" & vbCrLf &
                                    ex.Message, "レコード更新",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    o.DB_Disconnect(Cnn)
                    o = Nothing
                End Try
            Else
                ' With no existing row, inserts a row holding only this day's text and the flag
                ' text. Other days are left as PersonWorkClear set them.
                Dim o As DevClassLib.ClassPersonWork = New DevClassLib.ClassPersonWork
                Dim w_Rec As DevClassLib.ClassPersonWork.Type_PersonWork

                '----- データエリアの初期化
                o.PersonWorkClear(w_Rec)

                '----- 追加データの編集
                w_Rec.M01_DelFlg = "0"
                w_Rec.M01_shiftCode = R_ShiftCode
                w_Rec.M01_shiftname = ""
                w_Rec.M01_startdate = w_ShiftDate
                w_Rec.M01_linkdivision = linkDiv
                w_Rec.M01_namedivision = ""
                w_Rec.M01_workday(dayIdx) = w_Name
                w_Rec.M01_Yobi(0) = w_Yobi
                w_Rec.M01_adddate = Now.ToString("yyyy/MM/dd HH:mm:ss")
                w_Rec.M01_addid = R_UserCode
                w_Rec.M01_addterminal = System.Net.Dns.GetHostName
                '----- データ項目の設定 編集完了
                Try
                    o.PersonWorkInsert(w_Rec)
                    StatusMessage.Text = "登録 OK"
                    TantouUpdate_Cnt += 1  '更新回数計上
                Catch ex As Exception
                    MessageBox.Show("当直表レコードを追加できませんでした。" &
                                    "Key:" & w_ShiftDate &
                                    ", 区分" & linkDiv &
                                    ", " & (1 + dayIdx) & "日" & vbCrLf &
                                    ex.Message, "レコード追加",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    o = Nothing
                End Try
            End If
        End If
        Cursor.Current = Cursors.Default
        ' Reached after both database paths and after the dayIdx -1 case.
        Return True
    End Function

    '----- コマンドに文字列パラメーターを順に追加する
    Private Sub AddTextParams(ByVal cmd As ADODB.Command, ByVal ParamArray values() As String)
        ' Parameters are appended in argument order to match the positional ? markers in the
        ' command text.
        For Each v As String In values
            ' Nothing becomes an empty string, so no parameter is created from a null value.
            Dim s As String = If(v, "")
            ' The size is at least 1, because an empty string would otherwise give a zero-length
            ' parameter.
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar,
                                                      ADODB.ParameterDirectionEnum.adParamInput,
                                                      Math.Max(1, s.Length), s))
        Next
    End Sub

    '----- レコードの有無　を返す
    '     （当直表レコードのキーでチェック）
    Private Function PersonRec_Exist(ByVal keyShiftCode As String,
                                     ByVal keyDate As String, ByVal keyDiv As String) As Boolean
        ' Counts undeleted (delflg '0') rows for the shift code, month and division, using its own
        ' connect and disconnect around the query.
        Dim o As DevClassLib.ClassDB
        Dim rc As Integer
        Dim g As String

        o = New DevClassLib.ClassDB
        rc = 0
        Try
            o.DB_Connect(Cnn, HiKg, HiKan, "")

            Dim Rs As ADODB.Recordset = New ADODB.Recordset
            g = "SELECT COUNT(*) AS RecordCount FROM M01_PersonWork" &
                " WHERE delflg = '0'" &
                " AND shiftcode = ?" &
                " AND startdate = ?" &
                " AND linkdivision = ?"
            Dim cmd As ADODB.Command = New ADODB.Command
            cmd.ActiveConnection = Cnn
            cmd.CommandText = g
            AddTextParams(cmd, keyShiftCode, keyDate, keyDiv)
            ' Opened through the command, so the three key values reach the query as parameters.
            Rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

            ' COUNT(*) returns one row, and Val turns its value into the count.
            If Rs.EOF = False Then
                rc = CInt(Val(Rs.Fields("RecordCount").Value))
            End If

            Rs.Close()

        Catch ex As Exception
            ' Any error is treated as a found record, so callers insert no second row for the key.
            rc = 1
        Finally
            o.DB_Disconnect(Cnn)
            o = Nothing
        End Try

        ' Any count above zero, including duplicates, counts as present.
        Return (rc > 0)
    End Function

    '----- 該当レコードがない場合、レコードの作成を行う
    Private Function PersonRec_Create(ByVal keyShiftCode As String,
                                      ByVal keyDate As String,
                                      ByVal keyDiv As String) As Boolean
        ' An existing row makes this a success without inserting.
        If PersonRec_Exist(keyShiftCode, keyDate, keyDiv) Then Return True

        Dim rState As Boolean = True

        ' Builds a row that has only the key fields, delete flag "0" and the add date, user and
        ' terminal set. Everything else stays as PersonWorkClear left it.
        Dim o As DevClassLib.ClassPersonWork = New DevClassLib.ClassPersonWork
        Dim w_Rec As DevClassLib.ClassPersonWork.Type_PersonWork

        '----- データエリアの初期化
        o.PersonWorkClear(w_Rec)

        '----- 追加データの編集
        w_Rec.M01_DelFlg = "0"
        w_Rec.M01_shiftCode = R_ShiftCode
        w_Rec.M01_shiftname = ""
        w_Rec.M01_startdate = keyDate
        w_Rec.M01_linkdivision = keyDiv
        w_Rec.M01_namedivision = ""
        w_Rec.M01_adddate = Now.ToString("yyyy/MM/dd HH:mm:ss")
        w_Rec.M01_addid = R_UserCode
        w_Rec.M01_addterminal = System.Net.Dns.GetHostName
        '----- データ項目の設定 編集完了
        Try
            ' Returns False only when the insert throws.
            o.PersonWorkInsert(w_Rec)
        Catch ex As Exception
            rState = False
        Finally
            o = Nothing
        End Try
        Return rState
    End Function

    ''' <summary>
    ''' Re-reads one ShiftName entry from the name master, using its own code and division with
    ''' selector 13. A negative index does nothing, and a result other than "OK" keeps the old
    ''' entry.
    ''' </summary>
    Private Sub Reload_ChangeRec(ByVal recIdx As Integer)
        '-----------------------------------------------------------------------------------------------
        If recIdx >= 0 Then
            Dim o As DevClassLib.ClassName = New DevClassLib.ClassName
            Dim fIdx As Integer = 13
            ' Both key parts come from the cached entry itself, so the same master row is fetched
            ' again.
            o.KeyD_Name.M09_namecode = ShiftName(recIdx).M09_namecode
            o.KeyD_Name.M09_namedivision = ShiftName(recIdx).M09_namedivision

            If o.NameSelect(fIdx) = "OK" Then
                ShiftName(recIdx) = o.Get_Back_Name(0)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Uppercases and trims a field name, and wraps NUMBER and COMMENT in brackets, e.g. " comment"
    ''' becomes "[COMMENT]". These words are reserved in SQL, and the brackets let them be used as
    ''' column identifiers.
    ''' </summary>
    Private Function GetCorrectFieldName(ByVal fieldName As String) As String
        Dim f_Name As String = fieldName.ToUpper.Trim

        If f_Name = "NUMBER" OrElse
           f_Name = "COMMENT" Then
            f_Name = "[" & f_Name & "]"
        End If
        Return f_Name
    End Function

    '----- グリッドの初期設定
    Private Sub GridSub_Init()
        ' Sets up GridSub as a read-only list with single full-row selection. It creates one
        ' column per TantouListColConfig entry plus one extra last column, at TantouCol_RecIdx.
        With GridSub
            .AllowUserToDeleteRows = False
            .Columns.Clear()
            .Rows.Clear()
            .ColumnHeadersDefaultCellStyle.Alignment =
            DataGridViewContentAlignment.MiddleCenter
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .RowHeadersWidth = 52
            .EnableHeadersVisualStyles = False
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            .Font = New Font(Grid_FontName, CType(Grid_FontSize, Single))
            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False
            .AllowUserToResizeColumns = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .ImeMode = ImeMode.Off
            .ReadOnly = True
            .RowHeadersVisible = False
            .DefaultCellStyle.BackColor = Drawing.Color.White

            ' The extra column stores the TantouList index for each row and is hidden below.
            GridSub.ColumnCount = TantouListColConfig_Cnt + 1
            TantouCol_RecIdx = TantouListColConfig_Cnt

            For ctr As Integer = 0 To TantouListColConfig_Cnt - 1
                With GridSub.Columns(ctr)
                    ' The config values "Work1" and "Work2" take their headers from WorkTitle1 and
                    ' WorkTitle2. All other columns use the configured name.
                    Select Case TantouListColConfig(ctr).Value
                        Case "Work1"
                            .HeaderText = WorkTitle1
                        Case "Work2"
                            .HeaderText = WorkTitle2
                        Case Else
                            .HeaderText = TantouListColConfig(ctr).ColName
                    End Select
                    .Width = TantouListColConfig(ctr).ColWidth
                    Select Case TantouListColConfig(ctr).Alignment
                        Case DevClassLib.fAlign.ALIGN_LEFT
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Case DevClassLib.fAlign.ALIGN_CENTER
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case DevClassLib.fAlign.ALIGN_RIGHT
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End Select
                    ' Only HideFlg 1 hides a column.
                    If TantouListColConfig(ctr).HideFlg = 1 Then .Visible = False
                End With
                GridSub.Columns(TantouCol_RecIdx).Visible = False
            Next ' ctr
            ' Sorting is turned off for every column, so rows keep the order of TantouList.
            For Each C As DataGridViewColumn In GridSub.Columns
                C.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End With

    End Sub

    '----- グリッド内に DB の内容を表示する
    Private Sub GridSub_Disp(Optional ByVal mode As String = "")
        ' The grid is hidden while it is filled and shown again at the end.
        GridSub.Hide()
        GridSub.Rows.Clear()

        ' At least 99 rows are always shown. For example, 5 people give 99 rows, while 120 people
        ' give 120.
        GridSub.RowCount = If(TantouList_Cnt < 99, 99, TantouList_Cnt)
        For idx As Integer = 0 To GridSub.RowCount - 1
            GridSub.Rows(idx).Height = Grid_RowHeight
            ' A column index below zero means that column is not configured, so its cell is
            ' skipped. Every row gets a 1-based number, including the empty rows.
            If TantouCol_No >= 0 Then GridSub.Item(TantouCol_No, idx).Value = CStr(1 + idx)
            If idx < TantouList_Cnt Then
                If TantouCol_Name >= 0 Then GridSub.Item(TantouCol_Name, idx).Value = TantouList(idx).TantouName
                If TantouCol_Tel >= 0 Then GridSub.Item(TantouCol_Tel, idx).Value = TantouList(idx).TelNo
                ' A zero count is shown as a blank cell rather than "0".
                If TantouCol_Work1 >= 0 Then GridSub.Item(TantouCol_Work1, idx).Value = If(TantouList(idx).Work1Cnt = 0, "", CStr(TantouList(idx).Work1Cnt))
                If TantouCol_Work2 >= 0 Then GridSub.Item(TantouCol_Work2, idx).Value = If(TantouList(idx).Work2Cnt = 0, "", CStr(TantouList(idx).Work2Cnt))
                If TantouCol_Code >= 0 Then GridSub.Item(TantouCol_Code, idx).Value = TantouList(idx).TantouCode  '非表示

                ' Maps the grid row to its TantouList entry.
                GridSub.Item(TantouCol_RecIdx, idx).Value = idx
            Else
                ' -1 marks a padding row with no person behind it.
                GridSub.Item(TantouCol_RecIdx, idx).Value = -1
            End If
        Next

        ' With no people at all, the first row shows a gray hint in the name column.
        If TantouList_Cnt = 0 AndAlso TantouCol_Name >= 0 Then
            GridSub.Item(TantouCol_Name, 0).Style.ForeColor = SD.Gray
            GridSub.Item(TantouCol_Name, 0).Value = "右ｸﾘｯｸ「追加」で担当者を登録"
        End If

        '----- 行選択をクリア
        GridSub.CurrentCell = Nothing

        ' Shown again only after the rows are filled and the current cell is cleared, so no row
        ' appears selected.
        GridSub.Show()
    End Sub

End Class
