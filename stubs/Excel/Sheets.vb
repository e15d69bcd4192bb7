' Stand-in for Microsoft Excel's COM object model (see Application.vb), handing on to ClosedXML:
' Sheets (Count, Item) and Worksheet (Name, Activate, Cells, Range, Rows, Columns, UsedRange,
' PageSetup, Paste, Pictures, Hyperlinks, Copy, Delete, PrintOut, PrintPreview, AutoFilterMode,
' AutoFilter, ShowAllData). PrintOut and PrintPreview have no printer or window here: they write
' the workbook as the save rule in Application.vb says.

Imports System.IO
Imports ClosedXML.Excel

Public Class Sheets

    Private ReadOnly _book As Workbook

    Friend Sub New(book As Workbook)
        _book = book
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _book.XL.Worksheets.Count
        End Get
    End Property

    ''' <summary>A sheet by 1-based position or by name (case-insensitive).</summary>
    Default Public ReadOnly Property Item(Index As Object) As Worksheet
        Get
            If TypeOf Index Is String Then
                Dim name As String = DirectCast(Index, String)
                For Each ws As IXLWorksheet In _book.XL.Worksheets
                    If String.Equals(ws.Name, name, StringComparison.OrdinalIgnoreCase) Then Return _book.Wrap(ws)
                Next
                Throw New ArgumentException("Sheets: no sheet named '" & name & "' (subscript out of range).")
            End If
            Dim i As Integer = CInt(Index)
            If i < 1 OrElse i > _book.XL.Worksheets.Count Then Throw New ArgumentException("Sheets: no sheet " & i & " (subscript out of range).")
            Return _book.Wrap(_book.XL.Worksheet(i))
        End Get
    End Property

End Class

Public Class Worksheet

    Friend ReadOnly Book As Workbook
    Friend ReadOnly XL As IXLWorksheet
    Friend Deleted As Boolean = False
    Friend ReadOnly AspectUnlocked As New Dictionary(Of Drawings.IXLPicture, Boolean)
    Private _activeRow As Integer = 1, _activeCol As Integer = 1

    Friend Sub New(book As Workbook, ws As IXLWorksheet)
        Me.Book = book
        Me.XL = ws
        Try
            Dim a = ws.ActiveCell
            If a IsNot Nothing Then _activeRow = a.Address.RowNumber : _activeCol = a.Address.ColumnNumber
        Catch
        End Try
    End Sub

    ''' <summary>Sheet names follow Excel's rules (31 characters at most, none of : \ / ? * [ ]);
    ''' a name that breaks them throws, as in Excel.</summary>
    Public Property Name As String
        Get
            Return XL.Name
        End Get
        Set(value As String)
            If value Is Nothing OrElse value.Length = 0 OrElse value.Length > 31 OrElse value.IndexOfAny(":\/?*[]".ToCharArray()) >= 0 Then
                Throw New ArgumentException("Worksheet.Name: '" & value & "' is not a valid sheet name.")
            End If
            XL.Name = value
        End Set
    End Property

    Public Sub Activate()
        Book.SetActive(Me)
        Book.App.SetSelection(Nothing)
    End Sub

    ''' <summary>Cells is every cell of the sheet; Cells(row, column) one cell (column as a number
    ''' or letters).</summary>
    Public ReadOnly Property Cells(Optional RowIndex As Object = Nothing, Optional ColumnIndex As Object = Nothing) As Range
        Get
            If RowIndex Is Nothing AndAlso ColumnIndex Is Nothing Then Return New Range(Me, 1, 1, MaxRow, MaxCol)
            Dim r As Integer, c As Integer
            If ColumnIndex Is Nothing Then
                Dim n As Long = CLng(RowIndex)
                r = CInt((n - 1) \ MaxCol) + 1 : c = CInt((n - 1) Mod MaxCol) + 1
            Else
                r = CInt(RowIndex)
                c = If(TypeOf ColumnIndex Is String, ColumnNumber(CStr(ColumnIndex)), CInt(ColumnIndex))
            End If
            Return New Range(Me, r, c, r, c)
        End Get
    End Property

    ''' <summary>Range("A1"), Range("A1:B2"), Range("3:5"), Range(Cells(1, 1), Cells(2, 3)).
    ''' Assigning to it (Range("A3:E12") = array) sets its Value.</summary>
    Public Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Object
        Get
            Dim a As Range = Corner(Cell1)
            If Cell2 Is Nothing Then Return a
            Dim b As Range = Corner(Cell2)
            Return New Range(Me, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2))
        End Get
        Set(value As Object)
            DirectCast(Range(Cell1, Cell2), Range).Value = value
        End Set
    End Property

    ''' <summary>Rows is every row; Rows(3) or Rows("1:36") some of them.</summary>
    Public ReadOnly Property Rows(Optional Index As Object = Nothing) As Range
        Get
            If Index Is Nothing Then Return New Range(Me, 1, 1, MaxRow, MaxCol, Excel.Range.View.Rows)
            Dim r1 As Integer, r2 As Integer
            If TypeOf Index Is String AndAlso CStr(Index).Contains(":") Then
                Dim c1 As Integer, c2 As Integer
                ParseAddress(CStr(Index), r1, c1, r2, c2)
            Else
                r1 = CInt(Index) : r2 = r1
            End If
            Return New Range(Me, r1, 1, r2, MaxCol, Excel.Range.View.Rows)
        End Get
    End Property

    ''' <summary>Columns is every column; Columns(2), Columns("B") or Columns("A:C") some.</summary>
    Public ReadOnly Property Columns(Optional Index As Object = Nothing) As Range
        Get
            If Index Is Nothing Then Return New Range(Me, 1, 1, MaxRow, MaxCol, Excel.Range.View.Columns)
            Dim c1 As Integer, c2 As Integer
            If TypeOf Index Is String Then
                Dim s As String = CStr(Index)
                If Not s.Contains(":") Then s = s & ":" & s
                Dim r1 As Integer, r2 As Integer
                ParseAddress(s, r1, c1, r2, c2)
            Else
                c1 = CInt(Index) : c2 = c1
            End If
            Return New Range(Me, 1, c1, MaxRow, c2, Excel.Range.View.Columns)
        End Get
    End Property

    ''' <summary>From the first to the last cell holding a value or a format (ClosedXML's
    ''' RangeUsed with all options), A1 on an empty sheet.</summary>
    Public ReadOnly Property UsedRange As Range
        Get
            Dim used As IXLRange = XL.RangeUsed(XLCellsUsedOptions.All)
            If used Is Nothing Then Return New Range(Me, 1, 1, 1, 1)
            Dim a = used.RangeAddress
            Return New Range(Me, a.FirstAddress.RowNumber, a.FirstAddress.ColumnNumber, a.LastAddress.RowNumber, a.LastAddress.ColumnNumber)
        End Get
    End Property

    Public ReadOnly Property PageSetup As PageSetup
        Get
            Return New PageSetup(Me)
        End Get
    End Property

    ''' <summary>Pastes what Range.Copy copied, else the picture on the clipboard, at Destination
    ''' or the active cell. A pasted picture becomes the Selection.</summary>
    Public Sub Paste(Optional Destination As Object = Nothing, Optional Link As Object = Nothing)
        Dim dest As Range = If(TryCast(Destination, Range), ActiveCellRange())
        Dim src As Range = Book.App.CopySource
        If src IsNot Nothing Then
            Excel.Range.CopyTo(src, Me, dest.R1, If(src.IsWholeRows, 1, dest.C1))
            Book.App.SetSelection(dest)
            Return
        End If
        Dim png() As Byte = ClipboardPng()
        If png Is Nothing Then Throw New InvalidOperationException("Paste: there is nothing to paste (no copied range, no picture on the clipboard).")
        Dim pic As Drawings.IXLPicture
        Using ms As New MemoryStream(png)
            pic = XL.AddPicture(ms, Drawings.XLPictureFormat.Png)
        End Using
        pic.MoveTo(XL.Cell(dest.R1, dest.C1))
        Book.App.SetSelection(New Picture(Me, pic))
    End Sub

    ''' <summary>Pictures is the sheet's pictures (Insert); Pictures(1) the first of them.</summary>
    Public ReadOnly Property Pictures(Optional Index As Object = Nothing) As Object
        Get
            Dim p As New Pictures(Me)
            If Index Is Nothing Then Return p
            Return p.Item(Index)
        End Get
    End Property

    Public ReadOnly Property Hyperlinks As Hyperlinks
        Get
            Return New Hyperlinks(Me)
        End Get
    End Property

    ''' <summary>Copies the sheet before or after another sheet of the workbook, naming the copy
    ''' "name (2)" as Excel does; the copy becomes the active sheet.</summary>
    Public Sub Copy(Optional Before As Object = Nothing, Optional After As Object = Nothing)
        Dim position As Integer
        If TypeOf After Is Worksheet Then
            position = DirectCast(After, Worksheet).XL.Position + 1
        ElseIf TypeOf Before Is Worksheet Then
            position = DirectCast(Before, Worksheet).XL.Position
        Else
            position = XL.Position + 1
        End If
        Dim copyWs As IXLWorksheet = XL.CopyTo(CopyName(), position)
        Book.Wrap(copyWs).Activate()
    End Sub

    Private Function CopyName() As String
        Dim baseName As String = XL.Name
        Dim m = Text.RegularExpressions.Regex.Match(baseName, "^(.*) \((\d+)\)$")
        If m.Success Then baseName = m.Groups(1).Value
        Dim n As Integer = 2
        Do
            Dim suffix As String = " (" & n & ")"
            Dim candidate As String = If(baseName.Length + suffix.Length > 31, baseName.Substring(0, 31 - suffix.Length), baseName) & suffix
            If Not Book.XL.Worksheets.Any(Function(w) String.Equals(w.Name, candidate, StringComparison.OrdinalIgnoreCase)) Then Return candidate
            n += 1
        Loop
    End Function

    ''' <summary>Deletes the sheet (no prompt); the last sheet of a workbook cannot go.</summary>
    Public Sub Delete()
        If Book.XL.Worksheets.Count <= 1 Then Throw New InvalidOperationException("Worksheet.Delete: a workbook must keep at least one sheet.")
        Dim app As Application = Book.App
        If app.CopySource IsNot Nothing AndAlso app.CopySource.Sheet Is Me Then app.CopySource = Nothing
        Dim sel As Range = TryCast(app.Selection, Range)
        If sel IsNot Nothing AndAlso sel.Sheet Is Me Then app.SetSelection(Nothing)
        Deleted = True
        Book.Forget(XL)
        XL.Delete()
        Dim next1 As Worksheet = Book.ActiveSheetInternal()
        If next1 IsNot Nothing Then Book.SetActive(next1)
    End Sub

    ''' <summary>No printer here: writes the workbook (save rule in Application.vb).</summary>
    Public Sub PrintOut()
        Book.WriteShownCopy()
    End Sub

    ''' <summary>No preview window here: writes the workbook (save rule in Application.vb).</summary>
    Public Sub PrintPreview()
        Book.WriteShownCopy()
    End Sub

    Public ReadOnly Property AutoFilterMode As Boolean
        Get
            Return XL.AutoFilter IsNot Nothing AndAlso XL.AutoFilter.IsEnabled
        End Get
    End Property

    Public ReadOnly Property AutoFilter As AutoFilter
        Get
            Return New AutoFilter(Me)
        End Get
    End Property

    ''' <summary>Shows every row the sheet's filter hides.</summary>
    Public Sub ShowAllData()
        If Not AutoFilterMode Then Return
        Dim a = XL.AutoFilter.Range.RangeAddress
        For r As Integer = a.FirstAddress.RowNumber To a.LastAddress.RowNumber
            XL.Row(r).Unhide()
        Next
    End Sub

    ' ---- stand-in internals ------------------------------------------------------------------

    Private Function Corner(cell As Object) As Range
        Dim rg As Range = TryCast(cell, Range)
        If rg IsNot Nothing Then Return rg
        Dim r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer
        ParseAddress(CStr(cell), r1, c1, r2, c2)
        Dim view As Excel.Range.View = Excel.Range.View.Cells
        If c1 = 1 AndAlso c2 = MaxCol AndAlso Not (r1 = 1 AndAlso r2 = MaxRow) Then view = Excel.Range.View.Rows
        If r1 = 1 AndAlso r2 = MaxRow AndAlso Not (c1 = 1 AndAlso c2 = MaxCol) Then view = Excel.Range.View.Columns
        Return New Range(Me, r1, c1, r2, c2, view)
    End Function

    Friend Sub SetActiveCell(r As Integer, c As Integer)
        _activeRow = r
        _activeCol = c
        Try
            XL.Cell(r, c).SetActive()
        Catch
        End Try
    End Sub

    Friend Function ActiveCellRange() As Range
        Return New Range(Me, _activeRow, _activeCol, _activeRow, _activeCol)
    End Function

End Class
