' Stand-in for Microsoft Excel's COM object model (see Application.vb): it hands every call on to
' ClosedXML. This module holds the conversions the stand-in classes share: Excel addresses, OLE
' colours, cell values as Excel's automation interface returns and takes them, file paths, and the
' picture on the clipboard. Nothing here is part of Excel's object model.

Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports ClosedXML.Excel

Friend Module XlConvert

    Friend Const MaxRow As Integer = 1048576
    Friend Const MaxCol As Integer = 16384

    ' ---- paths -----------------------------------------------------------------------------

    ''' <summary>A Windows-style path as the program builds it ("..\x\y.xlsx"), made usable on
    ''' Linux: backslashes become '/', since MONO_IOMAP does not reach ClosedXML's own file
    ''' access, then the path is made absolute.</summary>
    Friend Function LocalPath(path As Object) As String
        Dim p As String = CStr(path)
        If IO.Path.DirectorySeparatorChar = "/"c Then p = p.Replace("\"c, "/"c)
        Return IO.Path.GetFullPath(p)
    End Function

    ' ---- addresses -------------------------------------------------------------------------

    Friend Function ColumnLetters(col As Integer) As String
        Dim s As String = ""
        Do While col > 0
            Dim m As Integer = (col - 1) Mod 26
            s = ChrW(AscW("A"c) + m) & s
            col = (col - 1) \ 26
        Loop
        Return s
    End Function

    Friend Function ColumnNumber(letters As String) As Integer
        Dim n As Integer = 0
        For Each ch As Char In letters.ToUpperInvariant()
            n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
        Next
        Return n
    End Function

    Private ReadOnly CellRe As New Regex("^\$?([A-Za-z]{1,3})\$?(\d+)$")
    Private ReadOnly RowRe As New Regex("^\$?(\d+)$")
    Private ReadOnly ColRe As New Regex("^\$?([A-Za-z]{1,3})$")

    ''' <summary>Parses an A1-style reference: "B3", "$B$3", "A3:E12", "A3: E12" (spaces are
    ''' dropped, as Excel accepts them), "3:5" (whole rows), "A:C" (whole columns). The corners
    ''' come back ordered, as Excel orders "13:12" into rows 12 to 13.</summary>
    Friend Sub ParseAddress(address As String, ByRef r1 As Integer, ByRef c1 As Integer, ByRef r2 As Integer, ByRef c2 As Integer)
        Dim a As String = address.Replace(" ", "").Replace("　", "")
        Dim parts() As String = a.Split(":"c)
        If parts.Length < 1 OrElse parts.Length > 2 OrElse parts(0) = "" Then
            Throw New ArgumentException("Range: invalid reference '" & address & "'")
        End If
        Dim p1 As String = parts(0)
        Dim p2 As String = If(parts.Length = 2, parts(1), parts(0))
        Dim m1 = CellRe.Match(p1), m2 = CellRe.Match(p2)
        If m1.Success AndAlso m2.Success Then
            c1 = ColumnNumber(m1.Groups(1).Value) : r1 = CInt(m1.Groups(2).Value)
            c2 = ColumnNumber(m2.Groups(1).Value) : r2 = CInt(m2.Groups(2).Value)
        ElseIf parts.Length = 2 AndAlso RowRe.IsMatch(p1) AndAlso RowRe.IsMatch(p2) Then
            r1 = CInt(RowRe.Match(p1).Groups(1).Value) : r2 = CInt(RowRe.Match(p2).Groups(1).Value)
            c1 = 1 : c2 = MaxCol
        ElseIf parts.Length = 2 AndAlso ColRe.IsMatch(p1) AndAlso ColRe.IsMatch(p2) Then
            c1 = ColumnNumber(ColRe.Match(p1).Groups(1).Value) : c2 = ColumnNumber(ColRe.Match(p2).Groups(1).Value)
            r1 = 1 : r2 = MaxRow
        Else
            Throw New ArgumentException("Range: invalid reference '" & address & "'")
        End If
        Order(r1, r2)
        Order(c1, c2)
        If r1 < 1 OrElse c1 < 1 OrElse r2 > MaxRow OrElse c2 > MaxCol Then
            Throw New ArgumentException("Range: reference out of the sheet '" & address & "'")
        End If
    End Sub

    Friend Sub Order(ByRef a As Integer, ByRef b As Integer)
        If a > b Then
            Dim t As Integer = a
            a = b
            b = t
        End If
    End Sub

    ' ---- colours ---------------------------------------------------------------------------

    ''' <summary>An Excel colour as the program hands it over: an OLE colour number (BGR:
    ''' red in the low byte) or a System.Drawing.Color, which COM interop turns into an OLE colour
    ''' with ColorTranslator.ToOle; Color.Empty therefore arrives as 0, black.</summary>
    Friend Function ToXLColor(value As Object) As XLColor
        If TypeOf value Is Color Then
            Dim c As Color = DirectCast(value, Color)
            If c.IsEmpty Then Return XLColor.FromArgb(255, 0, 0, 0)
            Return XLColor.FromArgb(255, c.R, c.G, c.B)
        End If
        Dim ole As Long = CLng(value)
        If ole < 0 OrElse ole > &HFFFFFF Then Throw New ArgumentException("Color: not an RGB value " & ole)
        Return XLColor.FromArgb(255, CInt(ole And &HFF), CInt((ole >> 8) And &HFF), CInt((ole >> 16) And &HFF))
    End Function

    Friend Function ToOle(c As XLColor) As Integer
        Try
            Dim col As Color = c.Color
            Return col.R Or (CInt(col.G) << 8) Or (CInt(col.B) << 16)
        Catch
            Return 0 ' theme or indexed colour with no plain RGB
        End Try
    End Function

    ' ---- values ----------------------------------------------------------------------------

    ''' <summary>A cell's value as Range.Value returns it: Nothing for an empty cell, Double,
    ''' String, Boolean, Date, or the Int32 code of an error value.</summary>
    Friend Function CellValue(cell As IXLCell) As Object
        Dim v As XLCellValue = cell.Value
        Select Case v.Type
            Case XLDataType.Blank : Return Nothing
            Case XLDataType.Boolean : Return v.GetBoolean()
            Case XLDataType.Number : Return v.GetNumber()
            Case XLDataType.Text : Return v.GetText()
            Case XLDataType.DateTime : Return v.GetDateTime()
            Case XLDataType.TimeSpan : Return v.GetTimeSpan().TotalDays
            Case XLDataType.Error : Return ErrorCode(v.GetError())
        End Select
        Return Nothing
    End Function

    Private Function ErrorCode(e As XLError) As Integer
        Select Case e
            Case XLError.NullValue : Return 2000
            Case XLError.DivisionByZero : Return 2007
            Case XLError.IncompatibleValue : Return 2015
            Case XLError.CellReference : Return 2023
            Case XLError.NameNotRecognized : Return 2029
            Case XLError.NumberInvalid : Return 2036
            Case Else : Return 2042
        End Select
    End Function

    Private ReadOnly NumberRe As New Regex("^\s*[+-]?(\d+(\.\d*)?|\.\d+)([eE][+-]?\d+)?\s*$")

    ''' <summary>Writes one value as Excel's Range.Value does: Nothing, DBNull and "" leave the cell
    ''' empty; a string that reads as a plain number becomes a number unless the cell is
    ''' formatted as text ("@"), as Excel parses what it is given (the program relies on this in
    ''' its ".Value = .Value" steps). Dates written as text stay text in the stand-in.</summary>
    Friend Sub SetCell(cell As IXLCell, value As Object)
        If value Is Nothing OrElse TypeOf value Is DBNull Then
            cell.Value = Blank.Value
            Return
        End If
        If TypeOf value Is String Then
            Dim s As String = DirectCast(value, String)
            If s = "" Then
                cell.Value = Blank.Value
            ElseIf Not IsTextFormat(cell) AndAlso NumberRe.IsMatch(s) Then
                cell.Value = Double.Parse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture)
            Else
                cell.Value = s
            End If
            Return
        End If
        If TypeOf value Is Boolean Then
            cell.Value = DirectCast(value, Boolean)
        ElseIf TypeOf value Is Date Then
            cell.Value = DirectCast(value, Date)
        ElseIf TypeOf value Is Byte OrElse TypeOf value Is Short OrElse TypeOf value Is Integer OrElse TypeOf value Is Long OrElse
               TypeOf value Is Single OrElse TypeOf value Is Double OrElse TypeOf value Is Decimal OrElse
               TypeOf value Is SByte OrElse TypeOf value Is UShort OrElse TypeOf value Is UInteger OrElse TypeOf value Is ULong Then
            cell.Value = Convert.ToDouble(value, Globalization.CultureInfo.InvariantCulture)
        Else
            SetCell(cell, value.ToString())
        End If
    End Sub

    Private Function IsTextFormat(cell As IXLCell) As Boolean
        Dim nf = cell.Style.NumberFormat
        Return nf.NumberFormatId = 49 OrElse nf.Format = "@"
    End Function

    ' ---- sizes -----------------------------------------------------------------------------

    ''' <summary>A column width in characters turned into points, as Excel lays it out with a
    ''' 7-pixel digit and 5 pixels of padding at 96 dpi.</summary>
    Friend Function ColumnWidthPoints(widthChars As Double) As Double
        Dim px As Double = Math.Truncate(((256 * widthChars + Math.Truncate(128 / 7.0)) / 256) * 7)
        Return px * 0.75
    End Function

    ' ---- clipboard -------------------------------------------------------------------------

    ''' <summary>The picture on the clipboard, as PNG bytes, or Nothing. On Windows this is
    ''' Clipboard.GetImage. Mono's X11 clipboard cannot hand an image back inside the process that
    ''' set it, so there the picture is read from the Mono clipboard store
    ''' (XplatUIX11.Clipboard.GetImage), which holds the very Image object the program set: that
    ''' object must not have been disposed.</summary>
    Friend Function ClipboardPng() As Byte()
        Dim img As Image = Nothing
        Try
            If Windows.Forms.Clipboard.ContainsImage() Then img = Windows.Forms.Clipboard.GetImage()
        Catch
            img = Nothing
        End Try
        If img Is Nothing Then img = MonoClipboardImage()
        If img Is Nothing Then Return Nothing
        Try
            Using ms As New MemoryStream()
                img.Save(ms, Imaging.ImageFormat.Png)
                Return ms.ToArray()
            End Using
        Catch ex As ArgumentException
            Throw New InvalidOperationException("Paste: the picture on the clipboard can no longer be read " &
                                                "(it was disposed after it was put there).", ex)
        End Try
    End Function

    Private Function MonoClipboardImage() As Image
        Try
            Dim t As Type = GetType(Windows.Forms.Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
            If t Is Nothing Then Return Nothing
            Dim f As FieldInfo = t.GetField("Clipboard", BindingFlags.NonPublic Or BindingFlags.Static)
            Dim store As Object = If(f Is Nothing, Nothing, f.GetValue(Nothing))
            If store Is Nothing Then Return Nothing
            Dim m As MethodInfo = store.GetType().GetMethod("GetImage", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
            Return TryCast(m?.Invoke(store, Nothing), Image)
        Catch
            Return Nothing
        End Try
    End Function

End Module
