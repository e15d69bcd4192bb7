''' <summary>
''' Reads and writes rows of the M91_Template table through ADO, and keeps the latest query result
''' in the Back_Template buffer for callers to read by index. Most query methods connect through
''' ClassDB, open the shared lobjConfig recordset with a hand-built SQL string, read the rows, close
''' the recordset and disconnect. TemplateSelect picks its WHERE and ORDER BY from a mode code and
''' fetches all rows at once with GetRows, using the column order that TemplateFieldSet fixes in the
''' constructor. ConfignameGroup fills the same buffer with distinct names only. Template_Cnt keeps
''' the last filled index, so -1 means no rows. An update takes two calls: TemplateUpdate_Open
''' leaves the connection and a caller-supplied recordset open on one line, and TemplateUpdate
''' writes into that row and then disconnects.
''' </summary>
Public Class ClassTemplate
    'テンプレートマスタクラス
    Private lstrSQL As String
    ''' <summary>
    ''' ConfigChek, TemplateSelect and ConfignameGroup reuse this recordset and close it after
    ''' reading, so the next call can open it again.
    ''' </summary>
    Private lobjConfig As ADODB.Recordset

    ''' <summary>
    ''' Every database method hands this connection to ClassDB.DB_Connect and DB_Disconnect; it
    ''' stays connected between a successful TemplateUpdate_Open and TemplateUpdate.
    ''' </summary>
    Private cnn As ADODB.Connection
    Private HiKg As String
    Private HiKan As String

    ''' <summary>
    ''' One M91_Template row. TemplateSelect and TemplateClear size M91_Yobi as 0 to 50; index N
    ''' holds column yobiN and index 0 stays blank.
    ''' </summary>
    Public Structure TYPE_Template
        Dim M91_configname As String    '設定ファイル名
        Dim M91_number As Decimal   '設定項目No
        Dim M91_value As String         '設定値
        Dim M91_remarks As String       '備考
        Dim M91_devicechange As String
        Dim M91_adddate As String
        Dim M91_addid As String
        Dim M91_updatedate As String
        Dim M91_updateid As String
        Dim M91_line As Decimal
        Dim M91_addterminal As String
        Dim M91_updateterminal As String
        Dim M91_Yobi() As String
    End Structure
    Private Data_Template As TYPE_Template '1レコード単位
    ''' <summary>
    ''' Holds the result of the last TemplateSelect or ConfignameGroup and is erased at the start of
    ''' each, so the valid indexes are 0 to Template_Cnt.
    ''' </summary>
    Private Back_Template() As TYPE_Template
    ''' <summary>
    ''' The parameters of ConfigChek and TemplateSelect have the same name and hide this field, so
    ''' those methods use their argument, not this field.
    ''' </summary>
    Public KeyD_Template As TYPE_Template
    ''' <summary>
    ''' This is the last valid index of Back_Template, not the row count: -1 after an empty or
    ''' failed read, and 2 after three rows.
    ''' </summary>
    Private Template_Cnt As Short  '件数


    Private Const ps_設定名 As Integer = 0
    Private Const ps_連番 As Integer = 1
    Private Const ps_値 As Integer = 2
    Private Const ps_備考 As Integer = 3
    Private Const ps_Yobi1 As Integer = 4  '以降Yobi50まで
    Private Const ps_登録日付 As Integer = ps_Yobi1 + 50
    Private Const ps_登録者 As Integer = ps_登録日付 + 1
    Private Const ps_登録端末 As Integer = ps_登録者 + 1
    Private Const ps_修正日付 As Integer = ps_登録端末 + 1
    Private Const ps_修正者 As Integer = ps_修正日付 + 1
    Private Const ps_修正端末 As Integer = ps_修正者 + 1
    Private Const ps_Line As Integer = ps_修正端末 + 1
    Private Const ps_deviceChange As Integer = ps_Line + 1

    ''' <summary>
    ''' Rows returned by GetRows: the first index is the column position above and the second is the
    ''' row.
    ''' </summary>
    Private 設定Array(,) As Object
    ''' <summary>
    ''' The field-name list passed to GetRows, which makes the columns come back in this order
    ''' whatever the table's own column order is.
    ''' </summary>
    Private 設定Field() As Object
    '
    'テンプレートオブジェクト
    Sub New()
        '
        lobjConfig = New ADODB.Recordset
        ' The field list has to exist before TemplateSelect passes it to GetRows.
        TemplateFieldSet()

    End Sub
    ''' <summary>
    ''' Overwrites the stored last index directly, which also changes what GetRecordCount reports.
    ''' </summary>
    Public Sub SetTemplate_Cnt(ByVal ParaTemplate_Cnt As Short)
        Template_Cnt = ParaTemplate_Cnt
    End Sub
    Public Function GetTemplate_Cnt() As Short
        Return (Template_Cnt)
    End Function
    ''' <summary>
    ''' Turns the last index into a count: -1 gives 0 and 2 gives 3.
    ''' </summary>
    Public Function GetRecordCount() As Integer
        Return (Template_Cnt + 1)
    End Function
    ''' <summary>
    ''' Only the array's own bounds check applies: an i outside 0 to Template_Cnt throws, and so
    ''' does any i after a read that found nothing, because the erased buffer is Nothing.
    ''' </summary>
    Public Function Get_Back_Template(ByVal i As Short) As TYPE_Template
        Return (Back_Template(i))
    End Function
    ''' <summary>
    ''' Returns the upper bound, not the length: 61 for the 62 names set by TemplateFieldSet.
    ''' </summary>
    Public Function GetConfigField_Cnt() As Short

        Return CShort(UBound(設定Field))

    End Function

    Public Function Get_ConfigField(ByVal i As Short) As Object
        Return 設定Field(i)
    End Function

    ''' <summary>
    ''' Returns "OK" when at least one row has a configname that sorts at or after the key, because
    ''' this is a string comparison and not equality; otherwise it returns "NG". If Open fails, it
    ''' disconnects and rethrows to the caller.
    ''' </summary>
    Public Function ConfigChek(ByVal KeyD_Template As TYPE_Template) As String

        Dim clsDB As ClassDB = New ClassDB
        Call clsDB.DB_Connect(cnn, HiKg, HiKan) '利用者マスタオープン

        lstrSQL = "select * from M91_Template "
        lstrSQL = lstrSQL & " Where configname >= '" & SqlText(KeyD_Template.M91_configname) & "'"
        lstrSQL = lstrSQL & " Order by  line"

        Try
            lobjConfig.Open(lstrSQL, cnn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        Catch
            Call clsDB.DB_Disconnect(cnn) '切断
            Throw
        End Try
        If lobjConfig.EOF Then
            ConfigChek = "NG"
        Else
            ConfigChek = "OK"
        End If

        lobjConfig.Close()

        Call clsDB.DB_Disconnect(cnn) '切断


    End Function

    ''' <summary>
    ''' Runs one query chosen by R_Mode, loads every row into Back_Template, and returns the value
    ''' column of the last row loaded. It returns "NG" when the query fails, finds nothing, or a row
    ''' cannot be converted. An R_Mode not listed adds no WHERE or ORDER BY, so the whole table is
    ''' read in no set order. Mode 151 reads M91_Yobi(3) and mode 31 reads M91_Yobi(20), so the
    ''' key's Yobi array must already be allocated, for example by TemplateClear.
    ''' </summary>
    Public Function TemplateSelect(ByVal R_Mode As String, ByVal KeyD_Template As TYPE_Template, Optional ByVal w_deviceChange As String = "") As String
        Dim w_cnt As Short
        Dim clsDB As ClassDB = New ClassDB
        Call clsDB.DB_Connect(cnn, HiKg, HiKan) '利用者マスタオープン

        TemplateSelect = "NG"
        ' Clearing first means a failed call leaves no rows from an earlier call in the buffer.
        Erase Back_Template

        lstrSQL = "select * from M91_Template "
        Select Case R_Mode
            Case "10"   'configname ,numberが完全一致
                lstrSQL = lstrSQL & " Where configname = '" & SqlText(KeyD_Template.M91_configname) & "'"
                ' The Decimal number is joined in as text with no quotes.
                lstrSQL = lstrSQL & " AND   number = " & KeyD_Template.M91_number
            Case "11"   'confignameより後ろ
                ' The >= here is a string comparison, so modes 11 and 13 return the key's name and
                ' every name that sorts after it; this is the same query ConfigChek runs.
                lstrSQL = lstrSQL & " Where configname >= '" & SqlText(KeyD_Template.M91_configname) & "'"
                lstrSQL = lstrSQL & " Order by  line"
            Case "12"   '全件
                lstrSQL = lstrSQL & " Where line >= 0 "
                lstrSQL = lstrSQL & " Order by  line "
            Case "13"   'モジュール名配下-------------------------------
                lstrSQL = lstrSQL & " Where configname >= '" & SqlText(KeyD_Template.M91_configname) & "'"
                lstrSQL = lstrSQL & " Order by  line "
            Case "14"
                lstrSQL = lstrSQL & " Where configname = '" & SqlText(KeyD_Template.M91_configname) & "'"
                lstrSQL = lstrSQL & " Order by  number"
            Case "141"
                lstrSQL = lstrSQL & " Where configname = '" & SqlText(KeyD_Template.M91_configname) & "'"
                lstrSQL = lstrSQL & " and   yobi13 <> '99' "
                lstrSQL = lstrSQL & " Order by  number"
            Case "142"
                lstrSQL = lstrSQL & " Where configname = '" & SqlText(KeyD_Template.M91_configname) & "'"
                lstrSQL = lstrSQL & " Order by  number"
            Case "15"   'デバイス名指定
                lstrSQL = lstrSQL & " Where configname = '" & SqlText(KeyD_Template.M91_configname) & "'"
                ' An empty string drops the devicechange filter. Unlike mode 161 this tests the
                ' value without Trim, so a value of only spaces still filters.
                If (w_deviceChange <> "") Then
                    lstrSQL = lstrSQL & " and   devicechange = '" & SqlText(w_deviceChange) & "'"
                End If
                lstrSQL = lstrSQL & " Order by  value ,number"
            Case "151"   'デバイス名指定
                lstrSQL = lstrSQL & " WHERE configname = '" & SqlText(KeyD_Template.M91_configname) & "'"
                lstrSQL &= " AND yobi3 = '" & SqlText(KeyD_Template.M91_Yobi(3)) & "'"
            Case "16"   ''2022/03/10
                ' LIKE with a trailing % is a prefix match: a key of "AB" matches "AB" and "ABC"
                ' but not "XAB".
                lstrSQL = lstrSQL & " Where configname LIKE '" & SqlText(KeyD_Template.M91_configname) & "%'"
                lstrSQL = lstrSQL & " Order by  number ,line"
            Case "161"   'デバイス名指定 ''2022/03/31
                lstrSQL = lstrSQL & " Where configname LIKE '" & SqlText(KeyD_Template.M91_configname) & "%'"
                If (Trim(w_deviceChange) <> "") Then
                    lstrSQL = lstrSQL & " and   devicechange = '" & SqlText(w_deviceChange) & "'"
                End If
                lstrSQL = lstrSQL & " Order by  number ,line"
            Case "17"   'configname 指定 改ページ用------------------------
                lstrSQL = lstrSQL & " Where configname = '" & SqlText(KeyD_Template.M91_configname) & "'"
                lstrSQL = lstrSQL & " Order by  line "
            Case "18"   ''2022/01/05
                lstrSQL = lstrSQL & " Where configname LIKE '" & SqlText(KeyD_Template.M91_configname) & "%'"
                lstrSQL = lstrSQL & " Order by  line"
            Case "19"
                lstrSQL = lstrSQL & " Where configname  = '" & SqlText(KeyD_Template.M91_configname) & "'"
                ' devicechange '0' with number 0 narrows the result to the single management row
                ' for this configname.
                lstrSQL = lstrSQL & " and   devicechange = '0' "                '管理用1レコード目だけ
                lstrSQL = lstrSQL & " AND   number = 0"
            Case "21"
                lstrSQL = lstrSQL & " Where configname  = '" & SqlText(KeyD_Template.M91_configname) & "'"
                lstrSQL = lstrSQL & " and   value = '" & SqlText(KeyD_Template.M91_value) & "'"
            Case "22"
                lstrSQL = lstrSQL & " Where line  = " & KeyD_Template.M91_line
            Case "23"   'デバイス検索用 configname LIKE 指定
                lstrSQL = lstrSQL & " Where configname LIKE '" & SqlText(KeyD_Template.M91_configname) & "%'"
                lstrSQL = lstrSQL & " Order by  value ,number"
            Case "24"  'GenTemplate 用 グループデバイスのみ
                lstrSQL = lstrSQL & " Where configname LIKE '" & SqlText(KeyD_Template.M91_configname) & "%'"
                lstrSQL = lstrSQL & " AND   number <= 0"
                lstrSQL = lstrSQL & " Order by  number ,line"

            Case "31"   '機器連携テンプレート取得
                lstrSQL = lstrSQL & " Where devicechange = 'D' "
                ' Because of Trim, a blank or space-only Yobi(20) searches for NULL rather than
                ' for an empty string.
                If Trim(KeyD_Template.M91_Yobi(20)) = "" Then
                    lstrSQL = lstrSQL & " AND   yobi20 is NULL "
                Else
                    lstrSQL = lstrSQL & " AND   yobi20 = '" & SqlText(KeyD_Template.M91_Yobi(20)) & "'"
                End If
                lstrSQL = lstrSQL & " Order by  number ,line"
        End Select

        Try
            ' On failure the code jumps to EndProc rather than returning, so the connection is
            ' still closed. Template_Cnt is set to -1 on this path.
            lobjConfig.Open(lstrSQL, cnn, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        Catch ex As Exception
            Template_Cnt = -1
            MsgBox("設定マスタが参照できません。" & vbCrLf &
                   "設定マスタを確認して下さい。")
            GoTo EndProc        'return は使わない
        End Try


        Try
            Erase 設定Array
            ' An empty result leaves the return value at "NG" and the count at -1.
            If lobjConfig.EOF Then
                Template_Cnt = -1
                lobjConfig.Close()
                GoTo EndProc        'return は使わない
            End If
            設定Array = lobjConfig.GetRows(-1, , 設定Field)
        Catch ex As Exception
            ' A failure in GetRows is handled the same way as an empty result.
            Template_Cnt = -1
            lobjConfig.Close()
            GoTo EndProc        'return は使わない
        End Try

        '画面に表示するデータの取得
        w_cnt = 0
        w_cnt = UBound(設定Array, 2)
        For w_cnt = 0 To UBound(設定Array, 2)
            Try
                ' Grows the buffer by one element per row and keeps the rows already copied.
                ReDim Preserve Back_Template(w_cnt)

                With Back_Template(w_cnt)
                    .M91_configname = Type_Null(設定Array(0, w_cnt))
                    ' Type_Null_Su turns a null number into 0, while Type_Null turns the other
                    ' null columns into "".
                    .M91_number = CDec(Type_Null_Su(設定Array(1, w_cnt)))
                    .M91_value = Type_Null(設定Array(2, w_cnt))
                    .M91_remarks = Type_Null(設定Array(3, w_cnt))  '備考
                    .M91_line = CDec(Type_Null(設定Array(ps_Line, w_cnt)))  'line
                    .M91_devicechange = Type_Null(設定Array(ps_deviceChange, w_cnt))  'devicechange
                    ' Index 0 is left blank so that index N lines up with column yobiN, which sits
                    ' at position 3 + N.
                    ReDim .M91_Yobi(50)
                    .M91_Yobi(0) = ""
                    For icnt As Integer = 1 To 50
                        .M91_Yobi(icnt) = Type_Null(設定Array(3 + icnt, w_cnt))
                    Next
                    .M91_adddate = Type_Null(設定Array(ps_登録日付, w_cnt))
                    .M91_addid = Type_Null(設定Array(ps_登録者, w_cnt))
                    .M91_updatedate = Type_Null(設定Array(ps_修正日付, w_cnt))
                    .M91_updateid = Type_Null(設定Array(ps_修正者, w_cnt))
                    .M91_addterminal = Type_Null(設定Array(ps_登録端末, w_cnt))
                    .M91_updateterminal = Type_Null(設定Array(ps_修正端末, w_cnt))

                    ' This is overwritten on every row, so the function returns the value of the
                    ' last row.
                    TemplateSelect = .M91_value
                End With
            Catch ex As Exception
                ' A conversion error in any row turns the whole call into "NG" with the count at
                ' -1, but the rows already copied stay in Back_Template.
                TemplateSelect = "NG"
                Template_Cnt = -1

                lobjConfig.Close()
                GoTo EndProc        'return は使わない

            End Try
        Next
        ' After the loop, VB leaves the counter one past the upper bound: with three rows (UBound
        ' 2), w_cnt ends at 3 and Template_Cnt at 2.
        Template_Cnt = w_cnt - 1
        lobjConfig.Close()

' Every path, whether it succeeds or fails, ends here to disconnect.
EndProc:
        Call clsDB.DB_Disconnect(cnn) '切断
        clsDB = Nothing

    End Function
    ''' <summary>
    ''' Builds the 62-name list used by GetRows. Erase and ReDim make a repeat call start from an
    ''' empty list.
    ''' </summary>
    Public Sub TemplateFieldSet()

        Erase 設定Field
        ReDim 設定Field(ps_deviceChange)

        '設定Arrayに対するフィールド名の定義
        設定Field(ps_設定名) = "configname"
        設定Field(ps_連番) = "number"
        設定Field(ps_値) = "value"
        設定Field(ps_備考) = "remarks"
        設定Field(ps_Line) = "line"
        設定Field(ps_deviceChange) = "devicechange"

        For icnt As Integer = 1 To 50
            設定Field(3 + icnt) = "yobi" & icnt
        Next
        設定Field(ps_登録日付) = "adddate"
        設定Field(ps_登録者) = "addid"
        設定Field(ps_修正日付) = "updatedate"
        設定Field(ps_修正者) = "updateid"
        設定Field(ps_登録端末) = "addterminal"
        設定Field(ps_修正端末) = "updateterminal"

    End Sub

    ''' <summary>
    ''' Loads each distinct configname into Back_Template in alphabetical order, setting only
    ''' M91_configname. It returns "OK" if at least one name was found; otherwise it returns "NG"
    ''' with Template_Cnt at -1.
    ''' </summary>
    Public Function ConfignameGroup() As String
        Dim w_cnt As Short
        Dim clsDB As ClassDB = New ClassDB
        Call clsDB.DB_Connect(cnn, HiKg, HiKan) '利用者マスタオープン

        ConfignameGroup = "NG"
        Erase Back_Template

        lstrSQL = "select"
        lstrSQL &= "        DISTINCT configname as cname  "
        lstrSQL &= " from   M91_Template "
        lstrSQL &= " Order by  configname  "
        Try
            lobjConfig.Open(lstrSQL, cnn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        Catch
            Call clsDB.DB_Disconnect(cnn) '切断
            Throw
        End Try

        w_cnt = 0

        Do Until lobjConfig.EOF = True
            ReDim Preserve Back_Template(w_cnt)
            Back_Template(w_cnt).M91_configname = Type_Null(lobjConfig.Fields("cname").Value)
            ConfignameGroup = "OK"
            w_cnt += 1
            lobjConfig.MoveNext()
        Loop

        Template_Cnt = w_cnt - 1
        lobjConfig.Close()

        Call clsDB.DB_Disconnect(cnn) '切断
        clsDB = Nothing

    End Function

    '更新処理-------------------------------------------------------------------------
    Public Sub TemplateInsert(ByVal Data_Template As TYPE_Template)
        ' Inserts one row by column position, not by column name: devicechange, configname,
        ' number, value, remarks, line, yobi1 to yobi50, adddate, addid, addterminal, updatedate,
        ' updateid, updateterminal. The table's column order must match this order, and M91_Yobi
        ' must hold indexes 1 to 50.
        Dim clsDB As ClassDB = New ClassDB
        Call clsDB.DB_Connect(cnn, HiKg, HiKan) '利用者マスタオープン

        lstrSQL = ""
        lstrSQL = lstrSQL & "Insert into M91_Template "
        lstrSQL = lstrSQL & " values ("
        lstrSQL &= " '" & SqlText(Data_Template.M91_devicechange) & "'"    '20181120追加
        lstrSQL = lstrSQL & ",'" & SqlText(Data_Template.M91_configname) & "'"
        ' number and line are joined in as unquoted numeric text.
        lstrSQL = lstrSQL & "," & Data_Template.M91_number
        lstrSQL = lstrSQL & ",'" & SqlText(Data_Template.M91_value) & "'"
        lstrSQL = lstrSQL & ",'" & SqlText(Data_Template.M91_remarks) & "'"
        lstrSQL = lstrSQL & "," & Data_Template.M91_line 'Line
        For icnt As Integer = 1 To 50
            lstrSQL = lstrSQL & ",'" & SqlText(Data_Template.M91_Yobi(icnt)) & "'"
        Next
        lstrSQL = lstrSQL & ",'" & SqlText(Data_Template.M91_adddate) & "'"
        lstrSQL = lstrSQL & ",'" & SqlText(Data_Template.M91_addid) & "'"
        lstrSQL = lstrSQL & ",'" & SqlText(Data_Template.M91_addterminal) & "'"
        lstrSQL = lstrSQL & ",'" & SqlText(Data_Template.M91_updatedate) & "'"
        lstrSQL = lstrSQL & ",'" & SqlText(Data_Template.M91_updateid) & "'"
        lstrSQL = lstrSQL & ",'" & SqlText(Data_Template.M91_updateterminal) & "'"
        lstrSQL = lstrSQL & " )"
        Try
            ' The INSERT runs through Recordset.Open. The Finally disconnects whether it succeeds
            ' or not, and any error still reaches the caller.
            lobjConfig.Open(lstrSQL, cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Finally
            Call clsDB.DB_Disconnect(cnn) '切断
        End Try
        clsDB = Nothing
    End Sub
    ''' <summary>
    ''' First half of an update. It opens the caller's recordset, whose parameter hides the class
    ''' field, on the row with the given line. It returns "OK" and leaves the connection open for
    ''' TemplateUpdate, or returns "NG" after disconnecting when no row matches. Wk_Line is passed
    ''' ByRef but is not changed.
    ''' </summary>
    Public Function TemplateUpdate_Open(ByRef Wk_Line As Decimal, ByRef lobjConfig As ADODB.Recordset) As String

        Dim clsDB As ClassDB = New ClassDB
        Call clsDB.DB_Connect(cnn, HiKg, HiKan) '利用者マスタオープン

        lstrSQL = "select * from M91_Template"
        lstrSQL = lstrSQL & " Where line = " & Wk_Line
        Try
            lobjConfig.Open(lstrSQL, cnn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        Catch
            Call clsDB.DB_Disconnect(cnn) '切断
            Throw
        End Try

        If lobjConfig.EOF Then
            TemplateUpdate_Open = "NG"
            Call clsDB.DB_Disconnect(cnn) '切断
        Else    '複数レコードない前提
            TemplateUpdate_Open = "OK"
        End If


    End Function
    ''' <summary>
    ''' Second half of an update. It writes every field of Data_Template into the current row of the
    ''' recordset that TemplateUpdate_Open left open, saves the row with Update, and then
    ''' disconnects even if Update throws.
    ''' </summary>
    Public Sub TemplateUpdate(ByVal Data_Template As TYPE_Template, ByRef lobjConfig As ADODB.Recordset)
        Dim clsDB As ClassDB = New ClassDB

        lobjConfig.Fields("configname").Value = Data_Template.M91_configname
        lobjConfig.Fields("number").Value = Data_Template.M91_number
        lobjConfig.Fields("value").Value = Data_Template.M91_value
        lobjConfig.Fields("remarks").Value = Data_Template.M91_remarks
        ' line is written as well, so the row can end up under a different line value than the one
        ' it was opened by.
        lobjConfig.Fields("line").Value = Data_Template.M91_line
        lobjConfig.Fields("devicechange").Value = Data_Template.M91_devicechange
        For iCnt As Integer = 1 To 50
            lobjConfig.Fields("yobi" & iCnt).Value = Data_Template.M91_Yobi(iCnt)
        Next
        lobjConfig.Fields("adddate").Value = Data_Template.M91_adddate
        lobjConfig.Fields("addid").Value = Data_Template.M91_addid
        lobjConfig.Fields("addterminal").Value = Data_Template.M91_addterminal
        lobjConfig.Fields("updatedate").Value = Data_Template.M91_updatedate
        lobjConfig.Fields("updateid").Value = Data_Template.M91_updateid
        lobjConfig.Fields("updateterminal").Value = Data_Template.M91_updateterminal

        Try
            lobjConfig.Update()
        Finally
            Call clsDB.DB_Disconnect(cnn) '切断
        End Try
        clsDB = Nothing

    End Sub
    ''' <summary>
    ''' Resets a record to blanks and zeros and allocates M91_Yobi as 0 to 50, which TemplateInsert,
    ''' TemplateUpdate and select modes 151 and 31 need.
    ''' </summary>
    Public Sub TemplateClear(ByRef DataName As TYPE_Template)
        'Template初期化

        DataName.M91_configname = "" '設定名
        DataName.M91_number = 0 '項目No
        DataName.M91_value = "" '設定内容
        DataName.M91_remarks = "" '備考
        DataName.M91_line = 0
        DataName.M91_devicechange = ""

        ReDim DataName.M91_Yobi(50)
        For iCnt As Integer = 0 To 50
            DataName.M91_Yobi(iCnt) = ""
        Next

        DataName.M91_adddate = ""
        DataName.M91_addid = ""
        DataName.M91_updatedate = ""
        DataName.M91_updateid = ""
        DataName.M91_addterminal = ""
        DataName.M91_updateterminal = ""

        ReDim DataName.M91_Yobi(50)
        For iCnt As Integer = 0 To 50
            DataName.M91_Yobi(iCnt) = ""
        Next

    End Sub
    ''' <summary>
    ''' Deletes every row with the given line and returns "OK". On failure it shows a message and
    ''' returns "NG" instead of throwing, and the connection is closed in both cases.
    ''' </summary>
    Public Function TemplateDelete(ByVal Wk_Line As Decimal) As String
        TemplateDelete = "NG"

        Dim clsDB As ClassDB = New ClassDB
        Call clsDB.DB_Connect(cnn, HiKg, HiKan) '利用者マスタオープン

        lstrSQL = "Delete from M91_Template"
        lstrSQL = lstrSQL & " Where line = " & Wk_Line
        Try
            cnn.Execute(lstrSQL)
            TemplateDelete = "OK"
        Catch ex As Exception
            Call MsgBox("設定データの削除に失敗しました。", vbOKOnly, "処理中止")
        End Try

        Call clsDB.DB_Disconnect(cnn) '切断

    End Function
    ''' <summary>
    ''' Turns DBNull into "" and passes any other value through unchanged.
    ''' </summary>
    Private Function Type_Null(ByVal item As Object) As Object

        If IsDBNull(item) = False Then
            Type_Null = item
        Else
            Type_Null = ""
        End If
        Exit Function

    End Function
    ''' <summary>
    ''' Numeric counterpart of Type_Null: DBNull becomes 0 and any other value is passed through
    ''' unchanged.
    ''' </summary>
    Private Function Type_Null_Su(ByVal item As Object) As Object

        If IsDBNull(item) = True Then
            Type_Null_Su = 0
        Else
            Type_Null_Su = item
        End If
        Exit Function

    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a '...' SQL literal: a'b becomes a''b.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Reports whether M91_Template has a column with this name, ignoring case. Any connection or
    ''' query error gives False, and the Finally disconnects either way. mdbNameOption is passed on
    ''' to DB_Connect.
    ''' </summary>
    Public Function ExistField(ByVal fieldName As String, Optional ByVal mdbNameOption As String = "") As Boolean

        Dim flag As Boolean = False
        Dim clsDB As ClassDB = New ClassDB
        Try
            clsDB.DB_Connect(cnn, HiKg, HiKan, mdbNameOption) '利用者マスタオープン
            Dim rcdSet As ADODB.Recordset = cnn.Execute("SELECT * FROM M91_Template ")
            For Each fld In rcdSet.Fields
                If fld.Name.ToString.ToLower = fieldName.ToLower Then
                    flag = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            flag = False
        Finally '切断
            clsDB.DB_Disconnect(cnn)
        End Try

        Return flag

    End Function
End Class

''' <summary>
''' テンプレートの検索モード（ClassTemplate.TemplateSelect の R_Mode）
''' </summary>
Public Enum Item_ID
    ''' <summary>
    ''' TemplateSelect takes R_Mode as a String, and these numbers correspond to its "14" and "15"
    ''' cases.
    ''' </summary>
    M91_CONFIGNAME = 14     'configname 指定 number順
    M91_CONFIG = 15         'configname（＋devicechange）指定
End Enum
