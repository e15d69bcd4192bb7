Imports System.IO
Imports DevClassLib
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh copy of the shipped data for one test: a root folder with DEFAULT_W.ini and data\ (the
''' databases made from data\*.sql, the Excel templates), and a working folder four levels below it,
''' as the program runs from 003_PersonWorkExec\src\bin\Debug. The settings are read as the program
''' reads them (ClassCommon.Get_Defalut_Read("..\..\..\..\DEFAULT_W.ini")).
''' </summary>
Public Class TestPlace
    Implements IDisposable

    ''' <summary>
    ''' Shared, so the solution folder is searched once for all tests; DEFAULT_W.ini, the Excel
    ''' templates and the SQL scripts are all copied or read from there.
    ''' </summary>
    Public Shared ReadOnly RepoRoot As String = FindRepoRoot()
    Public ReadOnly Root As String
    Public ReadOnly WorkDir As String
    ''' <summary>
    ''' Captured when the field is initialised, before the constructor changes the current
    ''' directory, so Dispose can restore it.
    ''' </summary>
    Private ReadOnly OldDir As String = Environment.CurrentDirectory

    Public Sub New()
        ' A new GUID-named folder under the temp path keeps each test's databases and settings
        ' apart.
        Root = Path.Combine(Path.GetTempPath(), "pw-test-" & Guid.NewGuid.ToString("N"))
        ' Four levels below Root, so ..\..\..\..\DEFAULT_W.ini from this folder reaches Root's
        ' copy.
        WorkDir = Path.Combine(Root, "003_PersonWorkExec", "src", "bin", "Debug")
        Directory.CreateDirectory(WorkDir)
        File.Copy(Path.Combine(RepoRoot, "DEFAULT_W.ini"), Path.Combine(Root, "DEFAULT_W.ini"))
        Dim data As String = Path.Combine(Root, "data")
        Directory.CreateDirectory(data)
        CopyFolder(Path.Combine(RepoRoot, "data", "Excel"), Path.Combine(data, "Excel"))
        ' Schema then seed run in that order into a new SQLite file, which opening the connection
        ' creates, despite the .mdb name.
        CreateDb(Path.Combine(data, "PersonWork.mdb"), "schema.sql", "seed.sql")
        CreateDb(Path.Combine(data, "Phone.mdb"), "phone-schema.sql", "phone-seed.sql")
        ' Must come before Get_Defalut_Read, whose relative path is resolved against the current
        ' directory.
        Environment.CurrentDirectory = WorkDir
        Assert.Equal("OK", New ClassCommon().Get_Defalut_Read("..\..\..\..\DEFAULT_W.ini"))
    End Sub

    Public ReadOnly Property DataDir As String
        Get
            Return Path.Combine(Root, "data")
        End Get
    End Property

    ''' <summary>
    ''' Runs a query on the test's main database and returns the first column of each row.
    ''' </summary>
    Public Function Query(sql As String, Optional dbName As String = "PersonWork.mdb") As List(Of Object)
        Dim result As New List(Of Object)
        ' A new connection per call, closed before returning; only column 0 of each row is kept,
        ' so callers concatenate what they need into one column.
        Using cnn As New SqliteConnection("Data Source=" & Path.Combine(DataDir, dbName) & ";Version=3;")
            cnn.Open()
            Using cmd As New SqliteCommand(sql, cnn), reader = cmd.ExecuteReader()
                While reader.Read()
                    result.Add(reader.GetValue(0))
                End While
            End Using
        End Using
        Return result
    End Function

    Public Sub Execute(sql As String, Optional dbName As String = "PersonWork.mdb")
        Using cnn As New SqliteConnection("Data Source=" & Path.Combine(DataDir, dbName) & ";Version=3;")
            cnn.Open()
            Using cmd As New SqliteCommand(sql, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Sub CreateDb(file As String, ParamArray scripts() As String)
        Using cnn As New SqliteConnection("Data Source=" & file & ";Version=3;")
            cnn.Open()
            For Each script In scripts
                ' Each script file runs as a single command text, so it may hold several
                ' statements.
                Using cmd As New SqliteCommand(IO.File.ReadAllText(Path.Combine(RepoRoot, "data", script)), cnn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Private Shared Sub CopyFolder(src As String, dst As String)
        ' A missing source folder is skipped; only files directly inside it are copied, not
        ' subfolders.
        If Not Directory.Exists(src) Then Return
        Directory.CreateDirectory(dst)
        For Each f In Directory.GetFiles(src)
            File.Copy(f, Path.Combine(dst, Path.GetFileName(f)))
        Next
    End Sub

    Private Shared Function FindRepoRoot() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(dir, "PersonWork.sln"))
            ' TrimEnd is needed because GetDirectoryName of a path ending in a separator returns
            ' that same folder, so the loop would not climb.
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Return dir
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Restored first, so the test folder is no longer the current directory; if the delete
        ' still fails, the folder is left without failing the test.
        Environment.CurrentDirectory = OldDir
        Try
            Directory.Delete(Root, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
