''' <summary>
''' 電話帳（電話帳MDB の M01_Phone）クラス。PhoneGetRows のたびに Back_Phone を詰め直す。
''' </summary>
Public Class ClassPhone

    Public Structure Type_Phone
        Public M01_JCode As String          '職員コード
        Public M01_PhoneBook As String      '氏名
        Public M01_Depart As String         '所属
        Public M01_Occupation As String     '職種
        Public M01_KanaName As String       'カナ氏名
        Public M01_PhsInPhone As String     'PHS（内線）
        Public M01_PhsOutPhone As String    'PHS（外線）
    End Structure

    ''' <summary>
    ''' One recordset object is reused by every PhoneGetRows call. It is opened on RequestSql and
    ''' closed again once all rows are read.
    ''' </summary>
    Private RecSetPhone As New ADODB.Recordset
    Private Cnn As ADODB.Connection
    Private HiKg As String
    Private HiKan As String

    ''' <summary>
    ''' Holds the rows from the last PhoneGetRows call at indexes 0 to Record_Count-1. When no row
    ''' was read it stays Nothing after the Erase.
    ''' </summary>
    Public Back_Phone() As Type_Phone
    ''' <summary>
    ''' Must be set before PhoneGetRows is called with mode 0. The query has to return the seven
    ''' columns the read loop asks for, jcode through phsoutphone.
    ''' </summary>
    Public RequestSql As String
    Private Record_Count As Integer

    ''' <summary>
    ''' 0:RequestSql の SQL で検索する。mdbOption は DB_Connect の MDB 指定（"PhoneMdbName" など）。
    ''' 1件以上読めたら "OK"。
    ''' </summary>
    Public Function PhoneGetRows(ByVal mode As Integer, Optional ByVal mdbOption As String = "") As String
        ' Stays "NG" unless at least one row is read without an exception.
        Dim result_Sw As String = "NG"
        ' The array and count are cleared before anything else. A rejected mode or a failed
        ' connection then leaves no rows from an earlier call behind.
        Erase Back_Phone
        Record_Count = 0
        ' Only mode 0 is handled; any other mode returns "NG" with no rows.
        If mode <> 0 Then Return result_Sw

        Dim classDb As New ClassDB
        Try
            ' If the connection fails, this Return still passes through the Finally block below.
            If classDb.DB_Connect(Cnn, HiKg, HiKan, mdbOption) = False Then Return result_Sw
            RecSetPhone.Open(RequestSql, Cnn)
            Do Until RecSetPhone.EOF
                ' The array grows by one slot per row. For 3 rows it ends with upper bound 2, and
                ' Record_Count is 3.
                ReDim Preserve Back_Phone(Record_Count)
                With Back_Phone(Record_Count)
                    .M01_JCode = Type_Null(RecSetPhone.Fields("jcode").Value)
                    .M01_PhoneBook = Type_Null(RecSetPhone.Fields("phonebook").Value)
                    .M01_Depart = Type_Null(RecSetPhone.Fields("depart").Value)
                    .M01_Occupation = Type_Null(RecSetPhone.Fields("occupation").Value)
                    .M01_KanaName = Type_Null(RecSetPhone.Fields("kananame").Value)
                    .M01_PhsInPhone = Type_Null(RecSetPhone.Fields("phsinphone").Value)
                    .M01_PhsOutPhone = Type_Null(RecSetPhone.Fields("phsoutphone").Value)
                End With
                Record_Count += 1
                RecSetPhone.MoveNext()
            Loop
            RecSetPhone.Close()
            If Record_Count > 0 Then result_Sw = "OK"
        Catch ex As Exception
            MessageBox.Show("電話帳を取得できませんでした。" & vbCrLf & ex.Message, "電話帳", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Only the count is reset here. Rows already copied into Back_Phone before the error
            ' stay in the array, but GetRecordCount reports 0.
            Record_Count = 0
        Finally
            ' Runs on success, on error and on the early return. It disconnects only when a
            ' connection object exists.
            If Cnn IsNot Nothing Then classDb.DB_Disconnect(Cnn)
        End Try
        Return result_Sw
    End Function

    Public Function GetRecordCount() As Integer
        Return Record_Count
    End Function

    ''' <summary>
    ''' The caller must pass i between 0 and GetRecordCount()-1.
    ''' </summary>
    Public Function Get_Back_Phone(ByVal i As Integer) As Type_Phone
        Return Back_Phone(i)
    End Function

    ''' <summary>
    ''' 列名（大文字小文字を区別しない）に当たる項目の値を返す。知らない列名は ""。
    ''' </summary>
    Public Function GetFieldData(ByVal fieldName As String, ByRef recData As Type_Phone) As String
        ' The name is lowercased before matching, so "KanaName" and "kananame" both return
        ' M01_KanaName.
        Select Case fieldName.ToLower
            Case "jcode" : Return recData.M01_JCode
            Case "phonebook" : Return recData.M01_PhoneBook
            Case "depart" : Return recData.M01_Depart
            Case "occupation" : Return recData.M01_Occupation
            Case "kananame" : Return recData.M01_KanaName
            Case "phsinphone" : Return recData.M01_PhsInPhone
            Case "phsoutphone" : Return recData.M01_PhsOutPhone
        End Select
        Return ""
    End Function

    Public Sub PhoneCopy(ByRef srcData As Type_Phone, ByRef dstData As Type_Phone)
        ' Type_Phone is a Structure, so this assignment copies all seven fields into dstData.
        dstData = srcData
    End Sub

    Private Function Type_Null(ByVal item As Object) As String
        ' A database null becomes "", so no field in Back_Phone holds DBNull.
        If IsDBNull(item) Then Return ""
        Return CStr(item)
    End Function
End Class
