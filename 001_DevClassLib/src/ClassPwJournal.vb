' Reads, counts, inserts and updates rows of the M20_PwJournal table through ADODB, and keeps the
' rows it reads in memory as Type_PwJournal records. Each database method creates a ClassDB,
' connects with the class-level Cnn and key strings, and disconnects before it returns. The
' exception is JournalUpdate_Open: on success it leaves the connection open, so that JournalUpdate
' can write the row and then disconnect. JournalGetRows builds its query from a mode number and
' the public key fields, copies every row into Back_Journal, and sets the count read by
' GetRecordCount and Get_Back_Journal. Read failures are shown in message boxes, while insert and
' update failures are rethrown to the caller.
Imports System.Windows.Forms

Public Class ClassPwJournal
	''' <summary>
	''' Shared by JournalGetRows, JournalGetRowsCount and GetNewRecordKey, so each of them closes it
	''' on its normal paths before another can open it again.
	''' </summary>
	Dim RecSetJnl As New ADODB.Recordset

	''' <summary>
	''' Connection handed to ClassDB.DB_Connect and DB_Disconnect by every database method, and used
	''' directly for Open and Execute.
	''' </summary>
	Private Cnn As ADODB.Connection '         ＤＢへの接続子

	'2012/02/08 SQL Server対応 Start
	Dim HiKG As String		'秘密キー
	''' <summary>
	''' HiKG and HiKAN are passed unchanged as the second and third arguments of every DB_Connect
	''' call in this class.
	''' </summary>
	Dim HiKAN As String		'秘密キー
	'2012/02/08 SQL Server対応 End

	Public Structure Type_PwJournal
		''' <summary>
		''' Every field is a String whatever the column type. Fields are declared in the same order
		''' as FieldNames, which JournalGetRows depends on when it copies by index.
		''' </summary>
		Public M20_JnlRecordKey As String			'ジャーナルキー
		Public M20_JnlDiv As String				'操作区分
		Public M20_JnlDate As String				'操作日時
		Public M20_TargetTable As String				'対象テーブル
		Public M20_RecordKey1 As String 			'レコードキー１
		Public M20_RecordKey2 As String 			'レコードキー２
		Public M20_RecordKey3 As String 			'レコードキー３
		Public M20_InputUser As String 			'入力者
		Public M20_InputType As String 			'参考：入力端末種別／入力機能
		Public M20_InputTypeSub As String 			'参考：入力端末種別／入力機能
		Public M20_InputForm As String 			'参考：入力機能/フォーム名
		Public M20_TargetDate As String 			'対象日付
		Public M20_TargetField As String 			'対象フィールド
		Public M20_DataNo As String 			'データＮｏ
		Public M20_Value1 As String 			'設定値１
		Public M20_Value2 As String 			'設定値２
		Public M20_Value3 As String 			'設定値３
		Public M20_Before1 As String 			'変更前設定値１
		Public M20_Before2 As String 			'変更前設定値２
		Public M20_Before3 As String 			'変更前設定値３
		''' <summary>
		''' Arrays in a structure are references, so this must be sized to Yobi_Cnt before any
		''' method reads it by index. JournalClear, JournalCopy, New and JournalGetRows each size
		''' it.
		''' </summary>
		Public M20_Yobi() As String 			'予備
		Public M20_AddDate As String 			'追加日付
		Public M20_AddId As String 			'追加者
		Public M20_AddTerminal As String 			'追加端末
	End Structure
	'PwJournal データテーブル検索用
	Private RowsArray(,) As Object						'データベース検索結果配列
	''' <summary>
	''' Column list passed to GetRows, so its order decides which RowsArray row each column lands
	''' in. Indexes 0 to 25 match the assignments in JournalGetRows.
	''' </summary>
	Private FieldNames() As Object


    ''' <summary>
    ''' The number of Yobi fields: M20_Yobi runs from 0 to Yobi_Cnt - 1.
    ''' </summary>
    Public Const Yobi_Cnt As Integer = 3


    ''' <summary>
    ''' Holds the rows from the last JournalGetRows call. It is reset to Nothing at the start of
    ''' every call, so it stays Nothing after an empty or failed read.
    ''' </summary>
    Public Back_Journal() As Type_PwJournal		'PwJournal予備
    ''' <summary>
    ''' Search values: JnlRecordKey for read mode 2, RecordKey1-3, AddDate and InputUser for mode
    ''' 10, and AddDate for count mode 101.
    ''' </summary>
    Public KeyD_Journal As Type_PwJournal			'PwJournalキー情報
    Public KeyIN_Journal As String					'PwJournalキー情報の一部
    Public KeyTbl_Journal() As String				'PwJournalキー情報の項目名
    Public KeyTbl2_Journal() As String				'PwJournalキー情報の項目名
    ''' <summary>
    ''' Only element 0 is used: read mode 3 appends it after WHERE exactly as given, with no
    ''' quoting.
    ''' </summary>
    Public KeyWhere() As String					'PwJournalキー情報の検索条件
    ''' <summary>
    ''' Complete SQL used by read mode 0 in place of the built query. Its columns must still match
    ''' FieldNames, because GetRows selects them by name.
    ''' </summary>
    Public RequestSql As String					'POOL検索用のSql文
    ''' <summary>
    ''' Assigned before the query is opened, so it still holds the attempted SQL after an Open
    ''' failure.
    ''' </summary>
    Public BuiltSql As String						'POOL検索用に、実際に使用した最後のSql文
    ''' <summary>
    ''' Set to the number of rows copied into Back_Journal, and to 0 on an empty result or any read
    ''' failure.
    ''' </summary>
    Private Journal_Count As Integer         'PwJournal件数


