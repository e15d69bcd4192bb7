' Stand-in for Microsoft's ADO library (ADODB), which no package serves on this machine.
' Only the members PersonWork calls are here. The work is handed on to SQLite through
' Mono.Data.Sqlite: the "MDB" file named by "Data Source=" in the connection string is a SQLite
' database file. Jet's "SELECT TOP n" is sent to SQLite as "... LIMIT n".
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

''' <summary>
''' Every query runs to its end when it is opened, and its rows are held in memory. CursorType and
''' LockType are stored but never consulted, so Update writes even on an adLockReadOnly recordset,
''' where ADO raises an error.
''' </summary>
Public Enum CursorTypeEnum
    adOpenUnspecified = -1
    adOpenForwardOnly = 0
    adOpenKeyset = 1
    adOpenDynamic = 2
    adOpenStatic = 3
End Enum

Public Enum LockTypeEnum
    adLockUnspecified = -1
    adLockReadOnly = 1
    adLockPessimistic = 2
    adLockOptimistic = 3
    adLockBatchOptimistic = 4
End Enum

Public Enum CommandTypeEnum
    adCmdUnspecified = -1
    adCmdText = 1
End Enum

Public Enum ParameterDirectionEnum
    adParamInput = 1
End Enum

Public Enum DataTypeEnum
    adInteger = 3
    adVarWChar = 202
End Enum

Public Class Connection
    Public Property ConnectionString As String = ""
    Friend Db As SqliteConnection

    Public Sub Open(Optional ConnectionString As String = "")
        If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
        Dim m = Regex.Match(Me.ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase)
        Dim file As String = m.Groups(1).Value.Trim()
        If Path.DirectorySeparatorChar = "/"c Then file = file.Replace("\", "/")
        If Not m.Success OrElse Not IO.File.Exists(file) Then
            Throw New IOException("ファイル '" & file & "' が見つかりません。")
        End If
        Db = New SqliteConnection("Data Source=" & file & ";Version=3;")
        Db.Open()
    End Sub

    Public Sub Close()
        If Db IsNot Nothing Then Db.Close()
        Db = Nothing
    End Sub

    ''' <summary>
    ''' Only CommandText is taken. ADO's Connection.Execute also has RecordsAffected and Options
    ''' arguments, and these are not offered here.
    ''' </summary>
    Public Function Execute(CommandText As String) As Recordset
        Dim rs As New Recordset
        rs.Run(CommandText, Me, Nothing)
        Return rs
    End Function
End Class

Public Class Parameter
    Public Property Name As String
    Public Property Value As Object
End Class

Public Class Parameters
    Friend ReadOnly List As New List(Of Parameter)
    Public Sub Append(Obj As Parameter)
        List.Add(Obj)
    End Sub
End Class

Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandText As String = ""
    Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdText
    Public ReadOnly Property Parameters As New Parameters

    ''' <summary>
    ''' Type, Direction and Size are ignored here, unlike ADO, which uses them to type the
    ''' parameter. Only Value is bound, by position, and Name plays no part.
    ''' </summary>
    Public Function CreateParameter(Optional Name As String = "", Optional Type As DataTypeEnum = DataTypeEnum.adVarWChar,
                                    Optional Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput,
                                    Optional Size As Integer = 0, Optional Value As Object = Nothing) As Parameter
        Return New Parameter With {.Name = Name, .Value = Value}
    End Function

    Public Function Execute() As Recordset
        Dim rs As New Recordset
        rs.Run(CommandText, ActiveConnection, Parameters.List)
        Return rs
    End Function
End Class

Public Class Field
    Private ReadOnly Owner As Recordset
    Private ReadOnly Index As Integer
    Friend Sub New(owner As Recordset, index As Integer)
        Me.Owner = owner
        Me.Index = index
    End Sub
    Public ReadOnly Property Name As String
        Get
            Return Owner.Names(Index)
        End Get
    End Property
    Public Property Value As Object
        Get
            Return Owner.CurrentRow()(Index)
        End Get
        Set(value As Object)
            Owner.CurrentRow()(Index) = If(value, DBNull.Value)
        End Set
    End Property
End Class

Public Class Fields
    Implements IEnumerable
    Private ReadOnly Owner As Recordset
    Friend Sub New(owner As Recordset)
        Me.Owner = owner
    End Sub
    Default Public ReadOnly Property Item(Index As Object) As Field
        Get
            Return New Field(Owner, Owner.IndexOf(Index))
        End Get
    End Property
    Public ReadOnly Property Count As Integer
        Get
            Return Owner.Names.Count
        End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Enumerable.Range(0, Count).Select(Function(i) New Field(Owner, i)).GetEnumerator()
    End Function
End Class

Public Class Recordset
    Public Property CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly
    Public Property LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly
    Public Property ActiveConnection As Connection
    Friend Names As New List(Of String)
    Private Rows As New List(Of Object())
    Private Originals As New List(Of Object())
    Private Position As Integer
    Private Table As String

    ''' <summary>
    ''' Options is ignored, unlike ADO, where it tells how Source is read (adCmdText, adCmdTable and
    ''' so on). Here Source is always run as SQL text or as the given Command.
    ''' </summary>
    Public Sub Open(Source As Object, Optional ActiveConnection As Object = Nothing,
                    Optional CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified,
                    Optional LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified, Optional Options As Integer = -1)
        If CursorType <> CursorTypeEnum.adOpenUnspecified Then Me.CursorType = CursorType
        If LockType <> LockTypeEnum.adLockUnspecified Then Me.LockType = LockType
        If ActiveConnection IsNot Nothing Then Me.ActiveConnection = ActiveConnection
        Dim cmd = TryCast(Source, Command)
        If cmd IsNot Nothing Then
            Run(cmd.CommandText, If(cmd.ActiveConnection, Me.ActiveConnection), cmd.Parameters.List)
        Else
            Run(CStr(Source), Me.ActiveConnection, Nothing)
        End If
    End Sub

    Friend Sub Run(sql As String, cnn As Connection, params As List(Of Parameter))
        If cnn Is Nothing OrElse cnn.Db Is Nothing Then Throw New InvalidOperationException("接続が開かれていません。")
        ActiveConnection = cnn
        Dim top = Regex.Match(sql, "^\s*SELECT\s+TOP\s+(\d+)\s", RegexOptions.IgnoreCase)
        If top.Success Then sql = "SELECT " & sql.Substring(top.Length) & " LIMIT " & top.Groups(1).Value
        Dim from = Regex.Match(sql, "\bFROM\s+\[?(\w+)\]?", RegexOptions.IgnoreCase)
        Table = If(from.Success, from.Groups(1).Value, "")
        Names.Clear() : Rows.Clear() : Originals.Clear() : Position = 0
        Using sc As New SqliteCommand(sql, cnn.Db)
            If params IsNot Nothing Then
                For Each p In params
                    sc.Parameters.Add(New SqliteParameter With {.Value = ToDb(p.Value)})
                Next
            End If
            Using reader = sc.ExecuteReader()
                For i = 0 To reader.FieldCount - 1
                    Names.Add(reader.GetName(i))
                Next
                While reader.Read()
                    Dim row(reader.FieldCount - 1) As Object
                    For i = 0 To reader.FieldCount - 1
                        row(i) = ReadValue(reader, i)
                    Next
                    Rows.Add(row)
                    Originals.Add(CType(row.Clone(), Object()))
                End While
            End Using
        End Using
    End Sub

    Private Shared Function ReadValue(reader As SqliteDataReader, i As Integer) As Object
        If reader.IsDBNull(i) Then Return DBNull.Value
        Try
            Return reader.GetValue(i)
        Catch ex As Exception
            ' A value stored against its column's declared type (text in a numeric column).
            Return Convert.ToString(DirectCast(reader, IDataRecord).GetValue(i))
        End Try
    End Function

    Private Shared Function ToDb(value As Object) As Object
        If value Is Nothing Then Return DBNull.Value
        If TypeOf value Is Decimal Then Return CDbl(value)
        Return value
    End Function

    Friend Function IndexOf(index As Object) As Integer
        If TypeOf index Is String Then
            Dim i = Names.FindIndex(Function(n) String.Equals(n, CStr(index), StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Throw New ArgumentException("項目 '" & CStr(index) & "' がありません。")
            Return i
        End If
        Return CInt(index)
    End Function

    Friend Function CurrentRow() As Object()
        If EOF Then Throw New InvalidOperationException("BOF または EOF です。")
        Return Rows(Position)
    End Function

    Public ReadOnly Property Fields As New Fields(Me)

    Public ReadOnly Property EOF As Boolean
        Get
            Return Position >= Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' There is no check at EOF: Position just grows and EOF stays True. ADO raises an error when
    ''' MoveNext is called with EOF already True.
    ''' </summary>
    Public Sub MoveNext()
        Position += 1
    End Sub

    ''' <summary>
    ''' Returns the remaining rows as (field, row), in the order of FieldList when given.
    ''' </summary>
    Public Function GetRows(Optional Rows As Integer = -1, Optional Start As Object = Nothing, Optional FieldList As Object = Nothing) As Object(,)
        ' Start is ignored, unlike ADO, where a bookmark there chooses the first row. Rows are
        ' always taken from the current position.
        Dim cols As Integer() = If(FieldList Is Nothing, Enumerable.Range(0, Names.Count).ToArray(),
            CType(FieldList, IEnumerable).Cast(Of Object)().Select(Function(f) IndexOf(f)).ToArray())
        Dim take = Me.Rows.Count - Position
        If Rows >= 0 AndAlso Rows < take Then take = Rows
        Dim result(cols.Length - 1, take - 1) As Object
        For r = 0 To take - 1
            For c = 0 To cols.Length - 1
                result(c, r) = Me.Rows(Position + r)(cols(c))
            Next
        Next
        Position += take
        Return result
    End Function

    ''' <summary>
    ''' Writes the changed fields of the current row back to its table; the row is found by its
    ''' values as read.
    ''' </summary>
    Public Sub Update()
        Dim row = CurrentRow(), orig = Originals(Position)
        Dim sets As New List(Of String), keys As New List(Of String)
        Using sc As New SqliteCommand("", ActiveConnection.Db)
            For i = 0 To Names.Count - 1
                If Not Equals(row(i), orig(i)) Then
                    sets.Add("[" & Names(i) & "] = ?")
                    sc.Parameters.Add(New SqliteParameter With {.Value = ToDb(row(i))})
                End If
            Next
            If sets.Count = 0 Then Return
            For i = 0 To Names.Count - 1
                keys.Add("[" & Names(i) & "] IS ?")
                sc.Parameters.Add(New SqliteParameter With {.Value = ToDb(orig(i))})
            Next
            sc.CommandText = "UPDATE [" & Table & "] SET " & String.Join(", ", sets) &
                " WHERE rowid = (SELECT rowid FROM [" & Table & "] WHERE " & String.Join(" AND ", keys) & " LIMIT 1)"
            sc.ExecuteNonQuery()
        End Using
        Originals(Position) = CType(row.Clone(), Object())
    End Sub

    Public Sub Close()
        Names.Clear() : Rows.Clear() : Originals.Clear() : Position = 0
    End Sub
End Class
