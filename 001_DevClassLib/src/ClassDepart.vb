''' <summary>
''' 部署マスタ（M10_Depart）クラス。
''' </summary>
Public Class ClassDepart

    Public Structure TYPE_Depart
        Dim M10_departcode As String    '部署コード
        Dim M10_departname As String    '部署名
        Dim M10_yobi1 As String
    End Structure
    Private Back_Depart() As TYPE_Depart
    Private Depart_Cnt As Short = -1

    Private cnn As ADODB.Connection
    Private HiKg As String
    Private HiKan As String

    ''' <summary>
    ''' 13:部署を line 順に読む（departCode を渡せばその部署だけ）。見つかれば "OK"。
    ''' </summary>
    Public Function DepartSelect(ByVal mode As Integer, Optional ByVal departCode As String = "",
                                 Optional ByVal key2 As String = "", Optional ByVal key3 As String = "") As String
        DepartSelect = "NG"
        Erase Back_Depart
        Depart_Cnt = -1
        If mode <> 13 Then Exit Function

        Dim sql As String = "SELECT * FROM M10_Depart"
        Dim params As New List(Of Object)
        If departCode <> "" Then
            sql &= " WHERE departcode = ?"
            params.Add(departCode)
        End If
        sql &= " ORDER BY line, departcode"

        Dim clsDB As New ClassDB
        Dim rs As New ADODB.Recordset
        Try
            clsDB.DB_Connect(cnn, HiKg, HiKan)
            rs.Open(clsDB.NewCommand(cnn, sql, params.ToArray), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Dim w_cnt As Integer = 0
            Do Until rs.EOF
                ReDim Preserve Back_Depart(w_cnt)
                Back_Depart(w_cnt).M10_departcode = Type_Null(rs.Fields("departcode").Value)
                Back_Depart(w_cnt).M10_departname = Type_Null(rs.Fields("departname").Value)
                Back_Depart(w_cnt).M10_yobi1 = Type_Null(rs.Fields("yobi1").Value)
                w_cnt += 1
                rs.MoveNext()
            Loop
            rs.Close()
            Depart_Cnt = CShort(w_cnt - 1)
            If w_cnt > 0 Then DepartSelect = "OK"
        Catch ex As Exception
            MsgBox("部署マスタが参照できません。" & vbCrLf & ex.Message)
        Finally
            clsDB.DB_Disconnect(cnn)
        End Try
    End Function

    Public Function GetDepart_Cnt() As Short
        Return Depart_Cnt
    End Function

    Public Function Get_Back_Depart(ByVal i As Integer) As TYPE_Depart
        Return Back_Depart(i)
    End Function

    Private Function Type_Null(ByVal item As Object) As String
        If IsDBNull(item) Then Return ""
        Return CStr(item)
    End Function
End Class
