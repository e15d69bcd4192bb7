''' <summary>
''' 名称マスタ（M09_Name）クラス。読込のたびに Back_Name を詰め直し、Name_Cnt に最後の添字を置く
''' （-1 は 0 件）。呼出しごとに接続を開いて閉じる。yobiTbl(N) は列 yobiN の写しで、名前付きの
''' M09_yobiN と同じ値を持つ。
''' </summary>
Public Class ClassName
    Private lobjName As New ADODB.Recordset
    Private cnn As ADODB.Connection
    Private HiKg As String
    Private HiKan As String

    Public Const Yobi_Cnt As Integer = 50          '予備項目数

    Public Structure TYPE_Name
        Dim M09_namedivision As String  '名称区分
        Dim M09_namecode As String      '名称コード
        Dim M09_namename As String      '名称
        Dim M09_shortname1 As String
        Dim M09_shortname2 As String
        Dim M09_shortname3 As String
        Dim M09_linkdivision1 As String
        Dim M09_linkdivision2 As String
        Dim M09_line As Decimal         '表示順
        Dim M09_comment As String
        Dim M09_startdate As String
        Dim M09_enddate As String
        Dim M09_yobi1 As String
        Dim M09_yobi2 As String
        Dim M09_yobi3 As String
        Dim M09_yobi4 As String
        Dim M09_yobi5 As String
        Dim M09_yobi31 As String
        Dim M09_yobi32 As String
        Dim M09_yobi33 As String
        Dim M09_yobi34 As String
        Dim M09_yobi35 As String
        Dim M09_yobi36 As String
        Dim M09_yobi37 As String
        Dim M09_yobi38 As String
        Dim M09_adddate As String
        Dim M09_addid As String
        Dim M09_addterminal As String
        Dim M09_updatedate As String
        Dim M09_updateid As String
        Dim M09_updateterminal As String
        Dim yobiTbl() As String         '1～Yobi_Cnt が yobi1～yobi50
    End Structure
    Public Back_Name() As TYPE_Name
    Public KeyD_Name As TYPE_Name
    Private Name_Cnt As Short = -1

    '文字項目の列名（TYPE_Name の M09_列名 と同じ並び）
    Private Shared ReadOnly TextFields As String() = {"namedivision", "namecode", "namename", "shortname1", "shortname2", "shortname3", "linkdivision1", "linkdivision2", "comment", "startdate", "enddate", "adddate", "addid", "addterminal", "updatedate", "updateid", "updateterminal"}

    Public Function GetName_Cnt() As Short
        Return Name_Cnt
    End Function
    Public Function GetRecordCount() As Integer
        Return Name_Cnt + 1
    End Function
    Public Function Get_Back_Name(ByVal i As Integer) As TYPE_Name
        Return Back_Name(i)
    End Function

    ''' <summary>
    ''' 12:名称区分（line順） 120:名称区分（コード順） 13:名称コード＋名称区分
    ''' 131:名称コード＋名称区分の並び（KeyD_Name.M09_namedivision に 'K06','K61' の形で渡す）
    ''' 16:名称区分＋linkdivision1（line順）。見つかれば "OK"、無いか読めなければ "NG"。
    ''' </summary>
    Public Function NameSelect(ByVal mode As Integer) As String
        NameSelect = "NG"
        Erase Back_Name
        Name_Cnt = -1

        Dim sql As String = "SELECT * FROM M09_Name"
        Dim params As New List(Of Object)
        Select Case mode
            Case 12
                sql &= " WHERE namedivision = ? ORDER BY line, namecode"
                params.Add(KeyD_Name.M09_namedivision)
            Case 120
                sql &= " WHERE namedivision = ? ORDER BY namecode"
                params.Add(KeyD_Name.M09_namedivision)
            Case 13
                sql &= " WHERE namecode = ? AND namedivision = ?"
                params.Add(KeyD_Name.M09_namecode)
                params.Add(KeyD_Name.M09_namedivision)
            Case 131
                Dim divisions As String() = KeyD_Name.M09_namedivision.Split(","c)
                sql &= " WHERE namecode = ? AND namedivision IN (" & String.Join(",", divisions.Select(Function(d) "?")) & ") ORDER BY namedivision"
                params.Add(KeyD_Name.M09_namecode)
                params.AddRange(divisions.Select(Function(d) CObj(d.Trim.Trim("'"c))))
            Case 16
                sql &= " WHERE namedivision = ? AND linkdivision1 = ? ORDER BY line, namecode"
                params.Add(KeyD_Name.M09_namedivision)
                params.Add(KeyD_Name.M09_linkdivision1)
            Case Else
                Return "NG"
        End Select

        Dim clsDB As New ClassDB
        Try
            clsDB.DB_Connect(cnn, HiKg, HiKan)
            lobjName.Open(clsDB.NewCommand(cnn, sql, params.ToArray), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Dim w_cnt As Integer = 0
            Do Until lobjName.EOF
                ReDim Preserve Back_Name(w_cnt)
                Back_Name(w_cnt) = ReadRecord(lobjName)
                w_cnt += 1
                lobjName.MoveNext()
            Loop
            lobjName.Close()
            Name_Cnt = CShort(w_cnt - 1)
            If w_cnt > 0 Then NameSelect = "OK"
        Catch ex As Exception
            MsgBox("名称マスタが参照できません。" & vbCrLf & ex.Message)
        Finally
            clsDB.DB_Disconnect(cnn)
        End Try
    End Function

    Private Function ReadRecord(ByVal rs As ADODB.Recordset) As TYPE_Name
        Dim rec As New TYPE_Name
        rec.M09_namedivision = Type_Null(rs.Fields("namedivision").Value)
        rec.M09_namecode = Type_Null(rs.Fields("namecode").Value)
        rec.M09_namename = Type_Null(rs.Fields("namename").Value)
        rec.M09_shortname1 = Type_Null(rs.Fields("shortname1").Value)
        rec.M09_shortname2 = Type_Null(rs.Fields("shortname2").Value)
        rec.M09_shortname3 = Type_Null(rs.Fields("shortname3").Value)
        rec.M09_linkdivision1 = Type_Null(rs.Fields("linkdivision1").Value)
        rec.M09_linkdivision2 = Type_Null(rs.Fields("linkdivision2").Value)
        rec.M09_comment = Type_Null(rs.Fields("comment").Value)
        rec.M09_startdate = Type_Null(rs.Fields("startdate").Value)
        rec.M09_enddate = Type_Null(rs.Fields("enddate").Value)
        rec.M09_adddate = Type_Null(rs.Fields("adddate").Value)
        rec.M09_addid = Type_Null(rs.Fields("addid").Value)
        rec.M09_addterminal = Type_Null(rs.Fields("addterminal").Value)
        rec.M09_updatedate = Type_Null(rs.Fields("updatedate").Value)
        rec.M09_updateid = Type_Null(rs.Fields("updateid").Value)
        rec.M09_updateterminal = Type_Null(rs.Fields("updateterminal").Value)
        rec.M09_line = CDec(Val(Type_Null(rs.Fields("line").Value)))
        ReDim rec.yobiTbl(Yobi_Cnt)
        rec.yobiTbl(0) = ""
        For i As Integer = 1 To Yobi_Cnt
            rec.yobiTbl(i) = Type_Null(rs.Fields("yobi" & i).Value)
        Next
        rec.M09_yobi1 = rec.yobiTbl(1)
        rec.M09_yobi2 = rec.yobiTbl(2)
        rec.M09_yobi3 = rec.yobiTbl(3)
        rec.M09_yobi4 = rec.yobiTbl(4)
        rec.M09_yobi5 = rec.yobiTbl(5)
        rec.M09_yobi31 = rec.yobiTbl(31)
        rec.M09_yobi32 = rec.yobiTbl(32)
        rec.M09_yobi33 = rec.yobiTbl(33)
        rec.M09_yobi34 = rec.yobiTbl(34)
        rec.M09_yobi35 = rec.yobiTbl(35)
        rec.M09_yobi36 = rec.yobiTbl(36)
        rec.M09_yobi37 = rec.yobiTbl(37)
        rec.M09_yobi38 = rec.yobiTbl(38)
        Return rec
    End Function

    ''' <summary>
    ''' すべての項目を "" に、line を 0 にし、yobiTbl を空で確保する。
    ''' </summary>
    Public Sub NameClear(ByRef DataName As TYPE_Name)
        DataName.M09_namedivision = ""
        DataName.M09_namecode = ""
        DataName.M09_namename = ""
        DataName.M09_shortname1 = ""
        DataName.M09_shortname2 = ""
        DataName.M09_shortname3 = ""
        DataName.M09_linkdivision1 = ""
        DataName.M09_linkdivision2 = ""
        DataName.M09_comment = ""
        DataName.M09_startdate = ""
        DataName.M09_enddate = ""
        DataName.M09_adddate = ""
        DataName.M09_addid = ""
        DataName.M09_addterminal = ""
        DataName.M09_updatedate = ""
        DataName.M09_updateid = ""
        DataName.M09_updateterminal = ""
        DataName.M09_line = 0
        DataName.M09_yobi1 = ""
        DataName.M09_yobi2 = ""
        DataName.M09_yobi3 = ""
        DataName.M09_yobi4 = ""
        DataName.M09_yobi5 = ""
        DataName.M09_yobi31 = ""
        DataName.M09_yobi32 = ""
        DataName.M09_yobi33 = ""
        DataName.M09_yobi34 = ""
        DataName.M09_yobi35 = ""
        DataName.M09_yobi36 = ""
        DataName.M09_yobi37 = ""
        DataName.M09_yobi38 = ""
        ReDim DataName.yobiTbl(Yobi_Cnt)
        For i As Integer = 0 To Yobi_Cnt
            DataName.yobiTbl(i) = ""
        Next
    End Sub

    ''' <summary>
    ''' 1件追加する。yobi1～5、yobi31～38 は名前付きの項目から、その他の yobi は yobiTbl から。
    ''' </summary>
    Public Sub NameInsert(ByVal DataName As TYPE_Name)
        Dim yobi(Yobi_Cnt) As String
        For i As Integer = 1 To Yobi_Cnt
            If DataName.yobiTbl IsNot Nothing AndAlso i <= UBound(DataName.yobiTbl) Then yobi(i) = DataName.yobiTbl(i)
        Next
        yobi(1) = DataName.M09_yobi1
        yobi(2) = DataName.M09_yobi2
        yobi(3) = DataName.M09_yobi3
        yobi(4) = DataName.M09_yobi4
        yobi(5) = DataName.M09_yobi5
        yobi(31) = DataName.M09_yobi31
        yobi(32) = DataName.M09_yobi32
        yobi(33) = DataName.M09_yobi33
        yobi(34) = DataName.M09_yobi34
        yobi(35) = DataName.M09_yobi35
        yobi(36) = DataName.M09_yobi36
        yobi(37) = DataName.M09_yobi37
        yobi(38) = DataName.M09_yobi38
        InsertRecord(DataName, yobi)
    End Sub

    ''' <summary>
    ''' 1件追加する。yobi1～yobi50 はすべて yobiTbl から。
    ''' </summary>
    Public Sub NameInsert_T(ByVal DataName As TYPE_Name)
        InsertRecord(DataName, DataName.yobiTbl)
    End Sub

    Private Sub InsertRecord(ByVal DataName As TYPE_Name, ByVal yobi() As String)
        Dim columns As New List(Of String)(TextFields)
        Dim values As New List(Of Object) From {
            If(DataName.M09_namedivision, ""),
            If(DataName.M09_namecode, ""),
            If(DataName.M09_namename, ""),
            If(DataName.M09_shortname1, ""),
            If(DataName.M09_shortname2, ""),
            If(DataName.M09_shortname3, ""),
            If(DataName.M09_linkdivision1, ""),
            If(DataName.M09_linkdivision2, ""),
            If(DataName.M09_comment, ""),
            If(DataName.M09_startdate, ""),
            If(DataName.M09_enddate, ""),
            If(DataName.M09_adddate, ""),
            If(DataName.M09_addid, ""),
            If(DataName.M09_addterminal, ""),
            If(DataName.M09_updatedate, ""),
            If(DataName.M09_updateid, ""),
            If(DataName.M09_updateterminal, "")}
        columns.Add("line")
        values.Add(CInt(DataName.M09_line))
        For i As Integer = 1 To Yobi_Cnt
            columns.Add("yobi" & i)
            values.Add(If(yobi IsNot Nothing AndAlso i <= UBound(yobi), If(yobi(i), ""), ""))
        Next
        Dim sql As String = "INSERT INTO M09_Name (" & String.Join(",", columns) & ") VALUES (" &
            String.Join(",", columns.Select(Function(c) "?")) & ")"
        Dim clsDB As New ClassDB
        clsDB.DB_Connect(cnn, HiKg, HiKan)
        Try
            clsDB.NewCommand(cnn, sql, values.ToArray).Execute()
        Finally
            clsDB.DB_Disconnect(cnn)
        End Try
    End Sub

    Private Function Type_Null(ByVal item As Object) As String
        If IsDBNull(item) OrElse item Is Nothing Then Return ""
        Return CStr(item)
    End Function
End Class