#Region "----------初期化処理----------"
	''' <summary>
	''' FieldNames must be filled before the first JournalGetRows call, and KeyD_Journal needs its
	''' Yobi array before callers fill it. The other KeyD_Journal fields remain Nothing, which the
	''' string comparisons in mode 10 treat as empty.
	''' </summary>
	Public Sub New()
		'データセットの初期化
		Call JournalFieldSet()

		'予備の初期化
		ReDim KeyD_Journal.M20_Yobi(Yobi_Cnt - 1)

		KeyIN_Journal = "" 	'キー情報の初期化
	End Sub
    ''' <summary>
    ''' FieldNames is rebuilt from scratch with 26 slots (0 to 25), one per column of the table.
    ''' </summary>
    Private Sub JournalFieldSet()

        Dim i As Integer

        FieldNames = Nothing
        ReDim FieldNames(25)

        FieldNames(0) = "JnlRecordKey"
        FieldNames(1) = "JnlDiv"
        FieldNames(2) = "JnlDate"
        FieldNames(3) = "TargetTable"
        FieldNames(4) = "RecordKey1"
        FieldNames(5) = "RecordKey2"
        FieldNames(6) = "RecordKey3"
        FieldNames(7) = "InputUser"
        FieldNames(8) = "InputType"
        FieldNames(9) = "InputTypeSub"
        FieldNames(10) = "InputForm"
        FieldNames(11) = "TargetDate"
        FieldNames(12) = "TargetField"
        FieldNames(13) = "DataNo"
        FieldNames(14) = "Value1"
        FieldNames(15) = "Value2"
        FieldNames(16) = "Value3"
        FieldNames(17) = "Before1"
        FieldNames(18) = "Before2"
        FieldNames(19) = "Before3"

        ' With Yobi_Cnt = 3, this fills slots 20, 21 and 22 with Yobi1, Yobi2 and Yobi3.
        For i = 0 To Yobi_Cnt - 1
            FieldNames(20 + i) = "Yobi" & (1 + i)
        Next

        ' These three positions are fixed, so they only follow the Yobi slots without a gap or
        ' overlap while Yobi_Cnt is 3. The same holds for the indexes 23 to 25 in JournalGetRows.
        FieldNames(23) = "AddDate"
        FieldNames(24) = "AddId"
        FieldNames(25) = "AddTerminal"

    End Sub
#End Region

