' Stand-in for Microsoft Excel's COM object model (see Application.vb), handing on to ClosedXML:
' Workbooks (Open) and Workbook (Sheets, ActiveSheet, SaveAs, Close). A workbook is an XLWorkbook
' loaded into memory from the template, so the template file is never held open nor written.

Imports System.IO
Imports ClosedXML.Excel

Public Class Workbooks

    Private ReadOnly _app As Application
    Friend ReadOnly Items As New List(Of Workbook)
    Friend Active As Workbook = Nothing

    Friend Sub New(app As Application)
        _app = app
    End Sub

    ''' <summary>Opens an .xlsx file. ReadOnly only records that the file may not be written back;
    ''' the stand-in never writes to the opened file unless Close(True) asks for it.</summary>
    Public Function Open(Filename As Object, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
        Dim path As String = LocalPath(Filename)
        If Not File.Exists(path) Then Throw New FileNotFoundException("Workbooks.Open: '" & CStr(Filename) & "' could not be found.", path)
        ' Loaded from a copy in memory (kept while the workbook is open, as ClosedXML reads from
        ' it again when saving), so the file itself is not held open.
        Dim ms As New MemoryStream(File.ReadAllBytes(path))
        Dim xl As New XLWorkbook(ms)
        Dim ro As Boolean = [ReadOnly] IsNot Nothing AndAlso CBool([ReadOnly])
        Dim wb As New Workbook(_app, Me, xl, ms, path, ro)
        Items.Add(wb)
        Active = wb
        Return wb
    End Function

    Friend Sub Remove(wb As Workbook)
        Items.Remove(wb)
        If Active Is wb Then Active = Items.LastOrDefault()
    End Sub

End Class

Public Class Workbook

    Friend ReadOnly App As Application
    Private ReadOnly _owner As Workbooks
    Friend XL As XLWorkbook
    Private ReadOnly _source As Stream
    Private ReadOnly _openedPath As String
    Private ReadOnly _readOnly As Boolean
    Private _savedPath As String = Nothing
    Private _shownCopyPath As String = Nothing
    Private ReadOnly _sheets As Sheets
    Private ReadOnly _wrappers As New Dictionary(Of IXLWorksheet, Worksheet)
    Private _active As Worksheet = Nothing

    Friend Sub New(app As Application, owner As Workbooks, xl As XLWorkbook, source As Stream, openedPath As String, isReadOnly As Boolean)
        Me.App = app
        _owner = owner
        Me.XL = xl
        _source = source
        _openedPath = openedPath
        _readOnly = isReadOnly
        _sheets = New Sheets(Me)
        Dim first As IXLWorksheet = xl.Worksheets.FirstOrDefault(Function(w) w.TabActive)
        If first Is Nothing Then first = xl.Worksheets.FirstOrDefault()
        If first IsNot Nothing Then _active = Wrap(first)
    End Sub

    ''' <summary>Sheets without an index is the collection (Count); Sheets(1) or Sheets("name") is
    ''' one sheet.</summary>
    Public ReadOnly Property Sheets(Optional Index As Object = Nothing) As Object
        Get
            If Index Is Nothing Then Return _sheets
            Return _sheets.Item(Index)
        End Get
    End Property

    Public ReadOnly Property ActiveSheet As Worksheet
        Get
            Return ActiveSheetInternal()
        End Get
    End Property

    ''' <summary>Writes the workbook as .xlsx to Filename, overwriting without a prompt; a name
    ''' without an extension gets ".xlsx", as in Excel.</summary>
    Public Sub SaveAs(Filename As Object)
        Dim path As String = LocalPath(Filename)
        If IO.Path.GetExtension(path) = "" Then path &= ".xlsx"
        Write(path)
        _savedPath = path
    End Sub

    ''' <summary>Close(True) writes the workbook back to where it was last saved, or to the file it
    ''' was opened from unless that was opened read-only; Close(False) drops the changes.</summary>
    Public Sub Close(Optional SaveChanges As Object = Nothing)
        If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then
            If _savedPath IsNot Nothing Then
                Write(_savedPath)
            ElseIf Not _readOnly Then
                Write(_openedPath)
            Else
                Throw New IOException("Workbook.Close: '" & IO.Path.GetFileName(_openedPath) & "' is read-only; use SaveAs.")
            End If
        End If
        If App.CopySource IsNot Nothing AndAlso App.CopySource.Sheet.Book Is Me Then App.CopySource = Nothing
        _owner.Remove(Me)
        XL.Dispose()
        _source.Dispose()
    End Sub

    ' ---- stand-in internals ------------------------------------------------------------------

    ''' <summary>The save rule for a shown or printed workbook (see Application.vb).</summary>
    Friend Sub WriteShownCopy()
        If _savedPath IsNot Nothing Then Return
        If _shownCopyPath Is Nothing Then
            Dim dir As String = IO.Path.Combine(Directory.GetCurrentDirectory(), "Output")
            Directory.CreateDirectory(dir)
            Dim stem As String = IO.Path.GetFileNameWithoutExtension(_openedPath) & "_" & DateTime.Now.ToString("yyyyMMdd_HHmmss")
            Dim candidate As String = IO.Path.Combine(dir, stem & ".xlsx")
            Dim n As Integer = 2
            Do While File.Exists(candidate)
                candidate = IO.Path.Combine(dir, stem & "_" & n & ".xlsx")
                n += 1
            Loop
            _shownCopyPath = candidate
        End If
        Write(_shownCopyPath)
    End Sub

    ''' <summary>ClosedXML writes only the .xlsx family of names itself; any other name gets the
    ''' same .xlsx content.</summary>
    Private Sub Write(path As String)
        Select Case IO.Path.GetExtension(path).ToLowerInvariant()
            Case ".xlsx", ".xlsm", ".xltx", ".xltm"
                XL.SaveAs(path)
            Case Else
                Using ms As New MemoryStream()
                    XL.SaveAs(ms)
                    File.WriteAllBytes(path, ms.ToArray())
                End Using
        End Select
    End Sub

    Friend Function Wrap(ws As IXLWorksheet) As Worksheet
        Dim w As Worksheet = Nothing
        If Not _wrappers.TryGetValue(ws, w) Then
            w = New Worksheet(Me, ws)
            _wrappers(ws) = w
        End If
        Return w
    End Function

    Friend Sub Forget(ws As IXLWorksheet)
        _wrappers.Remove(ws)
    End Sub

    Friend Function ActiveSheetInternal() As Worksheet
        If _active IsNot Nothing AndAlso _active.Deleted Then _active = Nothing
        If _active Is Nothing AndAlso XL.Worksheets.Count > 0 Then _active = Wrap(XL.Worksheet(1))
        Return _active
    End Function

    Friend Sub SetActive(ws As Worksheet)
        _active = ws
        _owner.Active = Me
        For Each other As IXLWorksheet In XL.Worksheets
            other.TabActive = (other Is ws.XL)
            other.TabSelected = (other Is ws.XL)
        Next
    End Sub

End Class
