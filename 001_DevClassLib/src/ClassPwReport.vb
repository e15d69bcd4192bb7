' Reads and inserts rows of the M02_PersonWorkReport table through ADODB, holding each row as a
' Type_PwReport record whose 29 values follow the column order in FieldNames. Callers set a search
' key in KeyD_Report, KeyWhere(0) or RequestSql and call ReportGetRows with a mode. They then use
' GetRecordCount with Get_Back_Report or Back_Report to walk the loaded rows. Each database method
' connects through ClassDB and disconnects before returning, and all of them share the Cnn and
' RecSetReport fields. GetFieldData and SetFieldData reach any value by its column name, including
' the yobiN slots.
Option Strict Off
Option Explicit On

Imports ADODB

Public Class ClassPwReport

    '----- テーブルレイアウト
    Public Structure Type_PwReport
        Public M02_DelFlg As String        '削除区分
        Public M02_ShiftCode As String      '勤務記号
        Public M02_ShiftName As String      '勤務名称
        ''' <summary>
        ''' Key searches pass this as a quoted literal, compared for equality in modes 10 and 11, as
        ''' an upper bound in mode 12 and as a lower bound in mode 20.
        ''' </summary>
        Public M02_StartDate As String      '年月日
        Public M02_LinkDivision As String      '格納区分（日誌と報告書の区別）
        Public M02_NameDivision As String      '名称区分
        Public M02_EndDate As String      '年月日
        Public M02_UserCode As String      '社員コード
        Public M02_UserName As String      '社員名
        Public M02_UserTel As String      '社員の内線コード
        ''' <summary>
        ''' In key searches 0 means no number condition, so a row whose number is 0 cannot be picked
        ''' out by number.
        ''' </summary>
        Public M02_Number As Integer     '番号
        Public M02_Comment As String      '抽出結果
        Public M02_DayReport As String '報告書
        ''' <summary>
        ''' Sized to Yobi_Cnt + 1 slots (0 to 10); ReportGetRows and ReportInsert use slots 1 to 10
        ''' for columns yobi1 to yobi10, so slot 0 is never read from or written to the table.
        ''' </summary>
        Public M02_Yobi() As String                             '予備
        Public M02_AddDate As String      '追加日付
        Public M02_AddId As String      '追加者ID
        Public M02_AddTerminal As String     'ログインPCのコンピュータータネーム
        Public M02_UpdateDate As String      '最終入力日付
        Public M02_UpdateId As String      '最終入力者ID
        Public M02_UpdateTerminal As String     '最終入力ログインPCのコンピュータータネーム
    End Structure

    '------------------------------------------------------------------------------------
    '
    '   変数定義
    '
    '------------------------------------------------------------------------------------
    Private RecSetReport As New ADODB.Recordset         'レコードセットオブジェクト
    ''' <summary>
    ''' Passed to ClassDB.DB_Connect at the start of each database method, used for that call's
    ''' queries, then passed to DB_Disconnect.
    ''' </summary>
    Private Cnn As ADODB.Connection                     'コネクションオブジェクト
    Private HiKg As String                              'ひめゴトアクセスキー
    Private HiKan As String                             'ひめゴト漢字
    Public Const Yobi_Cnt As Integer = 10               '予備項目数
    ''' <summary>
    ''' Two-dimensional array from ADODB GetRows, indexed (field, row), with fields in FieldNames
    ''' order.
    ''' </summary>
    Private RowsArray(,) As Object
    ''' <summary>
    ''' Column list handed to GetRows; its positions 0 to 28 are the column indexes ReportGetRows
    ''' reads, so the order here and the mapping there must change together.
    ''' </summary>
    Private FieldNames() As Object        'フィールド変数名

    ''' <summary>
    ''' Rows from the last ReportGetRows at indexes 0 to Record_Count - 1; erased at the start of
    ''' each call, so it is Nothing when no row was found.
    ''' </summary>
    Public Back_Report() As Type_PwReport                      'レコード退避領域
    ''' <summary>
    ''' Search key for ReportGetRows modes 10, 11, 12 and 20 and ReportGetRowsCount mode 20; a
    ''' string member equal to "" or a Number of 0 adds no condition, while a single space still
    ''' adds one.
    ''' </summary>
    Public KeyD_Report As Type_PwReport                          'キー退避領域
    Public KeyIN_Report As String
    Public KeyTbl_Report() As String                   'キーテーブル
    Public KeyTbl2_Report() As String                   'キーテーブル
    ''' <summary>
    ''' Only element 0 is read, as the raw WHERE condition for mode 3, inserted without quote
    ''' escaping.
    ''' </summary>
    Public KeyWhere() As String                       'キー検索条件
    ''' <summary>
    ''' Full query text for mode 0; it must return every column named in FieldNames or GetRows
    ''' fails.
    ''' </summary>
    Public RequestSql As String
    ''' <summary>
    ''' Set before the query runs, so it keeps the SQL text of the last ReportGetRows call even when
    ''' that query fails.
    ''' </summary>
    Public BuiltSql As String

    ''' <summary>
    ''' Rows loaded by the last ReportGetRows; every failure path in it sets this to 0.
    ''' </summary>
    Private Record_Count As Integer             '読込項目数
    '------------------------------------------------------------------------------------
    '
    '   テーブル操作関数群
    '
    '------------------------------------------------------------------------------------
    Public Sub New()
        ' FieldNames must be filled before any ReportGetRows call, since GetRows takes it as the
        ' column list.
        TablelFieldSet()
        ' Gives the key record an 11-slot Yobi array so it can go to GetFieldData, SetFieldData or
        ' ReportCopy without a null array.
        ReDim KeyD_Report.M02_Yobi(Yobi_Cnt)
        KeyIN_Report = ""
    End Sub
    Private Sub TablelFieldSet()
        Erase FieldNames
        ' 29 entries: 13 fixed columns at 0 to 12, Yobi_Cnt yobi columns at 13 to 22 and 6 audit
        ' columns at 23 to 28; 13 + Yobi_Cnt equals 23 only while Yobi_Cnt is 10.
        ReDim FieldNames(28)
        FieldNames(0) = "delflg"
        FieldNames(1) = "shiftcode"
        FieldNames(2) = "shiftname"
        FieldNames(3) = "startdate"
        FieldNames(4) = "linkdivision"
        FieldNames(5) = "namedivision"
        FieldNames(6) = "enddate"
        FieldNames(7) = "usercode"
        FieldNames(8) = "username"
        FieldNames(9) = "usertel"
        FieldNames(10) = "number"
        FieldNames(11) = "comment"
        FieldNames(12) = "dayreport"
        Dim i2 As Integer
        For i2 = 0 To Yobi_Cnt - 1
            ' For i2 = 0 this stores "yobi1" at index 13; for i2 = 9, "yobi10" at index 22.
            FieldNames(13 + i2) = "yobi" & (1 + i2)
        Next i2
        FieldNames(23) = "adddate"
        FieldNames(24) = "addid"
        FieldNames(25) = "addterminal"
        FieldNames(26) = "updatedate"
        FieldNames(27) = "updateid"
        FieldNames(28) = "updateterminal"
    End Sub
    '------------------------------------------------------------------------------------
    '
    '   テーブル参照関数
    '
    '   引数:   Mode (Input)　検索モード  0:RequestSql SQL検索          0〜9:予約
    '                                      3:KeyWhere(0)の条件検索
    '                                      10:キー検索
    '                                      11:キー検索（勤務記号順）
    '                                      12:日付キー以前の直近1件
    '                                      20:日付キー以降の範囲検索
    '   戻り値: String ("OK" / "NG")
    '
    '------------------------------------------------------------------------------------
    Public Function ReportGetRows(ByVal mode As Integer) As String
        '--------------------------------------------------
        'Check
        Dim result_Sw As String = "NG"

        ' Rows from an earlier call never survive this one, whatever the outcome.
        Erase Back_Report

        Dim classDb As New ClassDB
        classDb.DB_Connect(Cnn, HiKg, HiKan, "")

        Dim SqlF As String = "SELECT * FROM M02_PersonWorkReport"
        Dim i As Integer        'カウンタ
        Select Case mode
            Case 0
                '----- SQL検索
                SqlF = RequestSql
            Case 3
                ' KeyWhere(0) is pasted as is, with no quote escaping.
                SqlF = SqlF & " WHERE " & KeyWhere(0)
            Case 10
                '----- キー検索
                SqlF = SqlF & " WHERE delflg = '0'"
                If KeyD_Report.M02_StartDate <> "" Then
                    ' Each condition is added only when its key member is not exactly "", so a key
                    ' with only StartDate and UserCode set gives WHERE delflg = '0' AND startdate
                    ' = ... AND usercode = ....
                    SqlF = SqlF & " AND startdate = '" & SqlText(KeyD_Report.M02_StartDate) & "'"
                End If
                '<<<< v1.2
                If KeyD_Report.M02_ShiftCode <> "" Then
                    SqlF = SqlF & " AND shiftcode = '" & SqlText(KeyD_Report.M02_ShiftCode) & "'"
                End If
                '>>>> v1.2
                If KeyD_Report.M02_UserCode <> "" Then
                    SqlF = SqlF & " AND usercode = '" & SqlText(KeyD_Report.M02_UserCode) & "'"
                End If
                If KeyD_Report.M02_LinkDivision <> "" Then
                    SqlF = SqlF & " AND linkdivision = '" & SqlText(KeyD_Report.M02_LinkDivision) & "'"
                End If
                If KeyD_Report.M02_Number <> 0 Then
                    ' Number is concatenated unquoted; a key Number of 0 adds nothing here.
                    SqlF = SqlF & " AND [number] = " & KeyD_Report.M02_Number
                End If
                SqlF = SqlF & " ORDER BY startdate, shiftcode, linkdivision, usercode, [number]"

            Case 11
                '----- キー検索（勤務記号順）
                SqlF = SqlF & " WHERE delflg = '0'"
                If KeyD_Report.M02_StartDate <> "" Then
                    SqlF = SqlF & " AND startdate = '" & SqlText(KeyD_Report.M02_StartDate) & "'"
                End If
                If KeyD_Report.M02_LinkDivision <> "" Then
                    SqlF = SqlF & " AND linkdivision = '" & SqlText(KeyD_Report.M02_LinkDivision) & "'"
                End If
                If KeyD_Report.M02_Number <> 0 Then
                    SqlF = SqlF & " AND [number] = " & KeyD_Report.M02_Number
                End If
                SqlF = SqlF & " ORDER BY shiftcode, [number]"
            Case 12
                '----- 日付キー以前キーの検索
                SqlF = "SELECT TOP 1 * FROM M02_PersonWorkReport"
                SqlF = SqlF & " WHERE delflg = '0'"
                ' Unlike the other modes, the date condition is always added, even when StartDate
                ' is empty.
                SqlF = SqlF & " AND startdate <= '" & SqlText(KeyD_Report.M02_StartDate) & "'"
                If KeyD_Report.M02_LinkDivision <> "" Then
                    SqlF = SqlF & " AND linkdivision = '" & SqlText(KeyD_Report.M02_LinkDivision) & "'"
                Else
                    ' With no LinkDivision in the key, the search falls back to linkdivision '9'.
                    SqlF = SqlF & " AND linkdivision = '9'"
                End If
                SqlF = SqlF & " ORDER BY startdate DESC"
            Case 20
                '----- キー範囲検索
                SqlF = SqlF & " WHERE delflg = '0'"
                If KeyD_Report.M02_StartDate <> "" Then
                    SqlF = SqlF & " AND startdate >= '" & SqlText(KeyD_Report.M02_StartDate) & "'"
                End If
                '<<<< v1.2
                If KeyD_Report.M02_ShiftCode <> "" Then
                    SqlF = SqlF & " AND shiftcode = '" & SqlText(KeyD_Report.M02_ShiftCode) & "'"
                End If
                '>>>> v1.2
                If KeyD_Report.M02_UserCode <> "" Then
                    SqlF = SqlF & " AND usercode = '" & SqlText(KeyD_Report.M02_UserCode) & "'"
                End If
                If KeyD_Report.M02_LinkDivision <> "" Then
                    SqlF = SqlF & " AND linkdivision = '" & SqlText(KeyD_Report.M02_LinkDivision) & "'"
                End If
                If KeyD_Report.M02_Number <> 0 Then
                    SqlF = SqlF & " AND [number] = " & KeyD_Report.M02_Number
                End If
                SqlF = SqlF & " ORDER BY startdate DESC, shiftcode, linkdivision, usercode, [number]"
            ' After the warning SqlF still holds the base SELECT with no WHERE clause, so the
            ' whole table is read, rows with any delflg included.
            Case Else
                MessageBox.Show("読込モード " & mode & " はサポートされていません。最新のライブラリを使用してください。",
                                    "日誌クラス",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
        End Select
        BuiltSql = SqlF
        Try
            ' On an open failure the message shows the SQL text, Record_Count becomes 0 and the
            ' method returns "NG".
            RecSetReport.Open(SqlF, Cnn)
        Catch ex As Exception
            MessageBox.Show("日誌情報を取得できませんでした。(Open Error) マスタ設定を確認してください。" & vbCrLf & ex.Message & vbCrLf & SqlF,
                                   System.Reflection.MethodBase.GetCurrentMethod.Name,
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Error)
            Record_Count = 0
            GoTo PhoneGetRows_ErrEnd
        End Try

        Try
            RowsArray = Nothing
            ' No matching rows: the recordset is closed and "NG" is returned with Back_Report left
            ' erased.
            If RecSetReport.EOF Then
                Record_Count = 0
                RecSetReport.Close()
                GoTo PhoneGetRows_ErrEnd
            End If
            ' -1 fetches all remaining rows; passing FieldNames makes the first array index follow
            ' FieldNames order, so a missing column raises an error handled below.
            RowsArray = RecSetReport.GetRows(-1, , FieldNames)
        Catch ex As Exception
            MessageBox.Show("日誌情報を取得できませんでした。(GetRows Error) PersonWorkReportテーブルのフィールド名が正しいか確認してください。" & vbCrLf & ex.Message & vbCrLf & SqlF,
                                   System.Reflection.MethodBase.GetCurrentMethod.Name,
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Error)
            Record_Count = 0
            RecSetReport.Close()
            GoTo PhoneGetRows_ErrEnd
        End Try

        ' Highest row index in the array; 3 rows give 2, so the loop runs for i = 0, 1 and 2 and
        ' Record_Count ends at 3.
        Dim ColData As Integer = UBound(RowsArray, 2)
        i = 0
        Do
            If i > ColData Then Exit Do
            Try
                ' Grows the array one slot per row while keeping the rows already mapped.
                ReDim Preserve Back_Report(i)
                With Back_Report(i)
                    ' A fresh Yobi array per row keeps rows from sharing one array; slot 0 stays
                    ' Nothing because only slots 1 to 10 are filled.
                    Erase .M02_Yobi
                    ReDim .M02_Yobi(Yobi_Cnt)
                    ' Type_Null turns a database NULL into a single space, not "", which
                    ' GetFieldData's trimming turns back into "".
                    .M02_DelFlg = Type_Null(RowsArray(0, i))
                    .M02_ShiftCode = Type_Null(RowsArray(1, i))
                    .M02_ShiftName = Type_Null(RowsArray(2, i))
                    .M02_StartDate = Type_Null(RowsArray(3, i))
                    .M02_LinkDivision = Type_Null(RowsArray(4, i))
                    .M02_NameDivision = Type_Null(RowsArray(5, i))
                    .M02_EndDate = Type_Null(RowsArray(6, i))
                    .M02_UserCode = Type_Null(RowsArray(7, i))
                    .M02_UserName = Type_Null(RowsArray(8, i))
                    .M02_UserTel = Type_Null(RowsArray(9, i))
                    ' Yobi_Cnt is 10, which is also the index of number in FieldNames, so this
                    ' reads the number column; Type_Null_Su turns NULL into 0.
                    .M02_Number = Type_Null_Su(RowsArray(Yobi_Cnt, i))
                    .M02_Comment = Type_Null(RowsArray(11, i))
                    .M02_DayReport = Type_Null(RowsArray(12, i))
                    Dim k As Integer
                    For k = 0 To Yobi_Cnt - 1
                        ' Column 13 + k holds yobi(k + 1), so database column yobi3 lands in
                        ' M02_Yobi(3).
                        .M02_Yobi(1 + k) = Type_Null(RowsArray(13 + k, i))
                    Next k
                    .M02_AddDate = Type_Null(RowsArray(23, i))
                    .M02_AddId = Type_Null(RowsArray(24, i))
                    .M02_AddTerminal = Type_Null(RowsArray(25, i))
                    .M02_UpdateDate = Type_Null(RowsArray(26, i))
                    .M02_UpdateId = Type_Null(RowsArray(27, i))
                    .M02_UpdateTerminal = Type_Null(RowsArray(28, i))
                    ' The result becomes "OK" as soon as one row has been mapped.
                    result_Sw = "OK"
                End With
            Catch ex As Exception
                ' A failing row makes the call return "NG" with Record_Count 0, while rows mapped
                ' before it stay in Back_Report.
                result_Sw = "NG"
                Record_Count = 0
                RecSetReport.Close()
                GoTo PhoneGetRows_ErrEnd
            End Try
            i = i + 1
        Loop
        ' i is one past the last mapped index, so it equals the number of rows loaded.
        Record_Count = i
        RecSetReport.Close()
PhoneGetRows_ErrEnd:
        ' Every path, success or failure, reaches this label, so the connection is always passed
        ' to DB_Disconnect.
        classDb.DB_Disconnect(Cnn)
        classDb = Nothing
        Return result_Sw
    End Function

    ''' <summary>
    ''' Counts the rows a mode 20 ReportGetRows would return, using the same KeyD_Report conditions
    ''' without ORDER BY; returns -1 when connecting fails or any step throws.
    ''' </summary>
    Public Function ReportGetRowsCount(ByVal mode As Integer) As Long

        Dim result_No As Long = 0

        Dim classDb As New ClassDB
        Try

            If classDb.DB_Connect(Cnn, HiKg, HiKan, "") = False Then
                Return -1
            End If
            Dim SQLF As String = "SELECT Count(*) AS ReportCount FROM M02_PersonWorkReport"
            Select Case mode
                Case 20
                    '----- キー範囲検索
                    SQLF = SQLF & " WHERE delflg = '0'"
                    If KeyD_Report.M02_StartDate <> "" Then
                        SQLF = SQLF & " AND startdate >= '" & SqlText(KeyD_Report.M02_StartDate) & "'"
                    End If
                    '<<<< v1.6
                    If KeyD_Report.M02_ShiftCode <> "" Then
                        SQLF = SQLF & " AND shiftcode = '" & SqlText(KeyD_Report.M02_ShiftCode) & "'"
                    End If
                    '>>>> v1.6
                    If KeyD_Report.M02_UserCode <> "" Then
                        SQLF = SQLF & " AND usercode = '" & SqlText(KeyD_Report.M02_UserCode) & "'"
                    End If
                    If KeyD_Report.M02_LinkDivision <> "" Then
                        SQLF = SQLF & " AND linkdivision = '" & SqlText(KeyD_Report.M02_LinkDivision) & "'"
                    End If
                    If KeyD_Report.M02_Number <> 0 Then
                        SQLF = SQLF & " AND [number] = " & KeyD_Report.M02_Number
                    End If
                ' Other modes warn and then count every row in the table, since no WHERE clause is
                ' added.
                Case Else
                    MessageBox.Show("読込モード " & mode & " はサポートされていません。最新のライブラリを使用してください。",
                                    "日誌クラス - Count",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
            End Select
            RecSetReport.Open(SQLF, Cnn)
            If Not RecSetReport.EOF Then
                ' A NULL count becomes " " through Type_Null, and Val(" ") gives 0.
                result_No = Val(Type_Null(RecSetReport.Fields("ReportCount").Value))
            End If
            RecSetReport.Close()

        Catch ex As Exception
            result_No = -1
        Finally
            ' Runs even after the early Return -1, so the connection is passed to DB_Disconnect on
            ' every path.
            classDb.DB_Disconnect(Cnn)
        End Try

        Return result_No

    End Function
    '------------------------------------------------------------------------------------
    '
    '   テーブルセット処理関数
    '
    '   引数:   targetPhoneRec (Output)　　クラス保管領域セット
    '                                      　クリア後規定値を返す
    '
    '------------------------------------------------------------------------------------

    Public Sub ReportClear(ByRef targetPhoneRec As Type_PwReport)
        '----- PhoneRecをクリアする。

        ReDim targetPhoneRec.M02_Yobi(Yobi_Cnt)
        ' Resets the record to empty values (an 11-slot Yobi array of "", every string "", Number
        ' 0), so GetFieldData's .Trim calls never meet Nothing afterwards.
        Dim k As Integer
        For k = 0 To Yobi_Cnt
            targetPhoneRec.M02_Yobi(k) = ""
        Next k
        targetPhoneRec.M02_DelFlg = ""
        targetPhoneRec.M02_ShiftCode = ""
        targetPhoneRec.M02_ShiftName = ""
        targetPhoneRec.M02_StartDate = ""
        targetPhoneRec.M02_LinkDivision = ""
        targetPhoneRec.M02_NameDivision = ""
        targetPhoneRec.M02_EndDate = ""
        targetPhoneRec.M02_UserCode = ""
        targetPhoneRec.M02_UserName = ""
        targetPhoneRec.M02_UserTel = ""
        targetPhoneRec.M02_Number = 0
        targetPhoneRec.M02_Comment = ""
        targetPhoneRec.M02_DayReport = ""
        targetPhoneRec.M02_AddDate = ""
        targetPhoneRec.M02_AddId = ""
        targetPhoneRec.M02_AddTerminal = ""
        targetPhoneRec.M02_UpdateDate = ""
        targetPhoneRec.M02_UpdateId = ""
        targetPhoneRec.M02_UpdateTerminal = ""
    End Sub
    ''' <summary>
    ''' Structure assignment copies only the Yobi array reference, so ParaB gets a new array and the
    ''' slots are copied one by one, leaving ParaA untouched by later changes to ParaB;
    ''' ParaA.M02_Yobi must hold at least Yobi_Cnt + 1 slots.
    ''' </summary>
    Public Sub ReportCopy(ByRef ParaA As Type_PwReport, ByRef ParaB As Type_PwReport)
        ParaB = ParaA
        ReDim ParaB.M02_Yobi(Yobi_Cnt)
        Dim k As Integer
        For k = 0 To Yobi_Cnt
            ParaB.M02_Yobi(k) = ParaA.M02_Yobi(k)
        Next k
    End Sub
    '------------------------------------------------------------------------------------
    '
    '   テーブル更新処理　オープン関数(未使用)
    '
    '------------------------------------------------------------------------------------
    Public Function ReportUpdate_Open(ByVal recordKey As String, ByRef recSet As Recordset) As String
        Return "NG"
    End Function

    Public Sub ReportUpdate(ByVal updateRecord As Type_PwReport, ByRef recSet As Recordset)
    End Sub
    '------------------------------------------------------------------------------------
    '
    '   テーブル更新処理　挿入関数
    '
    '   引数:   targetRec (Input)　　対象レコード項目
    '
    '------------------------------------------------------------------------------------
    Public Sub ReportInsert(ByVal targetRec As Type_PwReport)
        ' Builds one INSERT naming the columns in FieldNames order and runs it on a connection
        ' opened for this call; any error reaches the caller after Finally has released the
        ' connection.
        Dim classDb As New ClassDB
        Try
            classDb.DB_Connect(Cnn, HiKg, HiKan, "")

            Dim strSQLf As String = "INSERT INTO M02_PersonWorkReport ("
            strSQLf = strSQLf & "delflg"
            strSQLf = strSQLf & ",shiftcode"
            strSQLf = strSQLf & ",shiftname"
            strSQLf = strSQLf & ",startdate"
            strSQLf = strSQLf & ",linkdivision"
            strSQLf = strSQLf & ",namedivision"
            strSQLf = strSQLf & ",enddate"
            strSQLf = strSQLf & ",usercode"
            strSQLf = strSQLf & ",username"
            strSQLf = strSQLf & ",usertel"
            strSQLf = strSQLf & ",[number]"
            strSQLf = strSQLf & ",comment"
            strSQLf = strSQLf & ",dayreport"
            Dim i As Integer
            ' Columns yobi1 to yobi10 take M02_Yobi(1) to M02_Yobi(10); slot 0 is never stored.
            For i = 1 To Yobi_Cnt
                strSQLf = strSQLf & ",yobi" & (i)
            Next i
            strSQLf = strSQLf & ",adddate"
            strSQLf = strSQLf & ",addid"
            strSQLf = strSQLf & ",addterminal"
            strSQLf = strSQLf & ",updatedate"
            strSQLf = strSQLf & ",updateid"
            strSQLf = strSQLf & ",updateterminal"
            strSQLf = strSQLf & ") VALUES ("
            ' Each string is escaped by SqlText and quoted; the quote that closes one value is
            ' written together with the comma and the quote that opens the next.
            strSQLf = strSQLf & "'" & SqlText(targetRec.M02_DelFlg)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_ShiftCode)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_ShiftName)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_StartDate)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_LinkDivision)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_NameDivision)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_EndDate)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_UserCode)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_UserName)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_UserTel)
            ' Number is written unquoted, so the quote closing UserTel comes before the comma and
            ' the quote opening Comment after it.
            strSQLf = strSQLf & "'," & targetRec.M02_Number
            strSQLf = strSQLf & ",'" & SqlText(targetRec.M02_Comment)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_DayReport)
            ' targetRec.M02_Yobi must have at least Yobi_Cnt + 1 slots or this loop throws.
            For i = 1 To Yobi_Cnt
                strSQLf = strSQLf & "','" & SqlText(targetRec.M02_Yobi(i))
            Next i
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_AddDate)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_AddId)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_AddTerminal)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_UpdateDate)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_UpdateId)
            strSQLf = strSQLf & "','" & SqlText(targetRec.M02_UpdateTerminal)
            strSQLf = strSQLf & "')"
            Cnn.Execute(strSQLf)
        Catch ex As Exception
            Throw
        Finally
            classDb.DB_Disconnect(Cnn)
            classDb = Nothing
        End Try

    End Sub
    '------------------------------------------------------------------------------------
    '
    '   フィールド操作処理　取得
    '
    '   引数:   fieldName (Input)　　パラメータで指定されたフィールド名
    '           recData   (Input)　　操作対象レコード項目
    '   戻り値: 指定されたフィールドのデータ(不在は空白を返す)
    '
    '------------------------------------------------------------------------------------
    Public Function GetFieldData(ByVal fieldName As String, ByRef recData As Type_PwReport) As String        'フィールドへのデータセット
        ' Any name not matched below returns "", including yobiN with N outside the Yobi array,
        ' such as "yobi11".
        GetFieldData = ""

        Dim field_index As Integer = 0

        ' Yobi0, Yobi1 のような形式でアクセスされた場合の対応.
        If fieldName.ToLower.StartsWith("yobi") Then
            ' Text after the four-letter prefix: "Yobi3" gives "3" and maps to M02_Yobi(3), which
            ' holds column yobi3; a bare "yobi" gives "", which is not numeric, so it goes on as
            ' "yobi" with index 0.
            Dim strIndex As String = fieldName.Substring(4)

            If IsNumeric(strIndex) Then
                Dim index = CInt(strIndex)

                ' recData.M02_Yobi must not be Nothing, or reading its Length throws.
                If (index >= 0) AndAlso (index < recData.M02_Yobi.Length) Then
                    field_index = CInt(strIndex)
                    fieldName = "yobi"
                End If
            End If
        End If

        ' The match ignores case because the name is lowered; string members are read with .Trim,
        ' which throws on Nothing, so records should come from ReportClear or ReportGetRows.
        Select Case fieldName.ToLower
            Case "delflg"
                GetFieldData = recData.M02_DelFlg.Trim
            Case "shiftcode"
                GetFieldData = recData.M02_ShiftCode.Trim
            Case "shiftname"
                GetFieldData = recData.M02_ShiftName.Trim
            Case "startdate"
                GetFieldData = recData.M02_StartDate.Trim
            Case "linkdivision"
                GetFieldData = recData.M02_LinkDivision.Trim
            Case "namedivision"
                GetFieldData = recData.M02_NameDivision.Trim
            Case "enddate"
                GetFieldData = recData.M02_EndDate.Trim
            Case "usercode"
                GetFieldData = recData.M02_UserCode.Trim
            Case "username"
                GetFieldData = recData.M02_UserName.Trim
            Case "usertel"
                GetFieldData = recData.M02_UserTel.Trim
            Case "number"
                ' The Integer is turned into text implicitly under Option Strict Off, with no
                ' trimming.
                GetFieldData = recData.M02_Number
            Case "comment"
                GetFieldData = recData.M02_Comment.Trim
            Case "dayreport"
                GetFieldData = recData.M02_DayReport.Trim
            Case "yobi"
                ' The Trim function is used here, so the Nothing left in slot 0 of loaded rows
                ' comes back as "".
                GetFieldData = Trim(recData.M02_Yobi(field_index))
            Case "adddate"
                GetFieldData = recData.M02_AddDate.Trim
            Case "addid"
                GetFieldData = recData.M02_AddId.Trim
            Case "addterminal"
                GetFieldData = recData.M02_AddTerminal.Trim
            Case "updatedate"
                GetFieldData = recData.M02_UpdateDate.Trim
            Case "updateid"
                GetFieldData = recData.M02_UpdateId.Trim
            Case "updateterminal"
                GetFieldData = recData.M02_UpdateTerminal.Trim
            Case Else
        End Select
    End Function
    '------------------------------------------------------------------------------------
    '
    '   フィールド操作処理　設定
    '
    '   引数:   fieldName (Input)　　パラメータで指定されたフィールド名
    '           recData   (Input)　　操作対象レコード項目
    '           fieldData (Input)　　引数1に指定されたフィールドに設定するデータ
    '   戻り値: Boolean (True:設定完了  / False:取得不能(設定未実施)
    '
    '------------------------------------------------------------------------------------
    Public Function SetFieldData(ByVal fieldName As String, ByRef recData As Type_PwReport, ByVal fieldData As String) As Boolean        'フィールドへのデータセット
        '------------------------------------------------------------
        Dim Set_Result As Boolean = True        'Set Result
        ' Name handling matches GetFieldData; an unknown name returns False and changes nothing.
        Dim field_index As Integer = 0

        ' Yobi0, Yobi1 のような形式でアクセスされた場合の対応.
        If fieldName.ToLower.StartsWith("yobi") Then
            Dim strIndex As String = fieldName.Substring(4)

            If IsNumeric(strIndex) Then
                Dim index = CInt(strIndex)

                ' recData.M02_Yobi must not be Nothing, or reading its Length throws.
                If (index >= 0) AndAlso (index < recData.M02_Yobi.Length) Then
                    field_index = CInt(strIndex)
                    fieldName = "yobi"
                End If
            End If
        End If

        Select Case fieldName.ToLower
            Case "delflg"
                recData.M02_DelFlg = fieldData
            Case "shiftcode"
                recData.M02_ShiftCode = fieldData
            Case "shiftname"
                recData.M02_ShiftName = fieldData
            Case "startdate"
                recData.M02_StartDate = fieldData
            Case "linkdivision"
                recData.M02_LinkDivision = fieldData
            Case "namedivision"
                recData.M02_NameDivision = fieldData
            Case "enddate"
                recData.M02_EndDate = fieldData
            Case "usercode"
                recData.M02_UserCode = fieldData
            Case "username"
                recData.M02_UserName = fieldData
            Case "usertel"
                recData.M02_UserTel = fieldData
            Case "number"
                ' Val reads leading digits, so "12abc" stores 12 and "" stores 0.
                recData.M02_Number = Val(fieldData)
            Case "comment"
                recData.M02_Comment = fieldData
            Case "dayreport"
                recData.M02_DayReport = fieldData
            Case "yobi"
                recData.M02_Yobi(field_index) = fieldData
            Case "adddate"
                recData.M02_AddDate = fieldData
            Case "addid"
                recData.M02_AddId = fieldData
            Case "addterminal"
                recData.M02_AddTerminal = fieldData
            Case "updatedate"
                recData.M02_UpdateDate = fieldData
            Case "updateid"
                recData.M02_UpdateId = fieldData
            Case "updateterminal"
                recData.M02_UpdateTerminal = fieldData
            Case Else
                Set_Result = False
        End Select
        SetFieldData = Set_Result
    End Function
    '------------------------------------------------------------------------------------
    '
    '   退避レコード取得
    '
    '   引数:   recIdx (Input)　　退避領域のインデックス
    '   戻り値: 退避レコード(Type_PwReport)
    '
    '------------------------------------------------------------------------------------
    Public Function Get_Back_Report(ByVal recIdx As Integer) As Type_PwReport
        ' recIdx must lie between 0 and GetRecordCount - 1; the structure is returned as a copy,
        ' but its Yobi array is the same one the stored row holds.
        Return Back_Report(recIdx)
    End Function
    '------------------------------------------------------------------------------------
    '
    '   レコード件数(GetRows後の件数)
    '
    '   戻り値: Integer  / レコードオープン中の対象レコード件数(GetRows後の件数)
    '
    '------------------------------------------------------------------------------------
    Public Function GetRecordCount() As Integer
        ' 0 until a ReportGetRows call succeeds; each failure in ReportGetRows resets it to 0.
        Return Record_Count
    End Function

    '------------------------------------------------------------------------------------
    '
    '   レコードセットからのNULL項目処理関数
    '
    '   引数:   target (Input)      NULL項目(DBNull) 　or  値項目(Stirng)
    '
    '   変換する
    '------------------------------------------------------------------------------------
    Private Function Type_Null(item As Object) As Object
        ' DBNull becomes a single space rather than "", so a value copied from a loaded row into
        ' KeyD_Report still adds a search condition.
        If IsDBNull(item) = False Then
            Type_Null = item
        Else
            Type_Null = " "
        End If
    End Function
    Private Function Type_Null_Su(item As Object) As Object
        If IsDBNull(item) = False Then
            Type_Null_Su = item
        Else
            ' A NULL number becomes 0, the value key searches treat as no filter.
            Type_Null_Su = 0
        End If
    End Function
    '------------------------------------------------------------------------------------
    '
    '   SQL文字列リテラル用に引用符をエスケープする関数
    '
    '------------------------------------------------------------------------------------
    Private Function SqlText(ByVal value As String) As String
        ' Doubles each single quote, so a'b becomes a''b and stays a single string literal.
        Return Replace(value, "'", "''")
    End Function
    '------------------------------------------------------------------------------------
    '
    '   テーブルにフィールドが存在するか？確認する関数
    '
    '   引数:   fieldName (Input)　　パラメータで指定されたフィールド名
    '   戻り値: Boolean (True:存在  / False:不在)
    '
    '------------------------------------------------------------------------------------
    Public Function ExistField(ByVal fieldName As String) As Boolean                     'フィールド存在有無
        ' Compares the name, ignoring case, against the field list of a SELECT * on the table; any
        ' error, a failed connection included, gives False.
        Dim result_Info As Boolean = False

        Dim classDb As New ClassDB
        Try
            classDb.DB_Connect(Cnn, HiKg, HiKan, "")

            Dim SQLF As String = "SELECT * FROM M02_PersonWorkReport "
            Dim retRec = Cnn.Execute(SQLF)

            ' Only the column list of the result is inspected; no row values are read.
            For Each fld In retRec.Fields
                If fld.Name.ToString.ToLower = fieldName.ToLower() Then
                    result_Info = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            result_Info = False
        Finally
            classDb.DB_Disconnect(Cnn)
        End Try

        Return result_Info

    End Function
End Class
