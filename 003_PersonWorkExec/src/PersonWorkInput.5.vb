' Maintains the staff list and loads monthly rotation data for the PersonWorkInput form. It
' deletes staff rows from M09_Name with parameterised ADODB commands, shows details or opens an
' editor for the selected staff row, reads shift names, per-day rotation assignments and holiday
' entries into form-level arrays, counts how often each staff code appears, and builds the main
' grid's columns for one of three layouts. The grid-driven methods take the selected row of
' GridSub as an index into TantouList and TantouListRec, so those arrays and the grid rows must
' stay aligned. Monthly arrays use three slots (0 current, 1 next, 2 previous month) with 31 day
' positions each, and when Ini_InputMode is 1 only slot 0 is filled. Direct-SQL work opens the
' shared Cnn with DB_Connect and closes it with DB_Disconnect in Finally, so the connection is
' closed on both success and error.
Imports DevClassLib
Imports DevClassLib.ClassName
Imports DevClassLib.ClassPersonWork
Imports ADODB
Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form

    '---[縦型にする場合]---------------------------------------------

    '---[カレンダー形式にする場合]----------------------------------

    '---[横型にする場合]---------------------------------------------
    '---[共通]-------------------------------------------------------

    '---[担当者一覧（読込）]-----------------------------------------
    '---[担当者一覧（表示）]-----------------------------------------

    '---[担当ローテーション]-----------------------------------------
    '---[シフト名称]-------------------------------------------------
    '---[休診日]-----------------------------------------------------
    '---[オプション]-------------------------------------------------

    ' =================================================================================================
    '      関数名 : TantouList_Delete
    '      機能   : レコード削除
    '      関数値 : 成功の場合 True
    ' =================================================================================================
    Private Function TantouList_Delete(Optional ByVal mode As String = "") As Boolean
        '選択行
        Dim SelectRow As Integer
        ' In "All" mode no row needs to be selected; the only precondition is a non-empty staff
        ' list. Any other mode value deletes the single selected row.
        If mode = "All" Then
            If TantouList_Cnt <= 0 Then
                TantouList_Delete = False
                Exit Function
            End If
        Else
            ' SelectedCells is checked before SelectedRows(0) is read. The row index must then
            ' fall within 0 to TantouList_Cnt - 1 so it can index TantouList.
            If GridSub.SelectedCells.Count = 0 Then
                TantouList_Delete = False
                Exit Function
            End If
            SelectRow = GridSub.SelectedRows(0).Index
            If SelectRow < 0 Or SelectRow >= TantouList_Cnt Then
                TantouList_Delete = False
                Exit Function
            End If
        End If

        Dim Msg As String
        Dim Tantou As String = ""
        If mode = "All" Then
            Msg = "担当者一覧から全ての担当者を削除します。"
        Else
            ' The name for the prompt comes from the grid's name column when TantouCol_Name is a
            ' valid index. Otherwise it comes from the in-memory list at the same row.
            If TantouCol_Name >= 0 Then
                Tantou = StrNVL(GridSub(TantouCol_Name, SelectRow).Value)
            Else
                Tantou = TantouList(SelectRow).TantouName
            End If
            Msg = "「" & Tantou & "」を担当者一覧から削除します。"
        End If
        ' Cancelling the prompt returns False before any database work, so no connection is
        ' opened.
        If MessageBox.Show(Msg, "レコード削除", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then
            TantouList_Delete = False
            Exit Function
        End If

        ' ClassDB only manages the connection. The DELETE statements run directly on the shared
        ' Cnn it opens.
        Dim ClsDB As New ClassDB
        Try
            '-------------------
            'データベース接続
            '-------------------
            ClsDB.DB_Connect(Cnn, HiKg, HiKan, "")

            If mode = "All" Then
                ' Tantou is overwritten here only so that a failure message names the shift
                ' followed by " 一括", instead of the empty staff name.
                Tantou = R_ShiftCode & " 一括"
                ' Removes every 'K03' row linked to the current shift code, which clears the whole
                ' list for that shift.
                Dim SqlStr = "DELETE FROM M09_Name WHERE " &
                    "namedivision = 'K03' AND " &
                    "linkdivision1 = ?"
                Dim Cmd As New ADODB.Command
                Cmd.ActiveConnection = Cnn
                Cmd.CommandText = SqlStr
                ' "& """ turns a Nothing shift code into an empty string. Math.Max keeps the
                ' declared parameter size at least 1 even when the value is empty.
                Cmd.Parameters.Append(Cmd.CreateParameter("linkdivision1", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(R_ShiftCode)), R_ShiftCode & ""))
                Cmd.Execute()
            Else
                Dim SqlStr = "DELETE FROM M09_Name WHERE " &
                    "namedivision = 'K03' AND " &
                    "linkdivision1 = ? AND " &
                    "namecode = ?"
                ' The delete key is the staff code from TantouList at the selected row, not the
                ' grid text. Both must refer to the same person.
                Dim TantouCode As String = TantouList(SelectRow).TantouCode & ""
                Dim Cmd As New ADODB.Command
                Cmd.ActiveConnection = Cnn
                Cmd.CommandText = SqlStr
                Cmd.Parameters.Append(Cmd.CreateParameter("linkdivision1", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(R_ShiftCode)), R_ShiftCode & ""))
                Cmd.Parameters.Append(Cmd.CreateParameter("namecode", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(TantouCode)), TantouCode))
                Cmd.Execute()
            End If

        Catch ue As Exception
            ' Exit Function inside Catch still runs the Finally block, so the connection is
            ' closed. The grid is not redisplayed after a failure.
            MessageBox.Show("担当者（" & Tantou & "）を削除できませんでした。" & vbCrLf & ue.Message, "レコード削除", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            TantouList_Delete = False
            Exit Function
        Finally
            '-------------------
            'データベース切断
            '-------------------
            ClsDB.DB_Disconnect(Cnn)
        End Try

        '再表示
        GridSub_ReDisp()
        '成功
        TantouList_Delete = True
    End Function

    ' =================================================================================================
    '      関数名 : TantouList_Property
    '      機能   : プロパティ
    '               </summary>
    '               <history>
    '                      1.新規作成                        2022/11/01
    '               </history>
    ' =================================================================================================
    Private Sub TantouList_Property()
        ' Uses the same selection checks as delete. It reads TantouListRec, which must be indexed
        ' in step with TantouList.
        If GridSub.SelectedCells.Count = 0 Then Exit Sub
        '選択行
        Dim SelectRow As Integer
        SelectRow = GridSub.SelectedRows(0).Index
        If SelectRow < 0 Or SelectRow >= TantouList_Cnt Then Exit Sub

        With TantouListRec(SelectRow)
            ' Shows a read-only summary of the M09 fields for the selected staff member. The title
            ' combines the shift code with the text of LblName.
            MessageBox.Show(
                "担当者コード：" & .M09_namecode & vbCrLf &
                "担当者名　　：" & .M09_namename & vbCrLf &
                "内線番号　　：" & .M09_yobi3 & vbCrLf &
                "外線番号　　：" & .M09_yobi4 & vbCrLf &
                "カナ名　　　：" & .M09_yobi5 & vbCrLf &
                "部門　　　　：" & .M09_yobi1 & vbCrLf &
                "職種　　　　：" & .M09_yobi2 & vbCrLf &
                "略称　　　　：" & .M09_shortname1 & " / " & .M09_shortname2 & " / " & .M09_shortname3,
                "担当者情報　（" & R_ShiftCode & " " & LblName.Text & "）", MessageBoxButtons.OK, MessageBoxIcon.None)
        End With
    End Sub

    ' =================================================================================================
    '      関数名 : TantouList_Edit
    '      機能   : 編集
    '               </summary>
    '               <history>
    '                      1.新規作成                        2022/11/01
    '               </history>
    ' =================================================================================================
    Private Sub TantouList_Edit()
        ' Returns silently when no valid row is selected, unlike delete, which returns False.
        If GridSub.SelectedCells.Count = 0 Then Exit Sub
        '選択行
        Dim SelectRow As Integer
        SelectRow = GridSub.SelectedRows(0).Index
        If SelectRow < 0 Or SelectRow >= TantouList_Cnt Then Exit Sub

        Dim DispStr = ""
        With TantouList(SelectRow)
            ' Packs the code, name and three short names into one tab-separated string. For
            ' example, code A01, name X and short names a, b, c become
            ' "A01<TAB>X<TAB>a<TAB>b<TAB>c". The editor receives this as its initial data.
            DispStr = String.Join(vbTab,
                                  .TantouCode,
                                  .TantouName,
                                  .ShortName1,
                                  .ShortName2,
                                  .ShortName3)

        End With

        ' Keeps at most one editor window, held in MainProc. Any open instance is closed before
        ' the new one is created and shown modelessly.
        If MainProc.cPersonWorkPersonEditU IsNot Nothing Then MainProc.cPersonWorkPersonEditU.Close()
        MainProc.cPersonWorkPersonEditU = New PersonWorkPersonEdit("担当者編集", R_UserCode, "", DispStr)
        MainProc.cPersonWorkPersonEditU.Show()
    End Sub

    ' =================================================================================================
    '      関数名 : TantouList_GetLine
    '      機能   : 行番号（MAX）を取得する
    '      関数値 : 次の行番号（30010～39990）
    ' =================================================================================================
    Private Function TantouList_GetLine() As Long

        ' Computes the next line number for 'K03' rows as the current maximum line plus one,
        ' limited to the range 30010 to 39990.
        Dim ClsDB As New ClassDB
        Dim Sql As String
        Dim D_Record As Recordset
        TantouList_GetLine = 0
        Try

            '-------------------
            'データベース接続
            '-------------------
            ClsDB.DB_Connect(Cnn, HiKg, HiKan, "")

            ' The recordset is forward-only because the aggregate query returns at most one row.
            D_Record = New Recordset

            Sql = "SELECT MAX(line) AS MaxLine FROM M09_Name WHERE namedivision = 'K03'"
            D_Record.Open(Sql, Cnn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)

            If D_Record.EOF = False Then
                ' For example, a maximum of 30015 yields 30016. With no matching rows, the result
                ' ends at 30010, either through the Catch or through the lower clamp below.
                TantouList_GetLine = Val(D_Record.Fields("MaxLine").Value) + 1
            End If
            D_Record.Close()

        Catch ue As Exception
            ' Any query or connection error falls back to the lowest number in the range.
            TantouList_GetLine = 30010
        Finally
            '-------------------
            'データベース切断
            '-------------------
            ClsDB.DB_Disconnect(Cnn)
        End Try
        ' The clamp also runs after the fallback path. A maximum of 39990 or more stays at 39990,
        ' so the value can repeat once the range is exhausted.
        If TantouList_GetLine < 30010 Then
            TantouList_GetLine = 30010
        ElseIf TantouList_GetLine > 39990 Then
            TantouList_GetLine = 39990
        End If

    End Function

    ' =================================================================================================
    '      関数名 : ShiftName_Read
    '      機能   : シフト名称
    ' =================================================================================================
    Private Sub ShiftName_Read()
        ' The count is reset first, so a failed query leaves ShiftName_Cnt at 0 even if ShiftName
        ' still holds older entries.
        ShiftName_Cnt = 0

        Dim ClsName As New ClassName
        Dim Cnt As Integer = 12

        ' Selects the 'K06' entries with NameSelect mode 12. Each returned record is copied into
        ' ShiftName in the order the query returns them.
        ClsName.KeyD_Name.M09_namedivision = "K06"

        If ClsName.NameSelect(Cnt) = "OK" Then

            ShiftName_Cnt = ClsName.GetRecordCount()
            ' When the query succeeds with zero records, this produces an empty array (upper bound
            ' -1) and the loop below does not run.
            ReDim ShiftName(0 To ShiftName_Cnt - 1)

            For I As Integer = 0 To ShiftName_Cnt - 1
                ShiftName(I) = ClsName.Get_Back_Name(I)
            Next

        End If

    End Sub

    ' =================================================================================================
    '      関数名 : PersonRec_Read
    '      機能   : 担当ローテーション
    ' =================================================================================================
    Private Sub PersonRec_Read()
        Dim ClsPersonWork As New ClassPersonWork
        Dim PersonWorkList() As Type_PersonWork = Nothing
        Dim Cnt As Integer = 11
        Dim Yobi As String '予備項目
        Dim Vals() As String
        Dim RCnt As Integer
        Dim C As Integer
        Dim D As Date
        Dim T As String
        'クリア
        For I = 0 To 2
            For K = 0 To 30
                ' Clears all 3 × 31 display cells before loading, so days without stored data end
                ' up blank.
                PersonDisp(I, K).Clear()
            Next
        Next

        ClsPersonWork.KeyD_PersonWork.M01_shiftCode = R_ShiftCode
        For T1 = 0 To 2
            ' T1 selects the slot and month: 0 loads TargetDate into slot 0, 1 loads the next
            ' month into slot 1, and 2 loads the previous month into slot 2. In mode 1 the loop
            ' stops before slot 1, so only the current month is read.
            If T1 = 0 Then
                C = 0 '当月
                D = TargetDate
            ElseIf T1 = 1 Then
                '集計のみ（日付だけ更新）
                If Ini_InputMode = 1 Then Exit For
                C = 1 '次月
                D = TargetDate.AddMonths(1)
            Else
                C = 2 '前月
                D = TargetDate.AddMonths(-1)
            End If

            RCnt = 0
            ' The rotation rows for a month are keyed by shift code and a "yyyy/MM" start date.
            ' For example, a TargetDate in March of any year gives that year's "yyyy/03".
            ClsPersonWork.KeyD_PersonWork.M01_startdate = D.ToString("yyyy/MM")
            If ClsPersonWork.PersonWorkGetRows(Cnt) = "OK" Then
                RCnt = ClsPersonWork.GetRecordCount()
                ' PersonWorkList keeps its previous contents when the query fails. The RCnt > 0
                ' check below keeps that stale list from being reused for another month.
                ReDim PersonWorkList(RCnt - 1)
                For I = 0 To RCnt - 1
                    PersonWorkList(I) = ClsPersonWork.Get_Back_PersonWork(I)
                Next
            End If

            If RCnt > 0 Then
                ' A row's link division chooses the column set it fills. "1" fills the Col1 fields
                ' and "2" fills the Col2 fields. Rows with any other value are ignored.
                For I As Integer = 0 To PersonWorkList.Length - 1
                    '縦型設定
                    If PersonWorkList(I).M01_linkdivision = "1" Then
                        ' All 31 day slots are read regardless of month length. Each non-empty
                        ' entry is split on "|".
                        For J As Integer = 0 To 30
                            T = PersonWorkList(I).M01_workday(J).Trim
                            If T <> "" Then
                                Vals = T.Split("|"c)
                                '形式：C|C|C|C|C|C
                                '形式：コード|氏名|内線|コード|氏名|内線
                                With PersonDisp(C, J)
                                    ' At most two people are taken per day. Fields 0–2 fill index
                                    ' 0 and fields 3–5 fill index 1, and any later fields are
                                    ' ignored here. An entry with only one or two fields sets
                                    ' nothing.
                                    If Vals.Length >= 3 Then
                                        .Col1_Code(0) = Vals(0)
                                        .Col1_Name(0) = Vals(1)
                                        .Col1_Tel(0) = Vals(2)
                                    End If
                                    If Vals.Length >= 6 Then
                                        .Col1_Code(1) = Vals(3)
                                        .Col1_Name(1) = Vals(4)
                                        .Col1_Tel(1) = Vals(5)
                                    End If
                                End With
                            End If
                        Next
                        '更新フラグ
                        Yobi = PersonWorkList(I).M01_Yobi(0).Trim.PadRight(31 * 4, "0"c)
                        ' M01_Yobi(0) holds four flag characters per day, padded with "0" to 124
                        ' characters so Substring cannot run past the end. For example, day index
                        ' 2, flag 1 reads character 9, and only "1" counts as set.
                        For J = 0 To 30
                            For K = 0 To 3
                                PersonDisp(C, J).Col1_UpdFlg(K) = Yobi.Substring(J * 4 + K, 1) = "1"
                            Next
                        Next
                        '横型設定
                    ElseIf PersonWorkList(I).M01_linkdivision = "2" Then
                        ' This branch mirrors the "1" branch but writes into the Col2 fields and
                        ' Col2 update flags.
                        For J As Integer = 0 To 30
                            T = PersonWorkList(I).M01_workday(J).Trim
                            If T <> "" Then
                                Vals = T.Split("|"c)
                                '内容をセット
                                '形式：C|C|C|C|C|C
                                '形式：コード|氏名|内線|コード|氏名|内線
                                With PersonDisp(C, J)
                                    If Vals.Length >= 3 Then
                                        .Col2_Code(0) = Vals(0)
                                        .Col2_Name(0) = Vals(1)
                                        .Col2_Tel(0) = Vals(2)
                                    End If
                                    If Vals.Length >= 6 Then
                                        .Col2_Code(1) = Vals(3)
                                        .Col2_Name(1) = Vals(4)
                                        .Col2_Tel(1) = Vals(5)
                                    End If
                                End With

                            End If
                        Next

                        '更新フラグ
                        Yobi = PersonWorkList(I).M01_Yobi(0).Trim.PadRight(31 * 4, "0"c)
                        ' The Col2 update flags come from the same M01_Yobi(0) layout as the Col1
                        ' flags: four characters per day, where "1" means set.
                        For J = 0 To 30
                            For K = 0 To 3
                                PersonDisp(C, J).Col2_UpdFlg(K) = Yobi.Substring(J * 4 + K, 1) = "1"
                            Next
                        Next

                    End If

                Next
            End If

            ' PersonRec_Create is called for both link divisions of every month that is read,
            ' whether or not any rows were found.
            PersonRec_Create(R_ShiftCode, D.ToString("yyyy/MM"), "1")
            PersonRec_Create(R_ShiftCode, D.ToString("yyyy/MM"), "2")
        Next

        ClsPersonWork = Nothing
    End Sub

    ' =================================================================================================
    '      関数名 : PersonRec_ReadSummary
    '      機能   : 担当ローテーション（集計）
    ' =================================================================================================
    Private Sub PersonRec_ReadSummary()

        '集計クリア
        For I = 0 To TantouList_Cnt - 1
            ' Resets both counters for every staff entry before counting. Codes found in the data
            ' that are not in TantouList are not counted.
            TantouList(I).Work1Cnt = 0
            TantouList(I).Work2Cnt = 0
        Next

        'R/S読込
        Dim ClsPersonWork As New ClassPersonWork
        ClsPersonWork.KeyD_PersonWork.M01_shiftCode = R_ShiftCode
        Dim Cnt As Integer = 11
        Dim PersonWorkList() As Type_PersonWork = Nothing
        Dim RecCnt As Integer
        Dim D, S As Date
        ' Both ends are normalised to the first of their month, so the loop visits every month
        ' from TargetDate2's month through TargetDate's month inclusive. If TargetDate2 is later,
        ' no month is read and every count stays 0.
        Dim EndMonth As Date = DateSerial(TargetDate.Year, TargetDate.Month, 1)
        S = DateSerial(TargetDate2.Year, TargetDate2.Month, 1)
        Do While S <= EndMonth
            RecCnt = 0
            ClsPersonWork.KeyD_PersonWork.M01_startdate = S.ToString("yyyy/MM")
            If ClsPersonWork.PersonWorkGetRows(Cnt) = "OK" Then
                RecCnt = ClsPersonWork.GetRecordCount()
                ReDim PersonWorkList(RecCnt - 1)
                For I = 0 To RecCnt - 1
                    PersonWorkList(I) = ClsPersonWork.Get_Back_PersonWork(I)
                Next
            End If

            If RecCnt > 0 Then
                ' Finds the month's last day by going to the first of the next month and stepping
                ' back one day. For example, a 30-day month gives EndDay 30, so only workday(0) to
                ' workday(29) are counted.
                D = S.AddMonths(1).AddDays(-1)
                Dim EndDay = D.Day

                '----------------
                '集計
                '----------------
                For I As Integer = 0 To PersonWorkList.Length - 1
                    ' The link division is converted to an integer, then passed to a String
                    ' parameter. Values 1 and 2 therefore arrive as "1" and "2"; anything else,
                    ' including non-numeric text (which becomes 0), is not counted.
                    Dim linkdivision As Integer = CInt(Val(PersonWorkList(I).M01_linkdivision))

                    ' Unlike the display loader, this counts up to four people per day. It takes
                    ' the code fields at positions 0, 3, 6 and 9 whenever the split entry is long
                    ' enough.
                    For J = 0 To EndDay - 1
                        Dim T As String = PersonWorkList(I).M01_workday(J).Trim
                        If T <> "" Then
                            Dim Vals() As String
                            Vals = T.Split("|"c)
                            If Vals.Length >= 3 Then
                                PersonRec_SummaryAdd(Vals(0), linkdivision)
                            End If
                            If Vals.Length >= 6 Then
                                PersonRec_SummaryAdd(Vals(3), linkdivision)
                            End If
                            If Vals.Length >= 9 Then
                                PersonRec_SummaryAdd(Vals(6), linkdivision)
                            End If
                            If Vals.Length >= 12 Then
                                PersonRec_SummaryAdd(Vals(9), linkdivision)
                            End If
                        End If

                    Next

                Next
            End If
            ' Advancing from the first of the month keeps S on day 1, so the comparison with
            ' EndMonth stays exact.
            S = S.AddMonths(1)
        Loop

    End Sub

    ' =================================================================================================
    '      関数名 : PersonRec_SummaryAdd
    '      機能   : 担当者別の回数を加算する
    '      関数値 : なし
    ' =================================================================================================
    Private Sub PersonRec_SummaryAdd(ByVal code As String, ByVal div As String, Optional ByVal value As Integer = 1)
        ' Empty codes are skipped. The first TantouList entry with a matching code receives the
        ' increment and the search stops, so duplicate codes later in the list never receive
        ' counts.
        If code = "" Then Exit Sub
        For I = 0 To TantouList_Cnt - 1
            If TantouList(I).TantouCode = code Then
                ' Division "1" adds to Work1Cnt and "2" adds to Work2Cnt. Other values find the
                ' entry but change nothing.
                If div = "1" Then
                    TantouList(I).Work1Cnt += value
                ElseIf div = "2" Then
                    TantouList(I).Work2Cnt += value
                End If
                Exit For
            End If
        Next
    End Sub

    ' =================================================================================================
    '      関数名 : PersonHoliday_Read
    '      機能   : 休診日読込
    '      関数値 : なし
    ' =================================================================================================
    Private Sub PersonHoliday_Read()
        Dim ClsName As New ClassName
        Dim NameRec As New TYPE_Name
        Dim Cnt As Integer = 13

        ' Holiday data comes from 'K07' rows, and namecode is set per month as "yyyyMM". Only the
        ' first returned record is used.
        ClsName.KeyD_Name.M09_namedivision = "K07"

        Dim D As String, T As String, Vals() As String

        For J1 = 0 To 2
            For J2 = 0 To 30
                PersonHoliday(J1, J2).Clear()
            Next
        Next

        For I As Integer = 0 To 2
            Dim U As Integer '0-2
            Dim TargetDate_Tmp As Date
            ' Uses the same slot scheme as the rotation loader: 0 is the current month, 1 the next
            ' and 2 the previous. In mode 1 the loop exits before slot 1.
            If I = 0 Then
                '当月
                U = 0
                TargetDate_Tmp = TargetDate
            ElseIf I = 1 Then
                '集計のみ（日付だけ更新）
                If Ini_InputMode = 1 Then Exit For
                '次月
                U = 1
                TargetDate_Tmp = TargetDate.AddMonths(1)
            Else
                '前月
                U = 2
                TargetDate_Tmp = TargetDate.AddMonths(-1)

            End If
            ClsName.KeyD_Name.M09_namecode = TargetDate_Tmp.ToString("yyyyMM")

            If ClsName.NameSelect(Cnt) = "OK" Then
                If ClsName.GetRecordCount() > 0 Then
                    '休診日リストを取得
                    NameRec = ClsName.Get_Back_Name(0)
                    For J = 0 To 30
                        ' Builds the day-number text without padding. For example, J = 1 gives
                        ' "yyyy/MM/2", and days past the month's end, such as the 30th of a 28-day
                        ' month, produce text that is not a date.
                        D = TargetDate_Tmp.ToString("yyyy/MM/") & 1 + J
                        ' Day J is read from yobiTbl(J + 1), so yobiTbl(0) is never used. Entries
                        ' have the form label|name1|name2|name3.
                        T = NameRec.yobiTbl(1 + J).Trim
                        If T <> "" Then
                            Vals = T.Split("|"c)
                            With PersonHoliday(U, J)
                                .HolidayName = Vals(0)
                                ' IsHoliday is set only when the label is one of the four listed
                                ' words. Any other label is stored but leaves the flag as Clear
                                ' set it.
                                Select Case .HolidayName.Trim
                                    Case "休診日", "休日", "休み", "祝日"
                                        .IsHoliday = True
                                End Select
                                If Vals.Length >= 2 Then .Name1 = Vals(1)
                                If Vals.Length >= 3 Then .Name2 = Vals(2)
                                If Vals.Length >= 4 Then .Name3 = Vals(3)
                            End With
                        End If
                        ' Only real calendar dates receive a DateText. Slots past the month's end
                        ' keep whatever Clear left, so they can be told apart from real days.
                        If IsDate(D) Then PersonHoliday(U, J).DateText = CDate(D).ToString("yyyy/MM/dd")
                    Next
                End If
            End If
        Next

        ClsName = Nothing
    End Sub

    ' =================================================================================================
    '      関数名 : GridMain_Init
    '      機能   : グリッド初期化
    '      関数値 : なし
    ' =================================================================================================
    Private Sub GridMain_Init()

        ' Layout is suspended while columns and styles are rebuilt and resumed at the end,
        ' avoiding repeated redraws.
        With GridMain
            .SuspendLayout()
            .AllowUserToDeleteRows = False '行削除不可
            .Columns.Clear() '列クリア
            .Rows.Clear() '行クリア

            '列ヘッダーの書式設定
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            ' Mode 1 uses the second set of header-height and font-size settings. Both sizes are
            ' then multiplied by Grid_Scale.
            .ColumnHeadersHeight = If(Ini_InputMode = 1, Grid_RowHeight2, Grid_RowHeight)
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[True]   '行折り返し
            .RowHeadersWidth = 52


            '外観をクラシックにする
            .EnableHeadersVisualStyles = False

            ' The grid is read-only with single-cell selection. Copying to the clipboard leaves
            ' out header text.
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            .Font = New Font(Grid_FontName, If(Ini_InputMode = 1, Grid_FontSize2, Grid_FontSize) * Grid_Scale)
            .AllowUserToDeleteRows = False '行削除許可＝FALSE
            .AllowUserToAddRows = False '行追加＝FALSE
            .AllowUserToResizeRows = False '行リサイズ＝FALSE
            .AllowUserToResizeColumns = False '列リサイズ＝FALSE
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .ImeMode = ImeMode.On
            .ReadOnly = True
            .RowHeadersVisible = False
            .DefaultCellStyle.BackColor = Color.White
        End With

        If Ini_InputMode = 1 Then

            '横型
            GridMain.ColumnCount = BodyCols02

            ' In the horizontal layout, column c and column c + 9 get the same header and width,
            ' forming two side-by-side blocks of nine columns. Columns 5, 7, 14 and 16 keep empty
            ' headers.
            For Each AppColumn As DataGridViewColumn In GridMain.Columns

                Select Case AppColumn.Index
                    Case 0, 9
                        AppColumn.HeaderText = ""
                        AppColumn.Width = ColWidth02(AppColumn.Index) * Grid_Scale
                    Case 1, 10
                        AppColumn.HeaderText = "日"
                        AppColumn.Width = ColWidth02(AppColumn.Index) * Grid_Scale
                    Case 2, 11
                        AppColumn.HeaderText = "二次救"
                        AppColumn.Width = ColWidth02(AppColumn.Index) * Grid_Scale
                    Case 3, 12
                        AppColumn.HeaderText = "曜日"
                        AppColumn.Width = ColWidth02(AppColumn.Index) * Grid_Scale
                    Case 4, 13
                        AppColumn.HeaderText = WorkTitle1
                        AppColumn.Width = ColWidth02(AppColumn.Index) * Grid_Scale
                    Case 5, 14
                        AppColumn.Width = ColWidth02(AppColumn.Index) * Grid_Scale
                    Case 6, 15
                        AppColumn.HeaderText = WorkTitle2
                        AppColumn.Width = ColWidth02(AppColumn.Index) * Grid_Scale
                    Case 7, 16
                        AppColumn.Width = ColWidth02(AppColumn.Index) * Grid_Scale
                    Case 8, 17
                        AppColumn.HeaderText = ""
                        AppColumn.Width = ColWidth02(AppColumn.Index) * Grid_Scale
                        ' The last column of each block (8 and 17) is hidden.
                        AppColumn.Visible = False
                End Select
                AppColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                AppColumn.HeaderCell.Style.BackColor = Color_Back3
            Next

            ' Because column 8 is hidden, the wider divider on column 7 visually separates the two
            ' blocks.
            GridMain.Columns(7).DividerWidth = 2
            GridMain.RowCount = 16
        Else

            With GridMain
                Dim Week As String() = {"日", "月", "火", "水", "木", "金", "土", "日"}
                Dim I As Integer
                Dim L As Color
                ' Week begins and ends with "日", so an offset of 1 gives a Monday-to-Sunday header
                ' row. For example, Week(1 + 6) is Week(7), which is "日".
                If IsMondayStart = True Then I = 1

                'カレンダー
                If ChkCalendarSeparate.Checked = True Then
                    ' The calendar layout shows two weeks side by side. Columns 0–6 and 7–13 get
                    ' the same weekday headers, and a thicker divider follows column 6.
                    .ColumnHeadersDefaultCellStyle.Font = New Font(GridMain.Font.Name, GridMain.Font.Size + 1, FontStyle.Bold)
                    .ColumnCount = BodyCols03
                    .Columns(0).HeaderText = Week(I)
                    .Columns(1).HeaderText = Week(I + 1)
                    .Columns(2).HeaderText = Week(I + 2)
                    .Columns(3).HeaderText = Week(I + 3)
                    .Columns(4).HeaderText = Week(I + 4)
                    .Columns(5).HeaderText = Week(I + 5)
                    .Columns(6).HeaderText = Week(I + 6)
                    .Columns(6).DividerWidth = 3
                    .Columns(7).HeaderText = Week(I)
                    .Columns(8).HeaderText = Week(I + 1)
                    .Columns(9).HeaderText = Week(I + 2)
                    .Columns(10).HeaderText = Week(I + 3)
                    .Columns(11).HeaderText = Week(I + 4)
                    .Columns(12).HeaderText = Week(I + 5)
                    .Columns(13).HeaderText = Week(I + 6)
                    For Each AppColumn As DataGridViewColumn In .Columns
                        AppColumn.Width = ColWidth03All * Grid_Scale
                        AppColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        AppColumn.HeaderCell.Style.BackColor = Color_Back3

                        '色設定（土曜→青/日曜→赤）
                        If IsMondayStart Then
                            ' Index Mod 7 gives the weekday position within each week block. With
                            ' a Monday start, 5 is Saturday (blue) and 6 is Sunday (red). With a
                            ' Sunday start, 0 is red and 6 is blue.
                            Select Case AppColumn.Index Mod 7
                                Case 5
                                    L = Color.Blue
                                Case 6
                                    L = Color.Red
                                Case Else
                                    L = Color.Black
                            End Select
                        Else
                            Select Case AppColumn.Index Mod 7
                                Case 0
                                    L = Color.Red
                                Case 6
                                    L = Color.Blue
                                Case Else
                                    L = Color.Black
                            End Select
                        End If
                        AppColumn.HeaderCell.Style.ForeColor = L
                    Next
                    .RowCount = 18
                Else
                    '縦型
                    .ColumnCount = BodyCols01
                    ' The vertical layout gives each weekday two columns. Only the even column of
                    ' each pair gets the header, and the odd column carries a divider that closes
                    ' the pair.
                    .Columns(0).HeaderText = Week(I)
                    .Columns(2).HeaderText = Week(I + 1)
                    .Columns(4).HeaderText = Week(I + 2)
                    .Columns(6).HeaderText = Week(I + 3)
                    .Columns(8).HeaderText = Week(I + 4)
                    .Columns(10).HeaderText = Week(I + 5)
                    .Columns(12).HeaderText = Week(I + 6)
                    .Columns(1).DividerWidth = 2
                    .Columns(3).DividerWidth = 2
                    .Columns(5).DividerWidth = 2
                    .Columns(7).DividerWidth = 2
                    .Columns(9).DividerWidth = 2
                    .Columns(11).DividerWidth = 2
                    .Columns(13).DividerWidth = 2
                    For Each AppColumn As DataGridViewColumn In .Columns
                        AppColumn.Width = ColWidth01All * Grid_Scale
                        AppColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        AppColumn.HeaderCell.Style.BackColor = Color_Back3

                        '色設定（土曜→青/日曜→赤）
                        If IsMondayStart Then
                            ' Index \ 2 maps each column pair to its weekday position. For
                            ' example, columns 10 and 11 give 5, which is Saturday with a Monday
                            ' start. The same colour rules as the calendar layout then apply.
                            Select Case AppColumn.Index \ 2
                                Case 5
                                    L = Color.Blue
                                Case 6
                                    L = Color.Red
                                Case Else
                                    L = Color.Black
                            End Select
                        Else
                            Select Case AppColumn.Index \ 2
                                Case 0
                                    L = Color.Red
                                Case 6
                                    L = Color.Blue
                                Case Else
                                    L = Color.Black
                            End Select
                        End If
                        AppColumn.HeaderCell.Style.ForeColor = L
                    Next
                    .RowCount = 24

                    '隔行に色を付ける
                    For I = 0 To .RowCount - 1
                        If I Mod 4 = 1 Then .Rows(I).DefaultCellStyle.BackColor = Color_Back1
                    Next
                End If

            End With
        End If
        ' Sorting is disabled on every column in all three layouts, so user clicks cannot reorder
        ' rows away from their day positions.
        For Each AppColumn As DataGridViewColumn In GridMain.Columns
            AppColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        GridMain.ResumeLayout()
    End Sub


End Class
