' Reads, updates and inserts rows of the ChangeLog table through ADODB, holding each row as a
' Type_ChangeLog structure. ChangeLogGetRows runs a query chosen by mode and copies every row into
' Back_ChangeLog. It also records the row count that GetRecordCount and Get_Back_ChangeLog later
' serve. Updating is a two-call sequence: ChangeLogUpdate_Open leaves the shared Cnn connected
' with an optimistic-lock recordset, then ChangeLogUpdate writes the fields into it and
' disconnects. Inserts build a literal INSERT statement, either on the class's own connection or
' on one the caller supplies.
Imports ADODB

Public Class ClassChangeLog

    Private SqlCmd As String
    ''' <summary>
    ''' Reused by every ChangeLogGetRows call; each path after a successful Open closes it so that
    ''' the next call can open it again.
    ''' </summary>
    Private RecSetCLog As New ADODB.Recordset
    ''' <summary>
    ''' Shared by all methods, which pass it to Db.DB_Connect first and Db.DB_Disconnect last. A
    ''' successful ChangeLogUpdate_Open is the one exception: it leaves the connection for
    ''' ChangeLogUpdate to disconnect.
    ''' </summary>
    Private Cnn As ADODB.Connection
    ''' <summary>
    ''' Passed unchanged to every DB_Connect call and never assigned in this class.
    ''' </summary>
    Private HiKg As String, HiKan As String
    ''' <summary>
    ''' GetRows puts fields in the first dimension and rows in the second, so RowsArray(f, i) is
    ''' field f of row i.
    ''' </summary>
    Private RowsArray As Object(,)
    ''' <summary>
    ''' Filled once by PhoneFieldSet and handed to GetRows, so columns arrive in this order whatever
    ''' the table's own order; indexes 0 to 9 match the assignments in ChangeLogGetRows.
    ''' </summary>
    Private FieldNames As Object()

    ''' <summary>
    ''' ChangeLog構造体
    ''' </summary>
    Public Structure Type_ChangeLog
        Dim RecordKey As String                 '' 更新レコード
        Dim ChangeDate As String                '' 年月 YYYY/MM/DD HH:NN:SS
        Dim ShiftCode As String                 '' 異動区分
        Dim ChargePost As String                '' 分掌部所
        Dim NoonAndNight As String              '' 昼夜区分
        Dim JCode As String
        Dim NewString As String                 '' 登録ID
        Dim AddDate As String                   '' 追加時変更日
        Dim AddId As String                     '' 追加時ID
        Dim AddTerminal As String               '' 端末ID
    End Structure

    ''---- ChangeLogテーブルのQuery用　レコード
    Public Back_ChangeLog() As Type_ChangeLog

    ''---- ChangeLogテーブルのKey分割読込み用　レコード
    Public KeyD_ChangeLog As Type_ChangeLog

    ''---- 要求Query文（要求する場合に事前に設定する）
    Public RequestSql As String

    ''---- 作成Query文（GetRowsした時に作成されている）
    Public BuiltSql As String

    ''' <summary>
    ''' Set only by ChangeLogGetRows: 0 on every failure or empty result, otherwise the number of
    ''' rows copied.
    ''' </summary>
    Private ChangeLog_Count As Integer

    ''' <summary>
    '''  コンストラクタ
    ''' </summary>
    Public Sub New()
        ' Builds the column list before any read, since ChangeLogGetRows passes it to GetRows.
        PhoneFieldSet()
    End Sub


    ''' <summary>
    '''  ChangeLogテーブルのレコード数分読み込む
    ''' </summary>
    '''<param name="mode">モード（０：RequestSQLによる　１：KeyD_ChangeLogによる）</param>
    Public Function ChangeLogGetRows(ByVal mode As Integer) As String

        ''Return
        ''       :OK=成功／NG=失敗

        Dim Db As New ClassDB
        ' Every exit path below, including errors, reaches Disconnect_Exit, so this connection is
        ' always released.
        Call Db.DB_Connect(Cnn, HiKg, HiKan, "")

        ' Stays NG unless at least one row is copied.
        ChangeLogGetRows = "NG"

        '' 配列初期化
        Erase Back_ChangeLog

        '' Query文生成
        SqlCmd = "SELECT * FROM ChangeLog"

        '' 読込みモードにより分ける
        Select Case mode
            ' Replaces the whole statement, so RequestSql must be set beforehand and must return
            ' columns named as in FieldNames.
            Case 0
                ''要求Query文による
                SqlCmd = RequestSql

            ' SqlKey passes a numeric key through unquoted: "15" gives "WHERE recordkey = 15". A
            ' non-numeric key gives "= NULL", which matches no row, so the call ends NG with count
            ' 0.
            Case 1
                ''KeyD_ChangeLogによる
                SqlCmd &= " WHERE recordkey = " & SqlKey(KeyD_ChangeLog.RecordKey)

            ' After the warning, execution continues with the unfiltered SELECT of the whole
            ' table.
            Case Else
                MessageBox.Show("読込モード " & CStr(mode) & " はサポートされていません。最新のライブラリを使用してください。",
                            "ChangeLogクラス", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Select


        '' Query文をBuiltSql に保存
        BuiltSql = SqlCmd

        '' Queryを実行してRecordSetを得る

        Try
            ' An open failure is shown to the user, not thrown; the count becomes 0 and the result
            ' stays NG.
            RecSetCLog.Open(SqlCmd, Cnn, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)
        Catch ex As Exception
            MessageBox.Show("ChangeLogを取得できませんでした。マスタ設定を確認してください。" & vbCrLf & ex.Message,
                            System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ChangeLog_Count = 0
            GoTo Disconnect_Exit
        End Try

        '' RecordSetをGetRowsし配列を通じてClassChangeLogに取り込む
        Dim i As Integer
        Try
            Erase RowsArray

            ' An empty result is handled before GetRows: it closes and exits with NG and count 0.
            If RecSetCLog.EOF = True Then
                ChangeLog_Count = 0
                RecSetCLog.Close()
                GoTo Disconnect_Exit
            End If
            ' -1 asks for all remaining rows at once.
            RowsArray = RecSetCLog.GetRows(-1, , FieldNames)
        Catch ex As Exception
            ChangeLog_Count = 0
            RecSetCLog.Close()
            GoTo Disconnect_Exit
        End Try

        i = 0
        UBound(RowsArray, 2)

        ' When the loop completes, i is one past the last index: UBound 2 means three rows and i =
        ' 3, which becomes the count.
        For i = 0 To UBound(RowsArray, 2)

            Try

                '' 動的に領域確保　＆　初期化
                ReDim Preserve Back_ChangeLog(i)

                '' RecSetから配列に取り込み
                With Back_ChangeLog(i)

                    ' Key and date go through Type_Null_Su, so a null becomes 0 (stored as "0").
                    ' The other fields use Type_Null, so a null becomes a single space, which
                    ' GetFieldData's Trim turns back into "".
                    .RecordKey = Type_Null_Su(RowsArray(0, i))
                    .ChangeDate = Type_Null_Su(RowsArray(1, i))
                    .ShiftCode = Type_Null(RowsArray(2, i))
                    .ChargePost = Type_Null(RowsArray(3, i))
                    .NoonAndNight = Type_Null(RowsArray(4, i))
                    .JCode = Type_Null(RowsArray(5, i))
                    .NewString = Type_Null(RowsArray(6, i))
                    .AddDate = Type_Null(RowsArray(7, i))
                    .AddId = Type_Null(RowsArray(8, i))
                    .AddTerminal = Type_Null(RowsArray(9, i))
                    ' Set for each row; a failure on a later row resets it to NG.
                    ChangeLogGetRows = "OK"

                End With

            Catch ex As Exception

                ' Rows copied before the failure remain in Back_ChangeLog, but the count reports
                ' 0.
                ChangeLogGetRows = "NG"
                ChangeLog_Count = 0
                RecSetCLog.Close()
                GoTo Disconnect_Exit
            End Try

        Next
        ChangeLog_Count = i

        '' RecordSet クローズ
        RecSetCLog.Close()

' Reached by the success path and every failure path after connecting.
Disconnect_Exit:
        Call Db.DB_Disconnect(Cnn)
        Db = Nothing

    End Function

    ''' <summary>
    ''' ChangeLogテーブルを空白に初期化する
    ''' </summary>
    ''' <param name="targetPhoneRec">初期化するレコード（ByRef）</param>
    Public Sub ChangeLogClear(ByRef targetPhoneRec As Type_ChangeLog)

        ' Empties all ten fields; ByRef, so the caller's own variable is changed.
        With targetPhoneRec
            ''Clear数値
            .RecordKey = ""
            .ChangeDate = ""
            .ShiftCode = ""
            .ChargePost = ""
            .NoonAndNight = ""
            .JCode = ""
            .NewString = ""
            .AddDate = ""
            .AddId = ""
            .AddTerminal = ""
        End With

    End Sub

    ''' <summary>
    ''' ChangeLogテーブルの指定レコードを読込んでOpenする
    ''' </summary>
    ''' <param name="recordKey">レコードキー</param>
    ''' <param name="recSet">recordset(ByRef)</param>
    Public Function ChangeLogUpdate_Open(ByVal recordKey As String, ByRef recSet As ADODB.Recordset) As String

        ''Return
        ''       :OK=成功／NG=失敗

        Dim Db As New ClassDB
        Call Db.DB_Connect(Cnn, HiKg, HiKan, "")

        ' Query文生成
        SqlCmd = "SELECT * FROM ChangeLog"
        ' Same SqlKey rule as read mode 1: a non-numeric key finds no row and the result is NG.
        SqlCmd &= " WHERE recordkey = " & SqlKey(recordKey)

        ' Queryを実行してRecordSetを取り込む（更新可能属性）
        Try
            ' adLockOptimistic makes the recordset updatable for ChangeLogUpdate. On an open error
            ' the connection is released and the exception goes to the caller.
            recSet.Open(SqlCmd, Cnn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        Catch
            Call Db.DB_Disconnect(Cnn)
            Throw
        End Try

        ' No matching row disconnects at once. On OK the connection stays open, so the caller must
        ' follow with ChangeLogUpdate.
        If recSet.EOF = True Then
            ChangeLogUpdate_Open = "NG"
            Call Db.DB_Disconnect(Cnn)
        Else
            ChangeLogUpdate_Open = "OK"

        End If

        ' Only the helper object is dropped; Cnn remains connected on the OK path.
        Db = Nothing

    End Function

    ''' <summary>
    ''' ChangeLogテーブルのレコードを更新する
    ''' </summary>
    ''' <param name="updateRecord"> 更新レコード</param>
    ''' <param name="recSet">更新するChangeLogのRecordSet</param>
    Public Sub ChangeLogUpdate(ByVal updateRecord As Type_ChangeLog, ByRef recSet As ADODB.Recordset)

        ' Used only to disconnect the Cnn left open by ChangeLogUpdate_Open, so this must follow a
        ' successful Open.
        Dim Db As New ClassDB

        '' ChangeLogテーブル更新

        recSet.Fields("recordKey").Value = updateRecord.RecordKey
        ' All ten fields are written, recordKey included, so the key itself can be changed by an
        ' update.
        recSet.Fields("changeDate").Value = updateRecord.ChangeDate
        recSet.Fields("shiftCode").Value = updateRecord.ShiftCode
        recSet.Fields("chargePost").Value = updateRecord.ChargePost
        recSet.Fields("noonAndNight").Value = updateRecord.NoonAndNight
        recSet.Fields("jCode").Value = updateRecord.JCode
        recSet.Fields("newString").Value = updateRecord.NewString
        recSet.Fields("adddate").Value = updateRecord.AddDate
        recSet.Fields("addid").Value = updateRecord.AddId
        recSet.Fields("addterminal").Value = updateRecord.AddTerminal

        Try
            ' The Finally disconnects whether or not Update succeeds, closing the Open/Update
            ' pair; an update error still reaches the caller.
            recSet.Update()
        Finally
            Call Db.DB_Disconnect(Cnn)
        End Try
    End Sub

    ''' <summary>
    ''' ChangeLogテーブルにレコードを追加する
    ''' </summary>
    ''' <param name="targetRec"> 追加するレコード</param>
    Public Sub ChangeLogInsert(ByVal targetRec As Type_ChangeLog)
        Dim Db As New ClassDB
        Call Db.DB_Connect(Cnn, HiKg, HiKan, "")

        ' All ten values are quoted string literals, in the same order as this column list.
        SqlCmd = "INSERT INTO ChangeLog ("
        SqlCmd &= "recordKey"
        SqlCmd &= ",changeDate"
        SqlCmd &= " ,shiftCode "
        SqlCmd &= " ,chargePost "
        SqlCmd &= " ,noonAndNight "
        SqlCmd &= " ,jCode "
        SqlCmd &= " ,newString "
        SqlCmd &= ",adddate"
        SqlCmd &= ",addid"
        SqlCmd &= ",addterminal"
        SqlCmd &= ") VALUES ("

        ' SqlText doubles each single quote, so it's becomes it''s inside the literal.
        SqlCmd &= "'" & SqlText(targetRec.RecordKey)
        SqlCmd &= "','" & SqlText(targetRec.ChangeDate)
        SqlCmd &= "','" & SqlText(targetRec.ShiftCode)
        SqlCmd &= "','" & SqlText(targetRec.ChargePost)
        SqlCmd &= "','" & SqlText(targetRec.NoonAndNight)
        SqlCmd &= "','" & SqlText(targetRec.JCode)
        SqlCmd &= "','" & SqlText(targetRec.NewString)
        SqlCmd &= "','" & SqlText(targetRec.AddDate)
        SqlCmd &= "','" & SqlText(targetRec.AddId)
        SqlCmd &= "','" & SqlText(targetRec.AddTerminal)
        SqlCmd &= "')"

        Try
            ' Disconnects even if Execute throws; the exception still propagates.
            Cnn.Execute(SqlCmd)
        Finally
            Call Db.DB_Disconnect(Cnn)
        End Try

    End Sub

    ''' <summary>
    ''' ChangeLogテーブルにレコード追加　（コネクション指定）
    ''' </summary>
    ''' <param name="targetRec">追加レコード</param>
    ''' <param name="paraCnn">コネクション</param>
    Public Sub ChangeLogInsert_Cnn(ByVal targetRec As Type_ChangeLog, ByVal paraCnn As ADODB.Connection)

        ' Builds the same statement as ChangeLogInsert, but runs it on paraCnn without connecting
        ' or disconnecting, so the caller owns that connection's lifetime.
        SqlCmd = "INSERT INTO ChangeLog ("
        SqlCmd &= "recordKey"
        SqlCmd &= ",changeDate"
        SqlCmd &= " ,shiftCode "
        SqlCmd &= " ,chargePost "
        SqlCmd &= " ,noonAndNight "
        SqlCmd &= " ,jCode "
        SqlCmd &= " ,newString "
        SqlCmd &= ",adddate"
        SqlCmd &= ",addid"
        SqlCmd &= ",addterminal"
        SqlCmd &= ") VALUES ("

        SqlCmd &= "'" & SqlText(targetRec.RecordKey)
        SqlCmd &= "','" & SqlText(targetRec.ChangeDate)
        SqlCmd &= "','" & SqlText(targetRec.ShiftCode)
        SqlCmd &= "','" & SqlText(targetRec.ChargePost)
        SqlCmd &= "','" & SqlText(targetRec.NoonAndNight)
        SqlCmd &= "','" & SqlText(targetRec.JCode)
        SqlCmd &= "','" & SqlText(targetRec.NewString)
        SqlCmd &= "','" & SqlText(targetRec.AddDate)
        SqlCmd &= "','" & SqlText(targetRec.AddId)
        SqlCmd &= "','" & SqlText(targetRec.AddTerminal)
        SqlCmd &= "')"

        paraCnn.Execute(SqlCmd)

    End Sub

    ''' <summary>
    ''' ChangeLogテーブル用のフィールド配列作成
    ''' </summary>
    Private Sub PhoneFieldSet()

        Erase FieldNames
        ' Ten entries, indexes 0 to 9, in the order ChangeLogGetRows reads them.
        ReDim FieldNames(9)
        FieldNames(0) = "recordKey"
        FieldNames(1) = "changeDate"
        FieldNames(2) = "shiftCode"
        FieldNames(3) = "chargePost"
        FieldNames(4) = "noonAndNight"
        FieldNames(5) = "jCode"
        FieldNames(6) = "newString"
        FieldNames(7) = "adddate"
        FieldNames(8) = "addid"
        FieldNames(9) = "addterminal"

    End Sub

    ''' <summary>
    ''' 指定レコードのフィールド値を返す
    ''' </summary>
    ''' <param name="fieldName">対象フィールド名</param>
    ''' <param name="recData">フィールド値を返したいレコード</param>
    Public Function GetFieldData(ByVal fieldName As String, ByRef recData As Type_ChangeLog) As String
        ' Names are compared in lowercase, so "RecordKey" matches; an unknown name returns "".
        ' Trim also removes the single-space null placeholder.
        GetFieldData = ""
        Select Case fieldName.ToLower
            Case "recordkey" : GetFieldData = recData.RecordKey.Trim
            Case "changedate" : GetFieldData = recData.ChangeDate.Trim
            Case "shiftcode" : GetFieldData = recData.ShiftCode.Trim
            Case "chargepost" : GetFieldData = recData.ChargePost.Trim
            Case "noonandnight" : GetFieldData = recData.NoonAndNight.Trim
            Case "jcode" : GetFieldData = recData.JCode.Trim
            Case "newstring" : GetFieldData = recData.NewString.Trim
            Case "adddate" : GetFieldData = recData.AddDate.Trim
            Case "addid" : GetFieldData = recData.AddId.Trim
            Case "addterminal" : GetFieldData = recData.AddTerminal.Trim
        End Select
    End Function

    ''' <summary>
    ''' 指定レコードのフィールド値を指定値に設定する
    ''' </summary>
    ''' <param name="fieldName">対象フィールド名</param>
    ''' <param name="recData">指定値を設定するレコード</param>
    ''' <returns>設定をおこなったらTrueを返す</returns>
    Public Function SetFieldData(ByVal fieldName As String, ByRef recData As Type_ChangeLog, ByVal fieldData As String) As Boolean
        ' True unless the name is unrecognised; the value is stored as given, without trimming.
        SetFieldData = True
        Select Case fieldName.ToLower
            Case "recordkey" : recData.RecordKey = fieldData
            Case "changedate" : recData.ChangeDate = fieldData
            Case "shiftcode" : recData.ShiftCode = fieldData
            Case "chargepost" : recData.ChargePost = fieldData
            Case "noonandnight" : recData.NoonAndNight = fieldData
            Case "jcode" : recData.JCode = fieldData
            Case "newstring" : recData.NewString = fieldData
            Case "adddate" : recData.AddDate = fieldData
            Case "addid" : recData.AddId = fieldData
            Case "addterminal" : recData.AddTerminal = fieldData
            Case Else : SetFieldData = False
        End Select
    End Function

    ''' <summary>
    ''' ChangeLogテーブルの構造体を返す
    ''' </summary>
    ''' <param name="i">レコードNo＝０始まり</param>
    ''' <returns>ChangeLogテーブルのレコード</returns>
    Public Function Get_Back_ChangeLog(ByVal i As Short) As Type_ChangeLog
        ' i is zero-based and valid from 0 to GetRecordCount() - 1 after a successful
        ' ChangeLogGetRows.
        Get_Back_ChangeLog = Back_ChangeLog(i)
    End Function

    ''' <summary>
    ''' 読込んだChangeLogテーブルのレコード数を返す
    ''' </summary>
    ''' <returns>ChangeLogレコード数（ChangeLogGetRows関数実行以後）（実行前は不安定）</returns>
    Public Function GetRecordCount() As Integer
        ' Meaningful only after ChangeLogGetRows has run.
        GetRecordCount = Me.ChangeLog_Count
    End Function


    ''' <summary>
    ''' A database null becomes a single space; any other value passes through unchanged.
    ''' </summary>
    Private Function Type_Null(ByVal item As Object) As Object
        If IsDBNull(item) Then
            Type_Null = " "
        Else
            Type_Null = item
        End If
    End Function

    ''' <summary>
    ''' A database null becomes 0; any other value passes through unchanged.
    ''' </summary>
    Private Function Type_Null_Su(ByVal item As Object) As Object
        If IsDBNull(item) Then
            Type_Null_Su = 0
        Else
            Type_Null_Su = item
        End If
    End Function

    ''' <summary>
    ''' Numeric text is returned as is for unquoted use in a WHERE clause; anything else becomes the
    ''' SQL keyword NULL.
    ''' </summary>
    Private Function SqlKey(ByVal value As String) As String
        If IsNumeric(value) Then
            Return value
        Else
            Return "NULL"
        End If
    End Function

    ''' <summary>
    ''' Doubling quotes lets a value sit inside a '...' literal in the INSERT statements.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' 指定のフィールドが存在するか調べて返す
    ''' </summary>
    ''' <param name="fieldName">フィールド名</param>
    ''' <param name="mdbNameOption">select db（t または tdev）(未指定時はクラスの環境を参照)</param>
    ''' <returns>フィールドが存在したらTrue</returns>
    Public Function ExistField(ByVal fieldName As String, Optional ByVal mdbNameOption As String = "") As Boolean
        ' Any exception, including a connection failure, yields False, so a caller cannot tell an
        ' error from a missing field.
        Dim Rec As ADODB.Recordset
        Dim Fld As Object
        ExistField = False
        Dim Db As New ClassDB
        Try
            ' mdbNameOption is the fourth DB_Connect argument; every other method passes "".
            Call Db.DB_Connect(Cnn, HiKg, HiKan, mdbNameOption)
            Dim Sql As String = "SELECT * FROM ChangeLog "
            Rec = Cnn.Execute(Sql)
            ' Scans the column list of the query result and stops at the first name that equals
            ' fieldName.
            For Each Fld In Rec.Fields
                If Fld.Name = fieldName Then
                    ExistField = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            ExistField = False
        Finally
            ' The connection is released on both the found and the error paths.
            Call Db.DB_Disconnect(Cnn)
        End Try
    End Function


End Class
