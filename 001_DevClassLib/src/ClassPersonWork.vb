Option Explicit On
Imports System.Data.OleDb
Imports ADODB

''' <summary>
''' Maps rows of M01_PersonWork to Type_PersonWork structures and back. Reads fill Back_PersonWork
''' through a positional column array. Clear, Copy and the name-keyed accessors work on single
''' structures. Insert and the Update_Open/Update pair write rows. The read, insert and field-check
''' methods release Cnn on the way out, but a successful PersonWorkUpdate_Open leaves it open for
''' PersonWorkUpdate.
''' </summary>
Public Class ClassPersonWork
    Private SqlCmd As String
    ''' <summary>
    ''' Reused by every PersonWorkGetRows call. Each path that opened it closes it before PEnd, so
    ''' the next call can Open it again.
    ''' </summary>
    Private RecSetPersonWork As New ADODB.Recordset
    ''' <summary>
    ''' Shared between methods: passed to ClassDB.DB_Connect before each query and to DB_Disconnect
    ''' afterwards. PersonWorkUpdate depends on it still holding the connection from
    ''' PersonWorkUpdate_Open.
    ''' </summary>
    Private Cnn As ADODB.Connection
    Private HiKg As String
    Private HiKan As String
    ''' <summary>
    ''' Used as an inclusive upper bound, so every M01_Yobi array holds 20 entries, matching columns
    ''' yobi1 to yobi20 at RowsArray positions 40 to 59.
    ''' </summary>
    Public Const Yobi_su As Integer = 19        '予備日数  給与計算の都合できりの良い数にとっておく
    ''' <summary>
    ''' Used as an inclusive upper bound, so M01_workday holds 31 entries (0 to 30), matching
    ''' columns workday1 to workday31 at RowsArray positions 9 to 39.
    ''' </summary>
    Public Const Workday_su As Integer = 30     '勤務体系日数
    ''' <summary>
    ''' Filled by GetRows as (column, row): the first index follows the FieldNames order and the
    ''' second is the row number.
    ''' </summary>
    Private RowsArray(,) As Object
    ''' <summary>
    ''' Column list handed to GetRows. Its order fixes which RowsArray index holds which column, so
    ''' the hard-coded indexes in PersonWorkGetRows depend on it.
    ''' </summary>
    Private FieldNames() As Object
    ''' <summary>
    ''' Result of the last PersonWorkGetRows call, one element per row; it is erased at the start of
    ''' each call.
    ''' </summary>
    Public Back_PersonWork() As Type_PersonWork
    ''' <summary>
    ''' Filter values for read modes 10 to 15 (shiftcode, startdate, enddate, linkdivision). The
    ''' constructor sizes only its M01_Yobi array.
    ''' </summary>
    Public KeyD_PersonWork As Type_PersonWork
    ''' <summary>
    ''' Modes 13 and 14 insert this text inside IN( ) without escaping, so the caller supplies a
    ''' ready comma-separated list of quoted literals, e.g. 'A1','B2'.
    ''' </summary>
    Public KeyIN_PersonWork As String
    Public KeyTbl_PersonWork() As String
    Public KeyTbl2_PersonWork() As String
    Public KeyCmd_PersonWork() As String
    Public KeyAndOr As String
    Public KeyMaskStatus As String
    ''' <summary>
    ''' Mode 3 appends only element 0 after "AND", so it must be a complete condition by itself.
    ''' </summary>
    Public KeyWhere() As String
    Public KeyWithPersonWorkType As Boolean
    Public KeyWithOccupation As Boolean
    ''' <summary>
    ''' Mode 0 runs this text as the entire query.
    ''' </summary>
    Public RequestSql As String
    ''' <summary>
    ''' Copy of the SQL last built by PersonWorkGetRows, kept even when that query fails.
    ''' </summary>
    Public BuiltSql As String
    ''' <summary>
    ''' Row count from the last read; it is 0 after an empty result or any failure.
    ''' </summary>
    Private PersonWork_Count As Integer

    Structure Type_PersonWork   'PersonWorkテーブルのデータ部用
        Public M01_DelFlg As String             '削除フラグ 
        Public M01_shiftCode As String          '勤務体系コード
        Public M01_shiftname As String          '勤務体系名称
        Public M01_startdate As String          '開始年月日(YYYY/MM/DD)
        Public M01_linkdivision As String       '連携区分
        Public M01_namedivision As String       '連携区分名称
        Public M01_enddate As String            '終了年月日(YYYY/MM/DD)
        Public M01_number As Integer            '登録勤務体系(ローテ)数
        Public M01_comment As String            '内容説明
        Public M01_workday() As String          '勤務体系1日目～30日目
        Public M01_Yobi() As String               '予備 数はYobi_suを定数定義してきりの良い数にしておく
        Public M01_adddate As String            '追加日付
        Public M01_addid As String              '追加者
        Public M01_addterminal As String        '追加端末
        Public M01_updatedate As String         '更新日付
        Public M01_updateid As String           '更新者
        Public M01_updateterminal As String     '更新端末
    End Structure

    ''' <summary>
    ''' FieldNames must be built before any read, because GetRows uses it to select and order the
    ''' columns.
    ''' </summary>
    Public Sub New()
        Call PersonWorkFieldSet()
        ReDim KeyD_PersonWork.M01_Yobi(Yobi_su)
        KeyIN_PersonWork = ""
        KeyAndOr = ""
        KeyMaskStatus = ""
        KeyWithPersonWorkType = False
        KeyWithOccupation = False
    End Sub

    ''' <summary>
    ''' Returns "OK" only when at least one row was read and every row converted. It returns "NG"
    ''' for an empty result, an open or fetch failure, or a row that fails to convert. Open and
    ''' fetch errors are reported in message boxes, not thrown.
    ''' </summary>
    Public Function PersonWorkGetRows(ByVal mode As Integer) As String
        Dim objDB As New ClassDB
        Dim i As Integer
        Dim j As Integer

        Call objDB.DB_Connect(Cnn, HiKg, HiKan, "")
        PersonWorkGetRows = "NG"
        Erase Back_PersonWork

        'SQLコマンド文字列生成
        SqlCmd = "SELECT * FROM M01_PersonWork"
        ' Modes 3 and 10 to 15 add "delflg = '0'" to the base SELECT, so deleted rows are left
        ' out. Modes 1, 2 and 4 keep the base SELECT with no filter or order. An unknown mode
        ' shows a warning and then still runs that unfiltered SELECT.
        Select Case mode
            Case 0
                SqlCmd = RequestSql '単票検索で取得する場合
            Case 3  'サーチ表示で取得する場合
                SqlCmd = SqlCmd & " WHERE delflg = '0'"
                SqlCmd = SqlCmd & " AND   " & KeyWhere(0)
            Case 10 '開始年月日抽出
                SqlCmd = SqlCmd & " WHERE delflg = '0'"
                SqlCmd = SqlCmd & " AND   startdate = '" & EscapeSql(KeyD_PersonWork.M01_startdate) & "'"
                SqlCmd = SqlCmd & " ORDER BY shiftcode, startdate, linkdivision"
            Case 11 '開始年月日、勤務体系コード抽出
                SqlCmd = SqlCmd & " WHERE delflg = '0'"
                SqlCmd = SqlCmd & " AND   shiftcode = '" & EscapeSql(KeyD_PersonWork.M01_shiftCode) & "'"
                SqlCmd = SqlCmd & " AND   startdate = '" & EscapeSql(KeyD_PersonWork.M01_startdate) & "'"
                SqlCmd = SqlCmd & " ORDER BY linkdivision "
            Case 12 '開始年月日、連携区分　指定時の単一勤務体系取得
                SqlCmd = SqlCmd & " WHERE delflg = '0'"
                SqlCmd = SqlCmd & " AND   startdate = '" & EscapeSql(KeyD_PersonWork.M01_startdate) & "'"
                SqlCmd = SqlCmd & " AND   linkdivision = '" & EscapeSql(KeyD_PersonWork.M01_linkdivision) & "'"
                SqlCmd = SqlCmd & " ORDER BY shiftcode, startdate, linkdivision"
            Case 13 '開始年月日(値指定)、連携区分(IN節による指定)の場合の取得処理
                SqlCmd = SqlCmd & " WHERE delflg = '0'"
                SqlCmd = SqlCmd & " AND   shiftcode IN(" & KeyIN_PersonWork & ")"
                SqlCmd = SqlCmd & " AND   startdate = '" & EscapeSql(KeyD_PersonWork.M01_startdate) & "'"
                SqlCmd = SqlCmd & " ORDER BY shiftcode, linkdivision "
            Case 14 '開始年月日(範囲指定)、連携区分(IN節による指定)の場合の取得処理
                SqlCmd = SqlCmd & " WHERE delflg = '0'"
                SqlCmd = SqlCmd & " AND   shiftcode IN(" & KeyIN_PersonWork & ")"
                ' The range compares text, so it acts as a date range only when every value uses
                ' the same zero-padded YYYY/MM/DD layout; an unpadded month or day sorts out of
                ' place.
                SqlCmd = SqlCmd & " AND   startdate >= '" & EscapeSql(KeyD_PersonWork.M01_startdate) & "'"
                SqlCmd = SqlCmd & " AND   startdate <= '" & EscapeSql(KeyD_PersonWork.M01_enddate) & "'"
                SqlCmd = SqlCmd & " ORDER BY startdate, shiftcode, linkdivision "
            Case 15 '開始年月日(範囲指定)の場合の取得処理
                SqlCmd = SqlCmd & " WHERE delflg = '0'"
                SqlCmd = SqlCmd & " AND   startdate >= '" & EscapeSql(KeyD_PersonWork.M01_startdate) & "'"
                SqlCmd = SqlCmd & " AND   startdate <= '" & EscapeSql(KeyD_PersonWork.M01_enddate) & "'"
                SqlCmd = SqlCmd & " ORDER BY startdate, shiftcode, linkdivision "
            Case 1 '次の工程で用いるので無理にまとめない
            Case 2
            Case 4
            Case Else
                MessageBox.Show("読込モード " & mode & " はサポートされていません。最新のライブラリを使用してください。",
                                "PersonWorkクラス", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Select

        BuiltSql = SqlCmd
        Try
            RecSetPersonWork.Open(SqlCmd, Cnn, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)
        Catch ex As Exception
            MessageBox.Show("当直表情報を取得できませんでした。(Open Error) マスタ設定を確認してください。" & vbCrLf &
                            ex.Message & vbCrLf & SqlCmd,
                            System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Open failed, so the recordset was never opened; this path skips Close and goes
            ' straight to the disconnect at PEnd.
            PersonWork_Count = 0
            GoTo PEnd
        End Try

        Try
            Erase RowsArray
            ' An empty result leaves the return value "NG" and Back_PersonWork erased.
            If RecSetPersonWork.EOF Then
                PersonWork_Count = 0
                RecSetPersonWork.Close()
                GoTo PEnd
            End If
            ' -1 asks ADO for all remaining rows. Passing FieldNames makes the first dimension
            ' follow that list, so RowsArray(3, i) is startdate whatever the table's physical
            ' column order.
            RowsArray = RecSetPersonWork.GetRows(-1, , FieldNames)
        Catch ex As Exception
            MessageBox.Show("当直表情報を取得できませんでした。(GetRows Error) PersonWorkテーブルのフィールド名が正しいか確認してください。" & vbCrLf &
                            ex.Message & vbCrLf & SqlCmd,
                            System.Reflection.MethodInfo.GetCurrentMethod.Name,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            PersonWork_Count = 0
            RecSetPersonWork.Close()
            GoTo PEnd
        End Try
        i = 0
        UBound(RowsArray, 2)
        ' When the loop completes, i is one past the last index. For example, 3 rows give UBound 2
        ' and leave i = 3, which becomes the record count.
        For i = 0 To UBound(RowsArray, 2)
            Try
                ' Grows the array by one element per row; Preserve keeps the rows already copied.
                ReDim Preserve Back_PersonWork(i)
                With Back_PersonWork(i)
                    ' Type_Null turns a database null into a single space, so empty text columns
                    ' come back as " " rather than "".
                    .M01_DelFlg = CStr(Type_Null(RowsArray(0, i)))
                    .M01_shiftCode = CStr(Type_Null(RowsArray(1, i)))
                    .M01_shiftname = CStr(Type_Null(RowsArray(2, i)))
                    .M01_startdate = CStr(Type_Null(RowsArray(3, i)))
                    .M01_linkdivision = CStr(Type_Null(RowsArray(4, i)))
                    .M01_namedivision = CStr(Type_Null(RowsArray(5, i)))
                    .M01_enddate = CStr(Type_Null(RowsArray(6, i)))
                    ' A null number becomes 0 through Type_Null_Su. A non-numeric value makes CInt
                    ' throw, which ends the read with "NG".
                    .M01_number = CInt(CStr(Type_Null_Su(RowsArray(7, i))))
                    .M01_comment = CStr(Type_Null(RowsArray(8, i)))
                    .M01_workday = Nothing
                    ' Each row gets new arrays, so no two elements of Back_PersonWork share a
                    ' workday or yobi array.
                    ReDim .M01_workday(Workday_su)
                    For j = 0 To Workday_su
                        ' Reads column 9 + j: j = 0 reads workday1 at index 9, and j = 30 reads
                        ' workday31 at index 39.
                        .M01_workday(j) = CStr(Type_Null(RowsArray(9 + j, i)))
                    Next
                    .M01_Yobi = Nothing
                    ReDim .M01_Yobi(Yobi_su)
                    For j = 0 To Yobi_su
                        ' Yobi columns follow the last workday column: j = 0 reads index 40
                        ' (yobi1), and j = 19 reads index 59 (yobi20).
                        .M01_Yobi(j) = CStr(Type_Null(RowsArray(40 + j, i)))
                    Next
                    .M01_adddate = CStr(Type_Null(RowsArray(60, i)))
                    .M01_addid = CStr(Type_Null(RowsArray(61, i)))
                    .M01_addterminal = CStr(Type_Null(RowsArray(62, i)))
                    .M01_updatedate = CStr(Type_Null(RowsArray(63, i)))
                    .M01_updateid = CStr(Type_Null(RowsArray(64, i)))
                    .M01_updateterminal = CStr(Type_Null(RowsArray(65, i)))
                    ' Set inside the loop, so the result stays "OK" only if no later row fails; a
                    ' failure resets it to "NG".
                    PersonWorkGetRows = "OK"
                End With
            Catch ex As Exception
                PersonWorkGetRows = "NG"
                ' The count drops to 0, but rows already copied stay in Back_PersonWork.
                PersonWork_Count = 0
                RecSetPersonWork.Close()
                GoTo PEnd
            End Try
        Next i
        PersonWork_Count = i
        RecSetPersonWork.Close()
' Every path reaches this label, including the failures, so the connection is always released.
PEnd:
        objDB.DB_Disconnect(Cnn)
        objDB = Nothing
    End Function

    ''' <summary>
    ''' Blanks the delete flag and the data fields, and gives both arrays new full-size entries of
    ''' "". The audit fields, adddate to updateterminal, are not touched and keep their previous
    ''' values.
    ''' </summary>
    Public Sub PersonWorkClear(ByRef targetPersonWorkRec As Type_PersonWork)
        Dim loop1 As Integer
        With targetPersonWorkRec
            .M01_DelFlg = ""
            .M01_shiftCode = ""
            .M01_shiftname = ""
            .M01_startdate = ""
            .M01_linkdivision = ""
            .M01_namedivision = ""
            .M01_enddate = ""
            .M01_number = 0
            .M01_comment = ""
            ReDim .M01_workday(Workday_su)
            For loop1 = 0 To Workday_su
                .M01_workday(loop1) = ""
            Next loop1
            ReDim .M01_Yobi(Yobi_su)
            For loop1 = 0 To Yobi_su
                .M01_Yobi(loop1) = ""
            Next loop1
        End With
    End Sub

    Public Sub PersonWorkCopy(ByRef ParaA As Type_PersonWork, ByRef ParaB As Type_PersonWork)
        Dim i As Integer
        ' Structure assignment copies the array fields as references. Without the ReDim below,
        ' ParaB would share ParaA's arrays, and edits to one record would show in the other.
        ParaB = ParaA
        ReDim ParaB.M01_workday(Workday_su)
        ' ParaA's arrays must have at least Workday_su + 1 and Yobi_su + 1 entries, or indexing
        ' throws.
        For i = 0 To Workday_su
            ParaB.M01_workday(i) = ParaA.M01_workday(i)
        Next
        ReDim ParaB.M01_Yobi(Yobi_su)
        For i = 0 To Yobi_su
            ParaB.M01_Yobi(i) = ParaA.M01_Yobi(i)
        Next
    End Sub

    ''' <summary>
    ''' First half of an update: opens the caller's recordset on the non-deleted row that matches
    ''' the trimmed keys, with optimistic locking so the row can be edited. On "OK", Cnn stays open
    ''' and PersonWorkUpdate must be called next. On "NG", or when Open throws, the connection is
    ''' released; the exception is then rethrown.
    ''' </summary>
    Public Function PersonWorkUpdate_Open(ByVal keyCode As String, ByVal keyDate As String,
                                          ByVal keyDiv As String, ByRef recSet As Recordset) As String
        Dim objDB As New ClassDB
        Call objDB.DB_Connect(Cnn, HiKg, HiKan, "")
        '検索実行
        SqlCmd = "SELECT * FROM M01_PersonWork" &
                 " WHERE delflg = '0'" &
                 " AND shiftcode = '" & EscapeSql(keyCode.Trim) & "'" &
                 " AND startdate = '" & EscapeSql(keyDate.Trim) & "'" &
                 " AND linkdivision = '" & EscapeSql(keyDiv.Trim) & "'"
        Try
            recSet.Open(SqlCmd, Cnn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        Catch
            objDB.DB_Disconnect(Cnn)
            Throw
        End Try
        With recSet
            ' No matching row: the connection is released here, and the recordset has no row to
            ' write.
            If .EOF Then
                PersonWorkUpdate_Open = "NG"
                objDB.DB_Disconnect(Cnn)
            Else
                PersonWorkUpdate_Open = "OK"
            End If
        End With
    End Function

    ''' <summary>
    ''' Second half of an update: writes every column except delflg into the current row of the
    ''' recordset opened by PersonWorkUpdate_Open, then saves it. The Finally releases the
    ''' connection whether Update succeeds or throws, so a failure reaches the caller with Cnn
    ''' already disconnected.
    ''' </summary>
    Public Sub PersonWorkUpdate(ByVal updateRecord As Type_PersonWork, ByRef recSet As Recordset)
        Dim objDB As New ClassDB
        Dim i As Integer

        With recSet
            ' The key columns are written too, so an update can change a row's shiftcode,
            ' startdate or linkdivision.
            .Fields.Item("shiftcode").Value = updateRecord.M01_shiftCode
            .Fields.Item("shiftname").Value = updateRecord.M01_shiftname
            .Fields.Item("startdate").Value = updateRecord.M01_startdate
            .Fields.Item("linkdivision").Value = updateRecord.M01_linkdivision
            .Fields.Item("namedivision").Value = updateRecord.M01_namedivision
            .Fields.Item("enddate").Value = updateRecord.M01_enddate
            .Fields.Item("number").Value = Val(updateRecord.M01_number)
            .Fields.Item("comment").Value = updateRecord.M01_comment
            ' Column names are 1-based: index 0 goes to workday1 and index 30 to workday31, so
            ' updateRecord's arrays must be full size.
            For i = 0 To Workday_su
                recSet.Fields.Item("workday" & (i + 1)).Value = updateRecord.M01_workday(i)
            Next
            For i = 0 To Yobi_su
                .Fields.Item("yobi" & (i + 1)).Value = updateRecord.M01_Yobi(i)
            Next
            .Fields.Item("adddate").Value = updateRecord.M01_adddate
            .Fields.Item("addid").Value = updateRecord.M01_addid
            .Fields.Item("addterminal").Value = updateRecord.M01_addterminal
            .Fields.Item("updatedate").Value = updateRecord.M01_updatedate
            .Fields.Item("updateid").Value = updateRecord.M01_updateid
            .Fields.Item("updateterminal").Value = updateRecord.M01_updateterminal

            Try
                .Update()
            Finally
                ' Cnn is the class field that still holds the connection opened by
                ' PersonWorkUpdate_Open; this new ClassDB only disconnects it.
                objDB.DB_Disconnect(Cnn)
            End Try
        End With
        objDB = Nothing
    End Sub

    ''' <summary>
    ''' Builds one INSERT naming all 66 columns in the same order as its value list, then executes
    ''' it. The Finally releases the connection, and any database error passes to the caller.
    ''' </summary>
    Public Sub PersonWorkInsert(ByVal targetRec As Type_PersonWork)
        Dim objDB As New ClassDB
        Dim i As Integer

        Call objDB.DB_Connect(Cnn, HiKg, HiKan, "")
        '挿入
        SqlCmd = "INSERT INTO M01_PersonWork ("
        ' The column and value lists must stay in step: 9 leading columns, then 31 workday, 20
        ' yobi and 6 audit columns.
        SqlCmd = SqlCmd & "delflg"
        SqlCmd = SqlCmd & ",shiftcode"
        SqlCmd = SqlCmd & ",shiftname"
        SqlCmd = SqlCmd & ",startdate"
        SqlCmd = SqlCmd & ",linkdivision"
        SqlCmd = SqlCmd & ",namedivision"
        SqlCmd = SqlCmd & ",enddate "
        ' number and comment are bracketed, so they are read as identifiers.
        SqlCmd = SqlCmd & ",[number]"
        SqlCmd = SqlCmd & ",[comment]"
        For i = 0 To Workday_su
            SqlCmd = SqlCmd & ",Workday" & 1 + i
        Next
        For i = 0 To Yobi_su
            SqlCmd = SqlCmd & ",yobi" & 1 + i
        Next
        SqlCmd = SqlCmd & ",adddate"
        SqlCmd = SqlCmd & ",addid"
        SqlCmd = SqlCmd & ",addterminal"
        SqlCmd = SqlCmd & ",updatedate"
        SqlCmd = SqlCmd & ",updateid"
        SqlCmd = SqlCmd & ",updateterminal"
        SqlCmd = SqlCmd & ") VALUES ("
        ' Each value after the first starts with "','", which closes the previous value's quote.
        ' For example, delflg "0" and shiftcode "A1" give VALUES ('0','A1', ...
        SqlCmd = SqlCmd & "'" & EscapeSql(targetRec.M01_DelFlg)
        SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_shiftCode)
        SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_shiftname)
        SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_startdate)
        SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_linkdivision)
        SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_namedivision)
        SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_enddate)
        ' number is written unquoted: the enddate quote is closed, then the number follows, then
        ' the comment quote opens, e.g. ...,'X',5,'note',...
        SqlCmd = SqlCmd & "'," & Val(targetRec.M01_number)
        SqlCmd = SqlCmd & ",'" & EscapeSql(targetRec.M01_comment)
        For i = 0 To Workday_su
            SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_workday(i))
        Next
        For i = 0 To Yobi_su
            SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_Yobi(i))
        Next

        SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_adddate)
        SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_addid)
        SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_addterminal)
        SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_updatedate)
        SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_updateid)
        SqlCmd = SqlCmd & "','" & EscapeSql(targetRec.M01_updateterminal)
        ' Closes the last quoted value (updateterminal) and the value list.
        SqlCmd = SqlCmd & "')"
        Try
            Cnn.Execute(SqlCmd)
        Finally
            objDB.DB_Disconnect(Cnn)
        End Try
        objDB = Nothing
    End Sub

    ''' <summary>
    ''' Fixes the column order used by GetRows, 66 columns in total. Positions 0 to 8 hold the
    ''' leading columns, 9 to 39 workday1 to workday31, 40 to 59 yobi1 to yobi20, and 60 to 65 the
    ''' audit columns.
    ''' </summary>
    Private Sub PersonWorkFieldSet()
        Dim i As Integer
        Erase FieldNames
        ReDim FieldNames(65)
        FieldNames(0) = "delflg"
        FieldNames(1) = "shiftcode"
        FieldNames(2) = "shiftname"
        FieldNames(3) = "startdate"
        FieldNames(4) = "linkdivision"
        FieldNames(5) = "namedivision"
        FieldNames(6) = "enddate"
        FieldNames(7) = "number"
        FieldNames(8) = "comment"
        For i = 0 To Workday_su
            FieldNames(9 + i) = "workday" & (i + 1)
        Next
        For i = 0 To Yobi_su
            FieldNames(40 + i) = "yobi" & (i + 1)
        Next
        FieldNames(60) = "adddate"
        FieldNames(61) = "addid"
        FieldNames(62) = "addterminal"
        FieldNames(63) = "updatedate"
        FieldNames(64) = "updateid"
        FieldNames(65) = "updateterminal"
    End Sub
    ''' <summary>
    ''' Reads one field by column name, case-insensitively, with surrounding spaces trimmed. Names
    ''' no case matches return "", including delflg, number and any workday name.
    ''' </summary>
    Public Function GetFieldData(ByVal fieldName As String, ByRef recData As Type_PersonWork) As String ';strによるアクセス用の関数

        Dim returnField As String = ""          '戻り値となるフィールドの内容格納用
        Dim Item As Integer = 0                 'Items()や他の二次元配列のItemへのアクセス用

        'この処理をここに入れておき、メニュー名もitem*とすれば、後の汎用化で他の処理もコピペできる
        If fieldName.ToLower.StartsWith("yobi") Then
            ' "Yobi3" gives "3", so the index becomes 2. The upper limit is the array length, so
            ' "yobi20" is the last name accepted, at index 19.
            Dim number As String = fieldName.Substring(4)
            ' A bare "yobi" has an empty suffix, which is not numeric, so the name stays "yobi"
            ' and reads index 0 (yobi1). An out-of-range name such as "yobi21" keeps its full text
            ' and matches no case.
            If IsNumeric(number) AndAlso CInt(number) >= 1 AndAlso CInt(number) <= recData.M01_Yobi.Length Then
                Item = CInt(number) - 1
                fieldName = "yobi"
            End If
        End If

        '戻り値を「aaa(0)」形式などでなく、「aaa」として受け取った場合の処理
        Select Case fieldName.ToLower
            ' Every branch calls Trim, so the selected string must not be Nothing. Trim also turns
            ' the " " placeholder from a null column into "".
            Case "shiftcode"
                returnField = recData.M01_shiftCode.Trim
            Case "shiftname"
                returnField = recData.M01_shiftname.Trim
            Case "startdate"
                returnField = recData.M01_startdate.Trim
            Case "linkdivision"
                returnField = recData.M01_linkdivision.Trim
            Case "namedivision"
                returnField = recData.M01_namedivision.Trim
            Case "enddate"
                returnField = recData.M01_enddate.Trim
            Case "comment"
                returnField = recData.M01_comment.Trim
            Case "yobi"
                ' "workday1"～"workday30"への対応は、他の書式と異なり単一行のM01_workday配
                ' 列を扱っており、strによるGetFieldData関数自体があまり向いていないと考えられる。
                returnField = recData.M01_Yobi(Item).Trim
            Case "adddate"
                returnField = recData.M01_adddate.Trim
            Case "addid"
                returnField = recData.M01_addid.Trim
            Case "addterminal"
                returnField = recData.M01_addterminal.Trim
            Case "updatedate"
                returnField = recData.M01_updatedate.Trim
            Case "updateid"
                returnField = recData.M01_updateid.Trim
            Case "updateterminal"
                returnField = recData.M01_updateterminal.Trim
        End Select

        Return returnField
    End Function
    ''' <summary>
    ''' Writes one field by name without trimming, using the same yobi-suffix parsing as
    ''' GetFieldData. It returns False only when no case matches, which includes delflg, any workday
    ''' name and yobi numbers outside 1 to the array length.
    ''' </summary>
    Public Function SetFieldData(ByVal fieldName As String, ByRef recData As Type_PersonWork, ByVal fieldData As String) As Boolean 'strによるアクセス用Boolean
        Dim valid As Boolean = True             '戻り値となる、関数の有効性格納用
        Dim item As Integer = 0                 'Items()や他の二次元配列のItemへのアクセス用
        'この処理をここに入れておき、メニュー名もitem*とすれば、後の汎用化で他の処理もコピペできる
        If fieldName.ToLower.StartsWith("yobi") Then
            Dim number As String = fieldName.Substring(4)
            If IsNumeric(number) AndAlso CInt(number) >= 1 AndAlso CInt(number) <= recData.M01_Yobi.Length Then
                item = CInt(number) - 1
                fieldName = "yobi"
            End If
        End If

        '"strによるアクセス用のデータ設定関数は、「aaa(x)」形式で書式指定するのでなく、「aaa」として受け取ることとする。
        Select Case fieldName.ToLower
            Case "shiftcode"
                recData.M01_shiftCode = fieldData
            Case "shiftname"
                recData.M01_shiftname = fieldData
            Case "startdate"
                recData.M01_startdate = fieldData
            Case "linkdivision"
                recData.M01_linkdivision = fieldData
            Case "namedivision"
                recData.M01_namedivision = fieldData
            Case "enddate"
                recData.M01_enddate = fieldData
            Case "number"
                ' Val reads the leading number and stops at the first non-numeric character:
                ' "12abc" gives 12 and "abc" gives 0. CInt throws if the result is beyond Integer
                ' range.
                recData.M01_number = CInt(Val(fieldData))
            Case "comment"
                recData.M01_comment = fieldData
            Case "yobi"
                ' "workday1"～"workday30"への対応は、他の書式と異なり単一行のM01_workday配
                ' 列を扱っており、strによるGetFieldData関数自体があまり向いていないと考えられる。
                recData.M01_Yobi(item) = fieldData
            Case "adddate"
                recData.M01_adddate = fieldData
            Case "addid"
                recData.M01_addid = fieldData
            Case "addterminal"
                recData.M01_addterminal = fieldData
            Case "updatedate"
                recData.M01_updatedate = fieldData
            Case "updateid"
                recData.M01_updateid = fieldData
            Case "updateterminal"
                recData.M01_updateterminal = fieldData
            Case Else
                valid = False 'ここに到達するのはフィールド名が間違っていた場合である
        End Select
        Return valid
    End Function

    ''' <summary>
    ''' Valid indexes run from 0 to GetRecordCount - 1 after a successful read. The returned
    ''' structure is a copy, but its arrays are still the ones inside Back_PersonWork; use
    ''' PersonWorkCopy to get independent arrays.
    ''' </summary>
    Public Function Get_Back_PersonWork(ByVal i As Short) As Type_PersonWork
        Return Back_PersonWork(i)
    End Function

    Public Function GetRecordCount() As Integer
        Return PersonWork_Count
    End Function
    ''' <summary>
    ''' A null becomes a single space, not "", so text read from null columns is non-empty until
    ''' trimmed.
    ''' </summary>
    Private Function Type_Null(ByVal item As Object) As Object
        If IsDBNull(item) Then
            Type_Null = " "
        Else
            Type_Null = item
        End If
    End Function
    ''' <summary>
    ''' A null numeric column becomes 0, which the reader's CStr and CInt turn back into the number
    ''' 0.
    ''' </summary>
    Private Function Type_Null_Su(ByVal item As Object) As Object
        If IsDBNull(item) Then
            Type_Null_Su = 0
        Else
            Type_Null_Su = item
        End If
    End Function
    ''' <summary>
    ''' Doubles each single quote so the value stays inside its SQL string literal; for example,
    ''' it's becomes it''s.
    ''' </summary>
    Private Function EscapeSql(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function
    ''' <summary>
    ''' Checks whether M01_PersonWork has a column with this name by running SELECT * and scanning
    ''' the returned field list. Any error, including a failed connection, gives False.
    ''' </summary>
    Public Function ExistField(ByVal fieldName As String) As Boolean

        Dim result As Boolean = False

        Dim objDB As New ClassDB
        Try
            Call objDB.DB_Connect(Cnn, HiKg, HiKan, "")
            '検索実行
            Dim sqlText As String = "SELECT * FROM M01_PersonWork "
            Dim recset As ADODB.Recordset = Cnn.Execute(sqlText)
            For Each f In recset.Fields
                ' Compared with =, so whether the match is case-sensitive follows the project's
                ' Option Compare setting.
                If f.Name = fieldName Then
                    result = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            result = False
        Finally
            Call objDB.DB_Disconnect(Cnn)
        End Try
        Return result
    End Function
End Class