#Region "----------レコード読込----------"


    ''' <summary>
    ''' PwJournalレコード複数を取得して保管する
    ''' </summary>
    ''' <param name="mode">読込モード 0:RequestSql 2:KeyD_Journal(レコードキーで検索) 3:KeyWhere(0) 10:追加パラメータ</param>
    ''' <returns>OK:取得成功 NG:取得失敗</returns>
    Public Function JournalGetRows(ByVal mode As Integer) As String

        Dim i As Integer          'ループカウンター
        Dim strSql As String      '単発検索用Sql文
        Dim errCode As String = "NG"

        ' Cleared first so that a failed or empty read never leaves the previous results visible.
        Back_Journal = Nothing

        Dim dbSec2 As New ClassDB

        '２）DBへの接続
        Call dbSec2.DB_Connect(Cnn, HiKG, HiKAN, "") 		'ＤＢへの接続

        '３）データ取得実行

        '共通の初期SQL文
        strSql = "SELECT * FROM M20_PwJournal"

        '追加パラメータによって変更
        Select Case mode
            ' Mode 0 replaces the whole base statement, so RequestSql must carry its own FROM and
            ' any filter.
            Case 0
                'RequestSqlに設定されたSQL文をそのまま使用する
                strSql = RequestSql
            Case 2
                ' Mode 2 matches a single journal key; EscapeSql doubles embedded single quotes so
                ' the value stays inside its literal.
                strSql = strSql & " WHERE JnlRecordkey = '" & EscapeSql(KeyD_Journal.M20_JnlRecordKey) & "'"
            Case 3
                strSql = strSql & " WHERE " & KeyWhere(0)
            ' Mode 10 always filters on RecordKey1 and adds each further condition only when its
            ' field is non-empty. Example: with RecordKey1 "A", AddDate "20240101" and the other
            ' fields empty, the query becomes WHERE RecordKey1 = 'A' AND AddDate >= '20240101'
            ' ORDER BY AddDate DESC.
            Case 10
                strSql = strSql & " WHERE RecordKey1 = '" & EscapeSql(KeyD_Journal.M20_RecordKey1) & "'"
                If KeyD_Journal.M20_RecordKey2 <> "" Then
                    strSql = strSql & " AND RecordKey2 = '" & EscapeSql(KeyD_Journal.M20_RecordKey2) & "'"
                End If
                If KeyD_Journal.M20_RecordKey3 <> "" Then
                    strSql = strSql & " AND RecordKey3 = '" & EscapeSql(KeyD_Journal.M20_RecordKey3) & "'"
                End If
                ' AddDate is compared as a quoted string, so the lower bound works when both sides
                ' use the same sortable text format.
                If KeyD_Journal.M20_AddDate <> "" Then
                    strSql = strSql & " AND AddDate >= '" & EscapeSql(KeyD_Journal.M20_AddDate) & "'"
                End If
                ' The InputUser value matches either the InputUser or the AddId column; the
                ' parentheses keep the OR from escaping the other AND conditions.
                If KeyD_Journal.M20_InputUser <> "" Then
                    strSql = strSql & " AND(InputUser = '" & EscapeSql(KeyD_Journal.M20_InputUser) & "'" _
                    & "OR AddId = '" & EscapeSql(KeyD_Journal.M20_InputUser) & "')"
                End If
                strSql = strSql & " ORDER BY AddDate DESC"
            ' An unknown mode only shows a warning. Execution then continues with the unfiltered
            ' base query.
            Case Else
                MessageBox.Show("読込モード " & mode & " はサポートされていません。最新のライブラリを使用してください。", "PersonWork履歴クラス", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Select
        BuiltSql = strSql

        Try
            ' The recordset is opened with ADO's default cursor and lock settings, which is enough
            ' for the read-only GetRows below.
            RecSetJnl.Open(strSql, Cnn)
        Catch ex As Exception
            MessageBox.Show("PersonWork履歴情報を取得できませんでした。(Open Error)" _
                & " マスタ設定を確認してください。" + Chr(13) + Chr(10) + ex.Message + Chr(13) + Chr(10) + strSql,
                System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Jumps straight to disconnection. Back_Journal stays Nothing and the result stays
            ' "NG".
            GoTo DB_DisConnect
        End Try
        Try
            RowsArray = Nothing

            ' An empty result also returns "NG", because errCode only becomes "OK" inside the copy
            ' loop. Callers see a count of 0 in both cases.
            If RecSetJnl.EOF = True Then
                Journal_Count = 0
                RecSetJnl.Close()
                GoTo DB_DisConnect
            End If

            ' Omitting the row count fetches all remaining rows. The array is indexed (column,
            ' row), with columns in FieldNames order, so RowsArray(4, i) is RecordKey1 of row i.
            RowsArray = RecSetJnl.GetRows(, Reflection.Missing.Value, FieldNames)

        Catch ex As Exception
            MessageBox.Show("PersonWork履歴情報を取得できませんでした。(GetRows Error)" _
                & " PersonWorkテーブルのフィールド名が正しいか確認してください。" + Chr(13) + Chr(10) + ex.Message + Chr(13) + Chr(10) + strSql,
                System.Reflection.MethodBase.GetCurrentMethod.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Journal_Count = 0
            RecSetJnl.Close()
            GoTo DB_DisConnect
        End Try

        ' UBound of dimension 2 is the last row index, so three rows give a range of 0 to 2.
        For i = 0 To UBound(RowsArray, 2) '        取り出したすべてのレコードをＢａｃｋ＿Ｊｏｕｒｎａｌ変数にセットする
            Try
                ' The array grows by one element per row, keeping all earlier rows.
                ReDim Preserve Back_Journal(i)
                With Back_Journal(i)
                    ' Each row gets its own Yobi array, so no two records share one.
                    .M20_Yobi = Nothing
                    ReDim .M20_Yobi(Yobi_Cnt - 1)

                    ' Type_Null turns DBNull into a single space, so fields read from NULL columns
                    ' are " ", not empty. GetFieldData trims them back to "".
                    .M20_JnlRecordKey = Type_Null(RowsArray(0, i))
                    .M20_JnlDiv = Type_Null(RowsArray(1, i))
                    .M20_JnlDate = Type_Null(RowsArray(2, i))
                    .M20_TargetTable = Type_Null(RowsArray(3, i))
                    .M20_RecordKey1 = Type_Null(RowsArray(4, i))
                    .M20_RecordKey2 = Type_Null(RowsArray(5, i))
                    .M20_RecordKey3 = Type_Null(RowsArray(6, i))
                    .M20_InputUser = Type_Null(RowsArray(7, i))
                    .M20_InputType = Type_Null(RowsArray(8, i))
                    .M20_InputTypeSub = Type_Null(RowsArray(9, i))
                    .M20_InputForm = Type_Null(RowsArray(10, i))
                    .M20_TargetDate = Type_Null(RowsArray(11, i))
                    .M20_TargetField = Type_Null(RowsArray(12, i))
                    .M20_DataNo = Type_Null(RowsArray(13, i))
                    .M20_Value1 = Type_Null(RowsArray(14, i))
                    .M20_Value2 = Type_Null(RowsArray(15, i))
                    .M20_Value3 = Type_Null(RowsArray(16, i))
                    .M20_Before1 = Type_Null(RowsArray(17, i))
                    .M20_Before2 = Type_Null(RowsArray(18, i))
                    .M20_Before3 = Type_Null(RowsArray(19, i))

                    Dim j As Integer
                    For j = 0 To Yobi_Cnt - 1
                        ' Yobi values come from array rows 20 onward, matching the FieldNames
                        ' slots filled in JournalFieldSet.
                        .M20_Yobi(j) = Type_Null(RowsArray(20 + j, i))
                    Next
                    .M20_AddDate = Type_Null(RowsArray(23, i))
                    .M20_AddId = Type_Null(RowsArray(24, i))
                    .M20_AddTerminal = Type_Null(RowsArray(25, i))
                End With

                '転送完了
                errCode = "OK"
            Catch ex As Exception
                ' A failure on any row discards the count and returns "NG", but the rows already
                ' copied remain in Back_Journal.
                errCode = "NG"
                Journal_Count = 0
                RecSetJnl.Close()
                GoTo DB_DisConnect
            End Try

        Next

        ' After a completed For loop, i is one past the last index. Three rows (indexes 0 to 2)
        ' therefore leave i = 3, the row count.
        Journal_Count = i
        RecSetJnl.Close()
' Every path through JournalGetRows, success or failure, reaches this label so the connection is
' always released.
DB_DisConnect:
        '－－ＤＢ切断－－
        Call dbSec2.DB_Disconnect(Cnn)
        dbSec2 = Nothing
        JournalGetRows = errCode

    End Function

    ''' <summary>
    ''' Journal件数を検索する
    ''' </summary>
    ''' <param name="mode">件数取得モード 0:まだ未作成  101:KeyD_Journal.AddDate以降</param>
    ''' <returns>-1:検索失敗 検索レコード件数</returns>
    Public Function JournalGetRowsCount(ByVal mode As Integer) As Long
        ' Remains 0 when the count query returns no row.
        Dim countSt As Long = 0

        Dim cDB As New ClassDB
        Try
            ' When the connect fails, Exit Function still runs the Finally block, so DB_Disconnect
            ' is called even then.
            If cDB.DB_Connect(Cnn, HiKG, HiKAN, "") = False Then
                JournalGetRowsCount = -1
                Exit Function
            End If

            '共通の初期SQL文
            Dim strSql = "SELECT Count(JnlRecordKey) AS JnlCount FROM M20_PwJournal"
            '追加パラメータによって変更
            Select Case mode
                ' Counts rows whose AddDate text is on or after KeyD_Journal.M20_AddDate.
                Case 101
                    strSql = strSql & " WHERE AddDate >= '" & EscapeSql(KeyD_Journal.M20_AddDate) & "'"
                ' An unknown mode shows a warning and then counts every row in the table.
                Case Else
                    MessageBox.Show("読込モード " & mode & " はサポートされていません。最新のライブラリを使用してください。", "PersonWork履歴クラス(件数取得)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select

            RecSetJnl.Open(strSql, Cnn)
            If RecSetJnl.EOF = False Then
                ' Type_Null and Val together turn the count value into a number; a DBNull would
                ' become " ", which Val reads as 0.
                countSt = Val(Type_Null(RecSetJnl.Fields("JnlCount").Value))
            End If
            RecSetJnl.Close()

        Catch ex As Exception
            ' Any query error returns -1, which lets callers tell a failure apart from a real
            ' count of zero.
            countSt = -1
        Finally
            Call cDB.DB_Disconnect(Cnn)
        End Try

        '転送完了
        JournalGetRowsCount = countSt

    End Function
#End Region

#Region "----------レコード編集系----------"
	''' <summary>
	''' The record is ByRef, so the caller's variable is reset in place. Afterwards every field,
	''' including each Yobi slot, is "" rather than Nothing, which is what GetFieldData's Trim calls
	''' and the insert methods need.
	''' </summary>
	Public Sub JournalClear(ByRef targetPhoneRec As Type_PwJournal)

		' ReDim gives a fresh array whose elements start as Nothing, so the loop below sets each
		' one to "".
		ReDim targetPhoneRec.M20_Yobi(Yobi_Cnt - 1)

		Dim n As Integer
		For n = 0 To Yobi_Cnt - 1
			targetPhoneRec.M20_Yobi(n) = ""
		Next

		'場所に応じて初期化
		targetPhoneRec.M20_JnlRecordKey = ""
		targetPhoneRec.M20_JnlDiv = ""
		targetPhoneRec.M20_JnlDate = ""
		targetPhoneRec.M20_TargetTable = ""
		targetPhoneRec.M20_RecordKey1 = ""
		targetPhoneRec.M20_RecordKey2 = ""
		targetPhoneRec.M20_RecordKey3 = ""
		targetPhoneRec.M20_InputUser = ""
		targetPhoneRec.M20_InputType = ""
		targetPhoneRec.M20_InputTypeSub = ""
		targetPhoneRec.M20_InputForm = ""
		targetPhoneRec.M20_TargetDate = ""
		targetPhoneRec.M20_TargetField = ""
		targetPhoneRec.M20_DataNo = ""
		targetPhoneRec.M20_Value1 = ""
		targetPhoneRec.M20_Value2 = ""
		targetPhoneRec.M20_Value3 = ""
		targetPhoneRec.M20_Before1 = ""
		targetPhoneRec.M20_Before2 = ""
		targetPhoneRec.M20_Before3 = ""
		targetPhoneRec.M20_AddDate = ""
		targetPhoneRec.M20_AddId = ""
		targetPhoneRec.M20_AddTerminal = ""

	End Sub
    ''' <summary>
    ''' データ項目転送
    ''' </summary>
    ''' <param name="ParaA">元</param>
    ''' <param name="ParaB">先</param>
    Public Sub JournalCopy(ByRef ParaA As Type_PwJournal, ByRef ParaB As Type_PwJournal)
		' Structure assignment copies every scalar field, but ParaB.M20_Yobi would still point to
		' ParaA's array. The ReDim below gives ParaB its own array, so later edits to one record's
		' Yobi do not show in the other. ParaA.M20_Yobi must hold at least Yobi_Cnt elements.
		ParaB = ParaA
        '配列は手動で転送
        ReDim ParaB.M20_Yobi(Yobi_Cnt - 1)
        Dim i As Integer
		For i = 0 To Yobi_Cnt - 1
			ParaB.M20_Yobi(i) = ParaA.M20_Yobi(i)
		Next
    End Sub

#End Region

#Region "----------レコード更新系1 読み込み(レコードキーを使用)&排他制御----------"

    ''' <summary>
    ''' レコードキーを使用して更新用データセットオープン
    ''' </summary>
    ''' <param name="recordKey">更新したいレコードキー文字列</param>
    ''' <param name="recSet">対象のレコードセットオブジェクト</param>
    ''' <returns>NG:失敗またはレコードなし OK:取得成功</returns>
    ''' <remarks>対象データがない場合はここでDisconnectされている</remarks>
    Public Function JournalUpdate_Open(ByVal recordKey As String, ByRef recSet As ADODB.Recordset) As String

        Dim result As String = "NG"

        Dim cDB As New ClassDB

        Call cDB.DB_Connect(Cnn, HiKG, HiKAN, "")

        '共通の初期SQL文
        Dim strSql = "SELECT * FROM M20_PwJournal WHERE JnlRecordKey = '" & EscapeSql(recordKey.Trim) & "'"

        'RecordSetを開く
        Try
            ' A forward-only cursor with optimistic locking gives an editable current row that
            ' JournalUpdate can write through Fields and Update.
            recSet.Open(strSql, Cnn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        Catch
            ' On an open error the connection is released here and the exception is rethrown to
            ' the caller.
            Call cDB.DB_Disconnect(Cnn)
            Throw
        End Try

        ' When no row matches, this method disconnects by itself and returns "NG", so the caller
        ' must not call JournalUpdate.
        If recSet.EOF = True Then
            Call cDB.DB_Disconnect(Cnn)
        Else
            result = "OK"
        End If
        '転送完了
        JournalUpdate_Open = result

    End Function

    ''' <summary>
    ''' 現在の編集中データを更新し終了 開いた場合は必ず使用
    ''' </summary>
    ''' <param name="updateRecord">更新データ</param>
    ''' <param name="recSet">対象のレコードセットオブジェクト</param>
	Public Sub JournalUpdate(ByVal updateRecord As Type_PwJournal, ByRef recSet As ADODB.Recordset)

        Dim i As Integer
        ' A new ClassDB is created only so that the connection opened by JournalUpdate_Open can be
        ' released.
        Dim cDB As New ClassDB

        recSet.Fields("JnlRecordKey").Value = updateRecord.M20_JnlRecordKey
        recSet.Fields("JnlDiv").Value = updateRecord.M20_JnlDiv
        recSet.Fields("JnlDate").Value = updateRecord.M20_JnlDate
        recSet.Fields("TargetTable").Value = updateRecord.M20_TargetTable
        recSet.Fields("RecordKey1").Value = updateRecord.M20_RecordKey1
        recSet.Fields("RecordKey2").Value = updateRecord.M20_RecordKey2
        recSet.Fields("RecordKey3").Value = updateRecord.M20_RecordKey3
        recSet.Fields("InputUser").Value = updateRecord.M20_InputUser
        recSet.Fields("InputType").Value = updateRecord.M20_InputType
        recSet.Fields("InputTypeSub").Value = updateRecord.M20_InputTypeSub
        recSet.Fields("InputForm").Value = updateRecord.M20_InputForm
        recSet.Fields("TargetDate").Value = updateRecord.M20_TargetDate
        recSet.Fields("TargetField").Value = updateRecord.M20_TargetField
        recSet.Fields("DataNo").Value = updateRecord.M20_DataNo
        recSet.Fields("Value1").Value = updateRecord.M20_Value1
        recSet.Fields("Value2").Value = updateRecord.M20_Value2
        recSet.Fields("Value3").Value = updateRecord.M20_Value3
        recSet.Fields("Before1").Value = updateRecord.M20_Before1
        recSet.Fields("Before2").Value = updateRecord.M20_Before2
        recSet.Fields("Before3").Value = updateRecord.M20_Before3

		For i = 0 To Yobi_Cnt - 1
			' Array slot i goes to column Yobi(i+1): slot 0 to Yobi1, up to slot 2 to Yobi3.
			recSet.Fields("Yobi" & (1 + i)).Value = updateRecord.M20_Yobi(i)
		Next

        recSet.Fields("AddDate").Value = updateRecord.M20_AddDate
        recSet.Fields("AddId").Value = updateRecord.M20_AddId
        recSet.Fields("AddTerminal").Value = updateRecord.M20_AddTerminal

        'レコードの更新
        Try
            ' Any Update error, such as a write conflict under optimistic locking, propagates to
            ' the caller after the Finally block has disconnected.
            recSet.Update()
        Finally
            Call cDB.DB_Disconnect(Cnn)
            cDB = Nothing
        End Try
    End Sub
#End Region

#Region "----------レコード更新系２ 新規登録 処理中データと主キーが重なる場合は使用不可----------"
    ''' <summary>
    ''' 新規でデータを登録
    ''' </summary>
    ''' <param name="targetRec">追加データ</param>
    ''' <remarks>主キー重複でExceptionを返す</remarks>
	Public Sub JournalInsert(ByVal targetRec As Type_PwJournal)
        Dim cDB As New ClassDB

        Dim strSql As String

		Try
			Call cDB.DB_Connect(Cnn, HiKG, HiKAN, "")

			strSql = "INSERT INTO M20_PwJournal ("
			strSql = strSql & "JnlRecordKey"
			strSql = strSql & ",JnlDiv"
			strSql = strSql & ",JnlDate"
			strSql = strSql & ",TargetTable"
			strSql = strSql & ",RecordKey1"
			strSql = strSql & ",RecordKey2"
			strSql = strSql & ",RecordKey3"
			strSql = strSql & ",InputUser"
			strSql = strSql & ",InputType"
			strSql = strSql & ",InputTypeSub"
			strSql = strSql & ",InputForm"
			strSql = strSql & ",TargetDate"
			strSql = strSql & ",TargetField"
			strSql = strSql & ",DataNo"
			strSql = strSql & ",Value1"
			strSql = strSql & ",Value2"
			strSql = strSql & ",Value3"
			strSql = strSql & ",Before1"
			strSql = strSql & ",Before2"
			strSql = strSql & ",Before3"

			Dim n As Integer
			For n = 0 To Yobi_Cnt - 1
				strSql = strSql & ",Yobi" & (1 + n)
			Next

			strSql = strSql & ",AddDate"
			strSql = strSql & ",AddId"
			strSql = strSql & ",AddTerminal"
			' The column list and the value list are built in the same order. Adding a column
			' means adding it in both places, and in JournalInsert_Multi as well.
			strSql = strSql & ") VALUES ("

			strSql = strSql & "'" & EscapeSql(targetRec.M20_JnlRecordKey)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_JnlDiv)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_JnlDate)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_TargetTable)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_RecordKey1)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_RecordKey2)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_RecordKey3)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_InputUser)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_InputType)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_InputTypeSub)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_InputForm)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_TargetDate)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_TargetField)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_DataNo)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_Value1)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_Value2)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_Value3)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_Before1)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_Before2)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_Before3)

			Dim k As Integer
			For k = 0 To Yobi_Cnt - 1

				strSql = strSql & "','" & EscapeSql(targetRec.M20_Yobi(k))
			Next

			strSql = strSql & "','" & EscapeSql(targetRec.M20_AddDate)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_AddId)
			strSql = strSql & "','" & EscapeSql(targetRec.M20_AddTerminal)
			strSql = strSql & "')"
			' Executed directly on the connection, with no recordset involved.
			Cnn.Execute(strSql)

		Catch ex As Exception
            Throw
		Finally
			Call cDB.DB_Disconnect(Cnn)
			cDB = Nothing
		End Try
	End Sub
    ''' <summary>
    ''' 一括登録
    ''' </summary>
    ''' <param name="targetRec">追加データ配列</param>
    ''' <returns>登録した件数</returns>
    ''' <remarks>主キー重複でExceptionを返す</remarks>
    Public Function JournalInsert_Multi(ByVal targetRec() As Type_PwJournal) As Integer
        Dim cDB As New ClassDB
        JournalInsert_Multi = 0
        Dim strSql As String

        Try
            Call cDB.DB_Connect(Cnn, HiKG, HiKAN, "")

            With targetRec
                Dim i As Integer
                For i = 0 To .Length - 1
                    With targetRec(i)
                        strSql = "INSERT INTO M20_PwJournal ("
                        strSql = strSql & "JnlRecordKey"
                        strSql = strSql & ",JnlDiv"
                        strSql = strSql & ",JnlDate"
                        strSql = strSql & ",TargetTable"
                        strSql = strSql & ",RecordKey1"
                        strSql = strSql & ",RecordKey2"
                        strSql = strSql & ",RecordKey3"
                        strSql = strSql & ",InputUser"
                        strSql = strSql & ",InputType"
                        strSql = strSql & ",InputTypeSub"
                        strSql = strSql & ",InputForm"
                        strSql = strSql & ",TargetDate"
                        strSql = strSql & ",TargetField"
                        strSql = strSql & ",DataNo"
                        strSql = strSql & ",Value1"
                        strSql = strSql & ",Value2"
                        strSql = strSql & ",Value3"
                        strSql = strSql & ",Before1"
                        strSql = strSql & ",Before2"
                        strSql = strSql & ",Before3"
                        Dim n As Integer
                        For n = 0 To Yobi_Cnt - 1
                            strSql = strSql & ",Yobi" & (1 + n)
                        Next
                        strSql = strSql & ",AddDate"
                        strSql = strSql & ",AddId"
                        strSql = strSql & ",AddTerminal"
                        strSql = strSql & ") VALUES ("

                        strSql = strSql & "'" & EscapeSql(.M20_JnlRecordKey)
                        strSql = strSql & "','" & EscapeSql(.M20_JnlDiv)
                        strSql = strSql & "','" & EscapeSql(.M20_JnlDate)
                        strSql = strSql & "','" & EscapeSql(.M20_TargetTable)
                        strSql = strSql & "','" & EscapeSql(.M20_RecordKey1)
                        strSql = strSql & "','" & EscapeSql(.M20_RecordKey2)
                        strSql = strSql & "','" & EscapeSql(.M20_RecordKey3)
                        strSql = strSql & "','" & EscapeSql(.M20_InputUser)
                        strSql = strSql & "','" & EscapeSql(.M20_InputType)
                        strSql = strSql & "','" & EscapeSql(.M20_InputTypeSub)
                        strSql = strSql & "','" & EscapeSql(.M20_InputForm)
                        strSql = strSql & "','" & EscapeSql(.M20_TargetDate)
                        strSql = strSql & "','" & EscapeSql(.M20_TargetField)
                        strSql = strSql & "','" & EscapeSql(.M20_DataNo)
                        strSql = strSql & "','" & EscapeSql(.M20_Value1)
                        strSql = strSql & "','" & EscapeSql(.M20_Value2)
                        strSql = strSql & "','" & EscapeSql(.M20_Value3)
                        strSql = strSql & "','" & EscapeSql(.M20_Before1)
                        strSql = strSql & "','" & EscapeSql(.M20_Before2)
                        strSql = strSql & "','" & EscapeSql(.M20_Before3)

                        Dim k As Integer
                        For k = 0 To Yobi_Cnt - 1

                            strSql = strSql & "','" & EscapeSql(.M20_Yobi(k))
                        Next

                        strSql = strSql & "','" & EscapeSql(.M20_AddDate)
                        strSql = strSql & "','" & EscapeSql(.M20_AddId)
                        strSql = strSql & "','" & EscapeSql(.M20_AddTerminal)
                        strSql = strSql & "')"
                        Cnn.Execute(strSql)
                        JournalInsert_Multi += 1
                    End With
                Next
            End With

        Catch ex As Exception
            Throw
        Finally
            Call cDB.DB_Disconnect(Cnn)
            cDB = Nothing
        End Try

    End Function

#End Region

#Region "----------フィールドアクセス系"
	''' <summary>
	''' The lookup ignores letter case and returns the trimmed value, so " " written by Type_Null
	''' for NULL columns comes back as "". An unknown name returns "". Each field read must be
	''' non-Nothing, as it is after JournalGetRows or JournalClear.
	''' </summary>
	Public Function GetFieldData(ByVal fieldName As String, ByRef recData As Type_PwJournal) As String
        Dim result As String = ""
		Dim yobiIdx As Integer = 0

		' The digits after "yobi" are used directly as a zero-based array index. "yobi0" reads
		' M20_Yobi(0) and "yobi2" reads M20_Yobi(2). With 3 elements, "yobi3" fails the range
		' test, keeps its name, matches no Case and returns "". A bare "yobi" reads M20_Yobi(0),
		' because yobiIdx stays 0.
		If fieldName.ToLower.StartsWith("yobi") Then
			Dim tempNO = fieldName.Substring(4)
			If IsNumeric(tempNO) AndAlso CInt(tempNO) >= 0 AndAlso CInt(tempNO) < recData.M20_Yobi.Length Then
				yobiIdx = CInt(tempNO)
				fieldName = "yobi"
			End If
		End If

		Select Case fieldName.ToLower
			Case "jnlrecordkey" : result = recData.M20_JnlRecordKey.Trim()
			Case "jnldiv" : result = recData.M20_JnlDiv.Trim()
			Case "jnldate" : result = recData.M20_JnlDate.Trim()
			Case "targettable" : result = recData.M20_TargetTable.Trim()
			Case "recordkey1" : result = recData.M20_RecordKey1.Trim()
			Case "recordkey2" : result = recData.M20_RecordKey2.Trim()
			Case "recordkey3" : result = recData.M20_RecordKey3.Trim()
			Case "inputuser" : result = recData.M20_InputUser.Trim()
			Case "inputtype" : result = recData.M20_InputType.Trim()
			Case "inputtypesub" : result = recData.M20_InputTypeSub.Trim()
			Case "inputform" : result = recData.M20_InputForm.Trim()
			Case "targetdate" : result = recData.M20_TargetDate.Trim()
			Case "targetfield" : result = recData.M20_TargetField.Trim()
			Case "datano" : result = recData.M20_DataNo.Trim()
			Case "value1" : result = recData.M20_Value1.Trim()
			Case "value2" : result = recData.M20_Value2.Trim()
			Case "value3" : result = recData.M20_Value3.Trim()
			Case "before1" : result = recData.M20_Before1.Trim()
			Case "before2" : result = recData.M20_Before2.Trim()
			Case "before3" : result = recData.M20_Before3.Trim()
			Case "yobi" : result = recData.M20_Yobi(yobiIdx).Trim()
			Case "adddate" : result = recData.M20_AddDate.Trim()
			Case "addid" : result = recData.M20_AddId.Trim()
			Case "addterminal" : result = recData.M20_AddTerminal.Trim()
		End Select
        Return result
    End Function
    ''' <summary>
    ''' テーブルにフィールドデータをセット
    ''' </summary>
    ''' <param name="fieldName">書き込み先フィールド名</param>
    ''' <param name="recData">書き込み先レコード</param>
    ''' <param name="fieldData">書き込み文字列</param>
    Public Function SetFieldData(ByVal fieldName As String, ByRef recData As Type_PwJournal, ByVal fieldData As String) As Boolean
        Dim result As Boolean = True
		Dim yobiIdx As Integer = 0

		If fieldName.ToLower.StartsWith("yobi") Then
			Dim tempNO = fieldName.Substring(4)
			If IsNumeric(tempNO) AndAlso CInt(tempNO) >= 0 AndAlso CInt(tempNO) < recData.M20_Yobi.Length Then
				yobiIdx = CInt(tempNO)
				fieldName = "yobi"
			End If
		End If

		Select Case fieldName.ToLower
			Case "jnlrecordkey" : recData.M20_JnlRecordKey = fieldData
			Case "jnldiv" : recData.M20_JnlDiv = fieldData
			Case "jnldate" : recData.M20_JnlDate = fieldData
			Case "targettable" : recData.M20_TargetTable = fieldData
			Case "recordkey1" : recData.M20_RecordKey1 = fieldData
			Case "recordkey2" : recData.M20_RecordKey2 = fieldData
			Case "recordkey3" : recData.M20_RecordKey3 = fieldData
			Case "inputuser" : recData.M20_InputUser = fieldData
			Case "inputtype" : recData.M20_InputType = fieldData
			Case "inputtypesub" : recData.M20_InputTypeSub = fieldData
			Case "inputform" : recData.M20_InputForm = fieldData
			Case "targetdate" : recData.M20_TargetDate = fieldData
			Case "targetfield" : recData.M20_TargetField = fieldData
			Case "datano" : recData.M20_DataNo = fieldData
			Case "value1" : recData.M20_Value1 = fieldData
			Case "value2" : recData.M20_Value2 = fieldData
			Case "value3" : recData.M20_Value3 = fieldData
			Case "before1" : recData.M20_Before1 = fieldData
			Case "before2" : recData.M20_Before2 = fieldData
			Case "before3" : recData.M20_Before3 = fieldData
			Case "yobi" : recData.M20_Yobi(yobiIdx) = fieldData
			Case "adddate" : recData.M20_AddDate = fieldData
			Case "addid" : recData.M20_AddId = fieldData
			Case "addterminal" : recData.M20_AddTerminal = fieldData
			Case Else : result = False
		End Select
        Return result
    End Function

#End Region

#Region "----------データ取り出し系"

    ''' <summary>
    ''' The record is returned by value, but its M20_Yobi still refers to the stored array; use
    ''' JournalCopy to get an independent copy. recIdx must lie between 0 and GetRecordCount() - 1.
    ''' </summary>
    Public Function Get_Back_Journal(ByVal recIdx As Integer) As Type_PwJournal
        Return Back_Journal(recIdx)
    End Function

    ''' <summary>
    ''' JournalGetRowsで検索された、読込データ件数を返す
    ''' </summary>
    ''' <returns>件数</returns>
    Public Function GetRecordCount() As Integer
        Return Journal_Count
    End Function

    ''' <summary>
    ''' A single space, not "", stands in for DBNull. Any other value is returned unchanged and
    ''' converted when it is assigned to a String field.
    ''' </summary>
    Private Function Type_Null(ByVal item) As Object
        If IsDBNull(item) Then
            Return " "
        Else
            Return item
        End If
    End Function

    ''' <summary>
    ''' Numeric counterpart of Type_Null: DBNull becomes 0 and any other value passes through.
    ''' </summary>
    Private Function Type_Null_Su(ByVal item) As Object
        If IsDBNull(item) Then
            Return 0
        Else
            Return item
        End If
    End Function

    'SQL文字列リテラル用に単一引用符をエスケープする
    Private Function EscapeSql(ByVal value As String) As String
        ' Example: O'Neil becomes O''Neil, which SQL reads inside a quoted literal as O'Neil.
        Return Replace(value, "'", "''")
    End Function
#End Region

#Region "----------テーブルにフィールドが存在するかチェック----------"
    ''' <summary>
    ''' Compares fieldName, ignoring case, with each column name of a SELECT * result on the table.
    ''' Returns False when no column matches or when any step fails.
    ''' </summary>
    Public Function ExistField(ByVal fieldName As String) As Boolean
        'デフォルトは無し
        ExistField = False

        Dim cDB As New ClassDB
        Dim rs As ADODB.Recordset
        Dim field As Object

        Try
            Call cDB.DB_Connect(Cnn, HiKG, HiKAN, "")

            'テーブル情報を全て取得する
            Dim strSql = "SELECT * FROM M20_PwJournal "
            rs = Cnn.Execute(strSql)
            ' Only the column metadata of the result is examined; no row values are read.
            For Each field In rs.Fields
                If field.Name.ToString.ToLower = fieldName.ToLower Then
                    ExistField = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            ExistField = False
        Finally
            Call cDB.DB_Disconnect(Cnn)
        End Try
    End Function
#End Region

#Region "----------レコードキーを発行----------"
    ''' <summary>
    ''' Issues the next key by taking the current maximum JnlRecordKey, adding 1 and left-padding
    ''' with zeros. Example: a maximum of "00000041" gives Val 41, then 42, then "00000042". An
    ''' empty table or any failure gives "1" padded, which is "00000001" at the default width.
    ''' PadLeft never shortens a longer number.
    ''' </summary>
    Function GetNewRecordKey(Optional ByVal padCols As Integer = 8) As String
        Dim cDB As New ClassDB
        GetNewRecordKey = ""
        Try
            Call cDB.DB_Connect(Cnn, HiKG, HiKAN, "")

            '前のレコードキーを取得
            Dim strSql = "SELECT MAX(JnlRecordKey) AS MaxRecordKey FROM M20_PwJournal"
            RecSetJnl.Open(strSql, Cnn, ADODB.CursorTypeEnum.adOpenForwardOnly,
                ADODB.LockTypeEnum.adLockOptimistic)
            If RecSetJnl.EOF = False Then
                ' On an empty table MAX returns NULL. Type_Null turns that into " ", which trims
                ' to "" and leads to the fallback key.
                Dim nowRecordKey = Type_Null(RecSetJnl.Fields("MaxRecordKey").Value).ToString
                If nowRecordKey.Trim <> "" Then
                    ' Val reads leading digits only, so a maximum such as "12A" yields 13, and
                    ' text with no leading digits yields 1.
                    GetNewRecordKey = (CLng(Val(nowRecordKey)) + 1).ToString.PadLeft(padCols, "0"c)
                End If
            End If
            RecSetJnl.Close()
        Catch ex As Exception
            '異常時は何もしない
        Finally
            Call cDB.DB_Disconnect(Cnn)

            ' Placed in Finally so that a failed connect or query still returns a usable first
            ' key.
            If GetNewRecordKey = "" Then
                GetNewRecordKey = "1".PadLeft(padCols, "0"c)
            End If
        End Try
    End Function
#End Region

End Class
