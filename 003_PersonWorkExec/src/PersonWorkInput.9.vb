' Saves one month of duty-roster entries from PersonDisp into M01_PersonWork, and drives the month
' navigation and the staff-list grid (GridSub) that appear alongside it. Each day holds two people
' (code, name and tel), kept separately for link division "1" and "2". Save_ChangeRec writes
' either a single day or the whole month. PersonRec_Exist decides whether that is an UPDATE of the
' existing row or an insert through ClassPersonWork, and the create and delete helpers also
' consult it first. The date buttons move TargetDate and TargetDate2 while keeping TargetDate2 no
' later than TargetDate, then redraw the grids. GridSub_Init must build the columns before
' GridSub_Disp fills the rows and GridSub_RefreshCnt or GridSub_ScaleChange adjust them.
Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form

#Region "定数/変数定義"

    '**************************************************
    ' モジュール内ワーク項目
    '**************************************************

    ' 操作記録用ワークエリア

    ' グリッド表示項目テーブル


#End Region
#Region "メソッド"
#Region "★レコード更新関連"

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a '...' SQL literal, e.g. O'Neil becomes
    ''' O''Neil; nothing else in the value is changed.
    ''' </summary>
    Private Shared Function SqlEscape(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' pdIdx selects both the month (0 = TargetDate, 1 = the month after, 2 = the month before) and
    ''' the PersonDisp slab to read, and linkDiv "1"/"2" selects the Col1 or Col2 fields. A dayIdx
    ''' of 0 or more saves only that day; the default -1 saves all CalendarDayCount days. Only a bad
    ''' pdIdx or linkDiv returns False. Database failures are reported to the user, but the function
    ''' still returns True.
    ''' </summary>
    Private Function Save_ChangeRec(ByVal pdIdx As Integer, ByVal linkDiv As String, Optional ByVal dayIdx As Integer = -1) As Boolean

        Dim keyDate As String, Rec_Exist As Boolean, SqlStr As String
        Dim WorkList_Set As String, yobi1Set As String, ErrorMsg As String, ErrorSql As String

        ' メッセージエリアクリア
        StatusMessage.Text = ""

        ' 検索キー設定
        Select Case pdIdx
            Case 0                 ' 当月
                ' The month key has the form yyyy/MM and is matched against the startdate column;
                ' in .NET the "/" in a custom format is the culture's date separator.
                keyDate = TargetDate.ToString("yyyy/MM")
            Case 1                 ' 翌月
                keyDate = TargetDate.AddMonths(1).ToString("yyyy/MM")
            Case 2                           ' 前月
                keyDate = TargetDate.AddMonths(-1).ToString("yyyy/MM")
            Case Else
                Return False
        End Select

        ' Any division other than "1" or "2" is rejected here, before the cursor changes or any
        ' database work starts.
        Select Case linkDiv
            Case "1", "2"
            Case Else
                Return False
        End Select

        ' WorkList（勤務パターンを繋げて１カラムに設定）を作成
        WorkList_Set = ""

        ' yobi1 セット用
        yobi1Set = ""
        ErrorMsg = ""
        If linkDiv = "1" Then
            ' yobi1Set holds 31 days × 4 flags = 124 characters of "0"/"1", day by day, so
            ' characters 4*i1 to 4*i1+3 belong to day i1+1. For example, flag 1 of the second day
            ' is character 5. It always covers 31 days whatever the month's length, and it is
            ' built in full even for a single-day save, so the whole yobi1 column is rewritten.
            For i1 As Integer = 0 To 30
                For y As Integer = 0 To 3
                    yobi1Set &= If(PersonDisp(pdIdx, i1).Col1_UpdFlg(y) = True, "1", "0")
                Next
            Next
        Else
            For I1 As Integer = 0 To 30
                For y As Integer = 0 To 3
                    yobi1Set &= If(PersonDisp(pdIdx, i1).Col2_UpdFlg(y) = True, "1", "0")
                Next
            Next
        End If
        ' Single-day save: only the column for dayIdx is written, although yobi1 is still replaced
        ' in full.
        If dayIdx >= 0 Then

            With PersonDisp(pdIdx, dayIdx)

                ' 要員情報セット
                If linkDiv = "1" Then
                    ' Builds six pipe-separated fields: code0|name0|tel0|code1|name1|tel1.
                    ' String.Join writes a Nothing element as an empty string, so an empty slot
                    ' still keeps its pipes, e.g. "A|n|t|||".
                    For i1 As Integer = 0 To 1
                        If i1 > 0 Then
                            WorkList_Set &= "|"
                        End If
                        WorkList_Set &= String.Join("|", .Col1_Code(i1), .Col1_Name(i1), .Col1_Tel(i1))
                    Next
                Else
                    For i1 As Integer = 0 To 1
                        If i1 > 0 Then
                            WorkList_Set &= "|"
                        End If
                        WorkList_Set &= String.Join("|", .Col2_Code(i1), .Col2_Name(i1), .Col2_Tel(i1))
                    Next
                End If

                ' Set here and restored after both branches, so it is never left on after a save
                ' attempt.
                Cursor.Current = Cursors.WaitCursor

                ' 当直表レコードの有無チェック
                Rec_Exist = PersonRec_Exist(R_ShiftCode, keyDate, linkDiv)

                If Rec_Exist = True Then
                    ' ------------------------------------------------------------
                    ' レコードが存在する場合の処理
                    ' ------------------------------------------------------------

                    ' 当直表レコードセット変数初期化
                    SqlStr = "workday" & (1 + dayIdx) & " = '" & SqlEscape(WorkList_Set) & "'" & ", yobi1 = '" & yobi1Set & "'"

                    ' レコード更新処理
                    Dim cls_DB As New DevClassLib.ClassDB
                    Try
                        ' Opens Cnn; the Finally block disconnects it whether or not the UPDATE
                        ' succeeds.
                        cls_DB.DB_Connect(Cnn, HiKg, HiKan, "")

                        ' 更新用SQL文の設定
                        ErrorSql = "UPDATE M01_PersonWork SET " & SqlStr & ",shiftname = '',namedivision = ''" & ",updatedate = '" & DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & "',updateid = '" & SqlEscape(R_UserCode) & "',updateterminal = '" & System.Net.Dns.GetHostName() & "' WHERE delflg = '0' AND shiftcode = '" & SqlEscape(R_ShiftCode) & "' AND startdate = '" & keyDate & "' AND linkdivision = '" & linkDiv & "'"

                        Cnn.Execute(ErrorSql)
                        StatusMessage.Text = (1 + dayIdx).ToString & " 日 登録 OK"
                        ' Incremented once per successful save, whether one day or a whole month
                        ' was written.
                        TantouUpdate_Cnt += 1
                    Catch ex As Exception
                        ' The message gives the key, division and 1-based day; the caller still
                        ' receives True.
                        ErrorMsg = "当直表レコードを更新できませんでした。Key:" & keyDate & ", 区分" & linkDiv & ", " & (1 + dayIdx).ToString & "日" & vbCrLf & ex.Message
                        MessageBox.Show(ErrorMsg, "レコード更新", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' The detailed viewer, which includes the SQL, is skipped only when the
                        ' default ErrorReport_Disable is "1".
                        If DevClassLib.ClassCommon.GetDefault("ErrorReport_Disable") <> "1" Then
                            Dim msgF As New DevClassLib.MessageViewer("エラー発生時の情報です。繰り返し発生する場合は管理者に以下の情報を伝えてください。" _
                                        , "【エラーメッセージ】" & vbCrLf & ErrorMsg & vbCrLf & vbCrLf & "【SQL】" & vbCrLf & ErrorSql, "エラー詳細情報（" & Me.Text & " - レコード更新）" _
                                        , -1, -1, "", "")
                            msgF.ShowDialog()
                            msgF.Dispose()
                        End If
                    Finally
                        cls_DB.DB_Disconnect(Cnn)
                        cls_DB = Nothing
                    End Try

                Else
                    ' ------------------------------------------------------------
                    ' レコードが存在しない場合の処理
                    ' ------------------------------------------------------------

                    ' 当直表レコードに設定
                    Dim cls_PW As New DevClassLib.ClassPersonWork
                    Dim mPersonWork As New DevClassLib.ClassPersonWork.Type_PersonWork
                    ' The record is cleared first, so every day other than dayIdx goes in as the
                    ' cleared value.
                    cls_PW.PersonWorkClear(mPersonWork)
                    With mPersonWork
                        .M01_DelFlg = "0"
                        .M01_shiftCode = R_ShiftCode
                        .M01_shiftname = ""
                        .M01_startdate = keyDate                    ' 開始日
                        .M01_linkdivision = linkDiv
                        .M01_namedivision = ""
                        ' M01_workday is indexed from 0, so dayIdx fills the same day that the
                        ' UPDATE path calls workday(dayIdx+1).
                        .M01_workday(dayIdx) = WorkList_Set
                        .M01_Yobi(0) = yobi1Set
                        .M01_adddate = DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss")
                        .M01_addid = R_UserCode
                        .M01_addterminal = System.Net.Dns.GetHostName
                    End With

                    ' An insert failure only shows a message box; unlike the UPDATE path, there is
                    ' no detailed viewer.
                    Try
                        ' レコード追加
                        cls_PW.PersonWorkInsert(mPersonWork)
                        StatusMessage.Text = (1 + dayIdx).ToString & " 日 登録 OK"
                        TantouUpdate_Cnt += 1
                    Catch ex As Exception
                        ErrorMsg = "当直表レコードを追加できませんでした。Key:" & keyDate & ", 区分" & linkDiv & ", " & (1 + dayIdx).ToString & "日" & vbCrLf & ex.Message
                        MessageBox.Show(ErrorMsg, "レコード追加", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Finally
                        cls_PW = Nothing
                    End Try

                End If

            End With

        Else
            ' 月一括設定

            ' 当直表レコードの有無チェック
            If PersonRec_Exist(R_ShiftCode, keyDate, linkDiv) = True Then
                ' 既存レコードの更新

                Dim cls_DB As New DevClassLib.ClassDB
                ' Whole-month save: one UPDATE rewrites every day column up to CalendarDayCount,
                ' plus yobi1.
                Try
                    cls_DB.DB_Connect(Cnn, HiKg, HiKan, "")

                    SqlStr = ""

                    ' For a 30-day month this produces workday1 through workday30; columns past
                    ' CalendarDayCount are left out of the SET and keep their stored values.
                    For i1 As Integer = 0 To CalendarDayCount - 1

                        WorkList_Set = ""
                        With PersonDisp(pdIdx, i1)

                            ' 要員情報セット
                            If linkDiv = "1" Then
                                For j1 As Integer = 0 To 1
                                    If j1 > 0 Then
                                        WorkList_Set &= "|"
                                    End If
                                    WorkList_Set &= String.Join("|", .Col1_Code(j1), .Col1_Name(j1), .Col1_Tel(j1))
                                Next
                            Else
                                For j1 As Integer = 0 To 1
                                    If j1 > 0 Then
                                        WorkList_Set &= "|"
                                    End If
                                    WorkList_Set &= String.Join("|", .Col2_Code(j1), .Col2_Name(j1), .Col2_Tel(j1))
                                Next
                            End If

                        End With

                        ' A comma goes only between assignments, so the clause never starts with
                        ' one.
                        If SqlStr <> "" Then
                            SqlStr &= ","
                        End If
                        SqlStr &= "workday" & (1 + i1) & " = '" & SqlEscape(WorkList_Set) & "'"
                    Next
                    ' yobi1 is appended once, after all the day assignments.
                    SqlStr &= ", yobi1 = '" & yobi1Set & "'"

                    ' 更新用SQL文の設定
                    ErrorSql = "UPDATE M01_PersonWork SET " & SqlStr & ",shiftname = ''" & ",namedivision = ''" & ",updatedate = '" & DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & "',updateid = '" & SqlEscape(R_UserCode) & "',updateterminal = '" & System.Net.Dns.GetHostName() & "' WHERE delflg = '0' AND shiftcode = '" & SqlEscape(R_ShiftCode) & "' AND startdate = '" & keyDate & "' AND linkdivision = '" & linkDiv & "'"

                    Cnn.Execute(ErrorSql)
                    StatusMessage.Text = "一括登録 OK"
                    TantouUpdate_Cnt += 1
                Catch ex As Exception
                    ' "(一括)" marks the failure as coming from the whole-month save, not from a
                    ' single day.
                    ErrorMsg = "当直表レコードを更新できませんでした。Key:" & keyDate & ", 区分" & linkDiv & " (一括)" & vbCrLf & ex.Message
                    MessageBox.Show(ErrorMsg, "レコード更新", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    If DevClassLib.ClassCommon.GetDefault("ErrorReport_Disable") <> "1" Then
                        Dim msgF As New DevClassLib.MessageViewer("エラー発生時の情報です。繰り返し発生する場合は管理者に以下の情報を伝えてください。" _
                                            , "【エラーメッセージ】" & vbCrLf & ErrorMsg & vbCrLf & vbCrLf & "【SQL】" & vbCrLf & ErrorSql, "エラー詳細情報（" & Me.Text & " - レコード更新）" _
                                            , -1, -1, "", "")
                        msgF.ShowDialog()
                        msgF.Dispose()
                    End If
                Finally
                    cls_DB.DB_Disconnect(Cnn)
                    cls_DB = Nothing
                End Try

            Else
                ' 当直表レコードが存在しない場合
                ' 当直表レコードに設定
                Dim cls_PW As New DevClassLib.ClassPersonWork
                Dim mPersonWork As New DevClassLib.ClassPersonWork.Type_PersonWork
                cls_PW.PersonWorkClear(mPersonWork)
                With mPersonWork
                    .M01_DelFlg = "0"
                    .M01_shiftCode = R_ShiftCode
                    .M01_shiftname = ""
                    .M01_startdate = keyDate                    ' 開始日
                    .M01_linkdivision = linkDiv
                    .M01_namedivision = ""
                    ' Fills M01_workday(0) through M01_workday(CalendarDayCount-1); later slots
                    ' keep their cleared values.
                    For i1 As Integer = 0 To CalendarDayCount - 1

                        WorkList_Set = ""
                        With PersonDisp(pdIdx, i1)

                            ' 要員情報セット
                            If linkDiv = "1" Then
                                For j1 As Integer = 0 To 1
                                    If j1 > 0 Then
                                        WorkList_Set &= "|"
                                    End If
                                    WorkList_Set &= String.Join("|", .Col1_Code(j1), .Col1_Name(j1), .Col1_Tel(j1))
                                Next
                            Else
                                For j1 As Integer = 0 To 1
                                    If j1 > 0 Then
                                        WorkList_Set &= "|"
                                    End If
                                    WorkList_Set &= String.Join("|", .Col2_Code(j1), .Col2_Name(j1), .Col2_Tel(j1))
                                Next
                            End If

                        End With

                        .M01_workday(i1) = WorkList_Set
                    Next
                    .M01_Yobi(0) = yobi1Set
                    .M01_adddate = DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss")
                    .M01_addid = R_UserCode
                    .M01_addterminal = System.Net.Dns.GetHostName()
                End With

                Try
                    ' レコード追加
                    cls_PW.PersonWorkInsert(mPersonWork)
                    StatusMessage.Text = "一括登録 OK"
                    TantouUpdate_Cnt += 1
                Catch ex As Exception
                    ErrorMsg = "当直表レコードを追加できませんでした。Key:" & keyDate & ", 区分" & linkDiv & " (一括)" & vbCrLf & ex.Message
                    MessageBox.Show(ErrorMsg, "レコード追加", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    cls_PW = Nothing
                End Try
            End If

        End If
        ' Reached on every path except the early returns, which never changed the cursor.
        Cursor.Current = Cursors.Default

        ' True means only that the inputs were valid, not that the database write succeeded.
        Return True
    End Function

    ''' <summary>
    ''' An empty keyDiv matches rows of either link division. Any error, including a failed
    ''' connection, counts as found, so no caller inserts a second row for the key.
    ''' </summary>
    Private Function PersonRec_Exist(ByVal keyShiftCode As String, ByVal keyDate As String, ByVal keyDiv As String) As Boolean
        ' 存在チェック SQL

        Dim cls_DB As New DevClassLib.ClassDB
        ' Stays 0 when the recordset comes back empty, which reads as not found.
        Dim cnt As Integer = 0
        Try
            cls_DB.DB_Connect(Cnn, HiKg, HiKan, "")

            Dim rs As ADODB.Recordset = New ADODB.Recordset
            ' Counts only non-deleted rows for this shift code and month; the division is added
            ' below only when one is given.
            Dim sql As String = "SELECT COUNT(*) AS RecordCount FROM M01_PersonWork WHERE delflg = '0' AND shiftcode = '" & SqlEscape(keyShiftCode) & "' AND startdate = '" & SqlEscape(keyDate) & "'"
            If keyDiv <> "" Then
                sql &= " AND linkdivision = '" & SqlEscape(keyDiv) & "'"
            End If

            ' データ取得
            rs.Open(sql, Cnn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                ' Val turns the count into a number; any count above zero, duplicates included,
                ' means found.
                cnt = Val(rs.Fields("RecordCount").Value)
            End If
            rs.Close()
        Catch ex As Exception
            cnt = 1
        Finally
            cls_DB.DB_Disconnect(Cnn)
            cls_DB = Nothing
        End Try
        PersonRec_Exist = cnt > 0
        Exit Function
    End Function
    ''' <summary>
    ''' Returns True without writing when a row already counts as found, which includes a failed
    ''' check. Otherwise it inserts a row with only the key and add-stamp fields set and no day or
    ''' yobi data. It returns False only when that insert throws, and shows no message.
    ''' </summary>
    Private Function PersonRec_Create(ByVal keyShiftCode As String, ByVal keyDate As String, ByVal keyDiv As String) As Boolean
        ' テスト用
        If PersonRec_Exist(keyShiftCode, keyDate, keyDiv) Then
            PersonRec_Create = True
            Exit Function
        End If

        ' Preset to True so that only the catch block can turn the result into failure.
        PersonRec_Create = True
        ' 当直表にレコードを作成する
        Dim cls_PW As New DevClassLib.ClassPersonWork
        Dim mPersonWork As New DevClassLib.ClassPersonWork.Type_PersonWork
        cls_PW.PersonWorkClear(mPersonWork)
        With mPersonWork
            .M01_DelFlg = "0"
            .M01_shiftCode = R_ShiftCode
            .M01_shiftname = ""
            .M01_startdate = keyDate                    ' 開始日
            .M01_linkdivision = keyDiv
            .M01_namedivision = ""
            .M01_adddate = DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss")
            .M01_addid = R_UserCode
            .M01_addterminal = System.Net.Dns.GetHostName()
        End With

        Try
            ' レコード追加
            cls_PW.PersonWorkInsert(mPersonWork)
            TantouUpdate_Cnt += 1
        Catch ex As Exception
            PersonRec_Create = False
        Finally
            cls_PW = Nothing
        End Try
        Exit Function

    End Function
    ''' <summary>
    ''' Physically removes matching rows with DELETE rather than setting delflg. An empty keyDiv
    ''' removes both divisions for the month. A failed existence check counts as found, so a delete
    ''' is still attempted.
    ''' </summary>
    Private Function PersonRec_Delete(ByVal keyShiftCode As String, ByVal keyDate As String, Optional ByVal keyDiv As String = "") As Boolean

        If PersonRec_Exist(keyShiftCode, keyDate, keyDiv) = False Then
            ' Nothing to remove is treated as success.
            Return True
        End If

        Dim cls_DB As New DevClassLib.ClassDB
        ' Preset to True; only the catch block sets False, after telling the user.
        PersonRec_Delete = True
        Try
            cls_DB.DB_Connect(Cnn, HiKg, HiKan, "")

            Dim sql As String = "DELETE FROM M01_PersonWork WHERE delflg = '0' AND shiftcode = '" & SqlEscape(keyShiftCode) & "' AND startdate = '" & SqlEscape(keyDate) & "'"
            If keyDiv <> "" Then
                sql &= " AND linkdivision = '" & SqlEscape(keyDiv) & "'"
            End If

            Cnn.Execute(sql)
        Catch ex As Exception

            MessageBox.Show("当直表レコードを削除できませんでした。Key:" & keyDate & ", 区分" & keyDiv & vbCrLf & ex.Message, "レコード削除", MessageBoxButtons.OK, MessageBoxIcon.Error)
            PersonRec_Delete = False
        Finally
            cls_DB.DB_Disconnect(Cnn)
        End Try

    End Function

    ' ------------------------------------------------------------------
    ' 名称マスター修正後の再表示処理
    ' ------------------------------------------------------------------
    Private Sub Reload_ChangeRec(ByVal recIdx As Integer)

        ' A negative index means no row is selected, so nothing is reloaded.
        If recIdx < 0 Then Exit Sub

        Dim cls_name As New DevClassLib.ClassName
        Dim intRtn As Integer
        Dim rtnCode As String = ""

        ' The lookup key is the code and division of the cached ShiftName entry being refreshed.
        cls_name.KeyD_Name.M09_namecode = Me.ShiftName(recIdx).M09_namecode
        cls_name.KeyD_Name.M09_namedivision = Me.ShiftName(recIdx).M09_namedivision
        ' The value 13 is passed to NameSelect as it stands.
        intRtn = 13
        rtnCode = cls_name.NameSelect(intRtn)
        ' The cached entry is replaced with the first returned record only on "OK"; any other
        ' result leaves it unchanged.
        If rtnCode = "OK" Then
            ShiftName(recIdx) = cls_name.Get_Back_Name(0)
        End If

    End Sub

    ''' <summary>
    ''' Returns the name upper-cased and trimmed, and brackets NUMBER and COMMENT: " comment "
    ''' becomes "[COMMENT]", while "name" becomes "NAME".
    ''' </summary>
    Private Function GetCorrectFieldName(ByVal fieldName As String) As String
        ' フィールド名をSQLで使用可能な形式に変換
        Dim correctName As String = fieldName.ToUpper().Trim()

        ' 特殊フィールド名の処理
        If correctName = "NUMBER" OrElse correctName = "COMMENT" Then
            ' 予約語の場合は角括弧で囲む
            correctName = "[" & correctName & "]"
        End If

        Return correctName
    End Function

    ' ◇ 日付の変更(日付の移動（１ヶ月開始と合わせる）)
    Private Sub BtnDatePrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDatePrev.Click
        ' 選択セル修正中の場合、操作を抑止する
        Dim MsgStr As String = ""
        ' While a cell edit is pending the month is not changed, so the unsaved input is not lost
        ' by a redraw.
        If IsInputWaiting(MsgStr, True) = True Then
            Exit Sub
        End If

        TargetDate_Change(-1)
    End Sub
    Private Sub BtnDateNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDateNext.Click
        ' 選択セル修正中の場合、操作を抑止する
        Dim MsgStr As String = ""
        ' Same guard as the previous-month button.
        If IsInputWaiting(MsgStr, True) = True Then
            Exit Sub
        End If

        TargetDate_Change(1)
    End Sub

    ' ------------------------------------------------------------------
    ' 日付情報変更（年月)の処理
    ' ------------------------------------------------------------------
    Private Sub TargetDate_Change(ByVal addCnt As Integer)

        ' An addCnt of 0 keeps the month and only reloads holidays and redraws.
        If addCnt <> 0 Then
            TargetDate = TargetDate.AddMonths(addCnt)
            LblDate.Text = TargetDate.ToString("yyyy年 M月")
            LblDateEnd.Text = LblDate.Text
            ' Keeps TargetDate2 no later than TargetDate. For example, if both are the same month
            ' and TargetDate moves back one month, TargetDate2 follows it, and
            ' TargetDate2_Change(0) refreshes its label and grid.
            If TargetDate < TargetDate2 Then
                TargetDate2 = TargetDate
                Call TargetDate2_Change(0)
            End If
        End If

        ' 休日マスター読み込み
        Call PersonHoliday_Read()

        ' 表示
        Call GridMain_ReDisp()

        If Ini_InputMode = 1 Then
            ' In input mode 1 the title covers day 16 to the month's last day, e.g. "16～30日" for a
            ' 30-day month.
            LblWorkTitle2.Text = WorkTitle1 & "・" & WorkTitle2 & " " & "16～" & Date.DaysInMonth(TargetDate.Year, TargetDate.Month).ToString & "日"
        End If
        ' 要員マスター（当直）の対応表示
        Call PersonRec_ReadSummary()

        ' The staff grid is redrawn last, after the holiday, main-grid and summary updates.
        Call GridSub_Disp()
    End Sub

    ' ◇ 日付の変更(日付の移動２)
    Private Sub BtnDate2Prev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDate2Prev.Click
        ' 選択セル修正中の場合、操作を抑止する
        Dim MsgStr As String = ""
        ' Same pending-edit guard, for the second month selector.
        If IsInputWaiting(MsgStr, True) = True Then
            Exit Sub
        End If

        TargetDate2_Change(-1)
    End Sub
    Private Sub BtnDate2Next_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDate2Next.Click
        ' 選択セル修正中の場合、操作を抑止する
        Dim MsgStr As String = ""
        If IsInputWaiting(MsgStr, True) = True Then
            Exit Sub
        End If

        TargetDate2_Change(1)
    End Sub

    ' ------------------------------------------------------------------
    ' 日付情報変更（年月)の処理
    ' ------------------------------------------------------------------
    Private Sub TargetDate2_Change(ByVal addCnt As Integer)
        ' Moving forward is refused once TargetDate2 has reached TargetDate; moving back is not
        ' limited. From one month before TargetDate, one step forward makes them equal and the
        ' next step is ignored.
        If addCnt > 0 Then
            If TargetDate2 >= TargetDate Then Exit Sub
        End If

        ' With addCnt 0, as called from TargetDate_Change, the month stays the same and only the
        ' label and grid are refreshed.
        TargetDate2 = TargetDate2.AddMonths(addCnt)
        LblDate2.Text = TargetDate2.ToString("yyyy年 M月")

        ' 表示
        Call GridSub_ReDisp()
    End Sub

    ' -------------------------------------------------------------------------------------------------------
    ' 担当者一覧ｸﾞﾘｯﾄﾞの表示
    ' -------------------------------------------------------------------------------------------------------
    Private Sub GridSub_Init()

        With GridSub
            .AllowUserToDeleteRows = False
            .Columns.Clear()                                    ' カラムクリア
            .Rows.Clear()                                       ' 行クリア

            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     ' カラム見出し位置指定
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True                        ' 行ヘッダースタイル
            .RowHeadersWidth = 52                               ' 行ヘッダー幅
            .EnableHeadersVisualStyles = False
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            .Font = New Font(Grid_FontName, Grid_FontSize)
            ' 初期属性セット

            .AllowUserToDeleteRows = False                      ' 行削除の可否
            .AllowUserToAddRows = False                         ' 行追加の可否
            .AllowUserToResizeRows = False                      ' 行サイズ変更可否
            .AllowUserToResizeColumns = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .ImeMode = ImeMode.Off                              ' IMEモード
            .ReadOnly = True                                    ' 読み取り専用
            .RowHeadersVisible = False                          ' 行見出し

            ' ｸﾞﾘｯﾄﾞの色設定
            .DefaultCellStyle.BackColor = Color.White

            ' ｸﾞﾘｯﾄﾞ（担当者一覧）の見出しセット
            GridSub.ColumnCount = TantouListColConfig_Cnt + 1
            TantouCol_RecIdx = TantouListColConfig_Cnt           ' レコード位置

            For c As Integer = 0 To TantouListColConfig_Cnt - 1
                With GridSub.Columns(c)
                    ' "Work1"/"Work2" columns take their headers from WorkTitle1/WorkTitle2; every
                    ' other column uses its configured name.
                    Select Case TantouListColConfig(c).Value
                        Case "Work1"
                            .HeaderText = WorkTitle1                           ' 列見出し
                        Case "Work2"
                            .HeaderText = WorkTitle2                           ' 列見出し
                        Case Else
                            .HeaderText = TantouListColConfig(c).ColName                           ' 列見出し
                    End Select

                    .Width = TantouListColConfig(c).ColWidth
                    ' Only the three middle alignments are copied; any other value keeps the
                    ' default alignment.
                    Select Case TantouListColConfig(c).Alignment
                        Case DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Case DataGridViewContentAlignment.MiddleCenter
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case DataGridViewContentAlignment.MiddleRight
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End Select
                    If TantouListColConfig(c).HideFlg = 1 Then
                        .Visible = False
                    End If
                End With
                GridSub.Columns(TantouCol_RecIdx).Visible = False
            Next
            ' ソート禁止
            For Each col As DataGridViewColumn In GridSub.Columns
                ' Sorting is disabled so that grid row i stays TantouList(i); GridSub_RefreshCnt
                ' depends on this when it addresses rows by list index.
                col.SortMode = DataGridViewColumnSortMode.NotSortable
            Next col
        End With

    End Sub
    Private Sub GridSub_Disp(Optional ByVal mode As String = "")

        ' The grid is hidden while it is rebuilt and shown again at the end, so it does not
        ' repaint row by row.
        GridSub.Hide()
        GridSub.Rows.Clear()
        GridMain.Cursor = Cursors.Default

        ' 行数
        GridSub.RowCount = If(TantouList_Cnt < 99, 99, TantouList_Cnt)
        ' 全行を通じた処理
        Dim r As Integer

        For r = 0 To GridSub.RowCount - 1

            ' 行の高さ変更
            GridSub.Rows(r).Height = Grid_RowHeight

            ' カラム順位が登録されていれば表示
            If TantouCol_No >= 0 Then
                ' A 1-based row number is written on every row, padding rows included.
                GridSub.Item(TantouCol_No, r).Value = (1 + r).ToString
            End If

            If r < TantouList_Cnt Then
                If TantouCol_Name >= 0 Then
                    GridSub.Item(TantouCol_Name, r).Value = TantouList(r).TantouName               ' 担当者名称
                End If
                If TantouCol_Tel >= 0 Then
                    GridSub.Item(TantouCol_Tel, r).Value = TantouList(r).TelNo               ' 電話番号
                End If
                If TantouCol_Work1 >= 0 Then
                    ' A zero count is shown as blank rather than "0".
                    GridSub.Item(TantouCol_Work1, r).Value = If(TantouList(r).Work1Cnt = 0, "", CStr(TantouList(r).Work1Cnt))
                End If
                If TantouCol_Work2 >= 0 Then
                    GridSub.Item(TantouCol_Work2, r).Value = If(TantouList(r).Work2Cnt = 0, "", CStr(TantouList(r).Work2Cnt))
                End If
                If TantouCol_Code >= 0 Then
                    GridSub.Item(TantouCol_Code, r).Value = TantouList(r).TantouCode               ' 連番
                End If

                GridSub.Item(TantouCol_RecIdx, r).Value = r                         ' ﾚｺｰﾄ・インデックス
            Else
                ' -1 marks a padding row that has no TantouList entry behind it.
                GridSub.Item(TantouCol_RecIdx, r).Value = -1                         ' ﾚｺｰﾄ・インデックス
            End If
        Next

        ' With an empty list, the first row shows a gray hint in the name column telling the user
        ' how to add staff.
        If TantouList_Cnt = 0 Then
            If TantouCol_Name >= 0 Then
                GridSub.Item(TantouCol_Name, 0).Style.ForeColor = Color.Gray
                GridSub.Item(TantouCol_Name, 0).Value = "右ｸﾘｯｸ「追加」で担当者を登録"               ' 担当者名称
            End If
        End If
        GridSub.CurrentCell = Nothing   ' セル選択解除
        GridSub.Show()
    End Sub

    ''' <summary>
    ''' Updates the count cells of the first entry whose code matches. div "1" updates only Work1,
    ''' "2" only Work2, and "" both; any other div updates nothing. An unknown code leaves the grid
    ''' unchanged.
    ''' </summary>
    Private Sub GridSub_RefreshCnt(ByVal code As String, Optional ByVal div As String = "")
        For i As Integer = 0 To TantouList_Cnt - 1
            If TantouList(i).TantouCode = code Then
                If div = "1" OrElse div = "" Then
                    If TantouCol_Work1 >= 0 Then
                        GridSub.Item(TantouCol_Work1, i).Value = If(TantouList(i).Work1Cnt = 0, "", CStr(TantouList(i).Work1Cnt))
                    End If
                End If
                If div = "2" OrElse div = "" Then
                    If TantouCol_Work2 >= 0 Then
                        GridSub.Item(TantouCol_Work2, i).Value = If(TantouList(i).Work2Cnt = 0, "", CStr(TantouList(i).Work2Cnt))
                    End If
                End If
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each width becomes ColWidthSub(c) × Grid_Scale, e.g. 80 × 1.5 = 120. Font size and row
    ''' height use the second settings when Ini_InputMode is 1. Any error is swallowed, and Finally
    ''' always makes the grid visible again.
    ''' </summary>
    Private Sub GridSub_ScaleChange()
        Try
            GridSub.Visible = False
            ' サイズ変更処理
            For cCnt As Integer = 0 To GridSub.ColumnCount - 1
                GridSub.Columns(cCnt).Width = ColWidthSub(cCnt) * Grid_Scale                           ' カレント枠の幅変更
            Next

            ' VIEWサイズ変更処理
            GridSub.Font = New Font(Grid_FontName, CSng(If(Ini_InputMode = 1, Grid_FontSize2, Grid_FontSize)) * Grid_Scale)
            For rCnt As Integer = 0 To GridSub.RowCount - 1
                GridSub.Rows(rCnt).Height = If(Ini_InputMode = 1, Grid_RowHeight2, Grid_RowHeight) * Grid_Scale
            Next
        Catch ex As Exception

        Finally
            GridSub.Visible = True
        End Try
    End Sub

#End Region
#End Region

End Class
