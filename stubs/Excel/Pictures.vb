' Stand-in for Microsoft Excel's COM object model (see Application.vb), handing on to ClosedXML:
' Pictures (Insert, Item), Picture (Select, ShapeRange, Top, Left, Width, Height) and ShapeRange
' (ScaleWidth, ScaleHeight, LockAspectRatio). Sizes and positions are in points, as in Excel;
' ClosedXML keeps pixels at 96 dpi (1 point = 4/3 pixel). A picture keeps its aspect ratio when
' one side is set, until LockAspectRatio is set False, as Excel's inserted pictures do.

Imports ClosedXML.Excel
Imports ClosedXML.Excel.Drawings

Public Class Pictures

    Private ReadOnly _sheet As Worksheet

    Friend Sub New(sheet As Worksheet)
        _sheet = sheet
    End Sub

    ''' <summary>Inserts the picture file at the sheet's active cell.</summary>
    Public Function Insert(Filename As Object) As Picture
        Dim path As String = LocalPath(Filename)
        If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("Pictures.Insert: '" & CStr(Filename) & "' could not be found.", path)
        Dim pic As IXLPicture = _sheet.XL.AddPicture(path)
        Dim at As Range = _sheet.ActiveCellRange()
        pic.MoveTo(_sheet.XL.Cell(at.R1, at.C1))
        Return New Picture(_sheet, pic)
    End Function

    ''' <summary>The sheet's pictures by 1-based position.</summary>
    Default Public ReadOnly Property Item(Index As Object) As Picture
        Get
            Dim i As Integer = CInt(Index)
            Dim all As List(Of IXLPicture) = _sheet.XL.Pictures.ToList()
            If i < 1 OrElse i > all.Count Then Throw New ArgumentException("Pictures: no picture " & i & " (subscript out of range).")
            Return New Picture(_sheet, all(i - 1))
        End Get
    End Property

End Class

Public Class Picture

    Friend ReadOnly Sheet As Worksheet
    Friend ReadOnly XL As IXLPicture

    Friend Sub New(sheet As Worksheet, pic As IXLPicture)
        Me.Sheet = sheet
        Me.XL = pic
    End Sub

    Public Sub [Select]()
        Sheet.Book.App.SetSelection(Me)
    End Sub

    Public ReadOnly Property ShapeRange As ShapeRange
        Get
            Return New ShapeRange(Me)
        End Get
    End Property

    Public Property Width As Double
        Get
            Return XL.Width * 0.75
        End Get
        Set(v As Double)
            Dim px As Integer = CInt(Math.Round(v / 0.75))
            If Locked AndAlso XL.Width > 0 Then
                XL.WithSize(px, CInt(Math.Round(XL.Height * px / CDbl(XL.Width))))
            Else
                XL.Width = px
            End If
        End Set
    End Property

    Public Property Height As Double
        Get
            Return XL.Height * 0.75
        End Get
        Set(v As Double)
            Dim px As Integer = CInt(Math.Round(v / 0.75))
            If Locked AndAlso XL.Height > 0 Then
                XL.WithSize(CInt(Math.Round(XL.Width * px / CDbl(XL.Height))), px)
            Else
                XL.Height = px
            End If
        End Set
    End Property

    Public Property Top As Double
        Get
            Dim cell = XL.TopLeftCell
            Return New Range(Sheet, cell.Address.RowNumber, cell.Address.ColumnNumber, cell.Address.RowNumber, cell.Address.ColumnNumber).Top + XL.GetOffset(XLMarkerPosition.TopLeft).Y * 0.75
        End Get
        Set(v As Double)
            Place(Left, v)
        End Set
    End Property

    Public Property Left As Double
        Get
            Dim cell = XL.TopLeftCell
            Return New Range(Sheet, cell.Address.RowNumber, cell.Address.ColumnNumber, cell.Address.RowNumber, cell.Address.ColumnNumber).Left + XL.GetOffset(XLMarkerPosition.TopLeft).X * 0.75
        End Get
        Set(v As Double)
            Place(v, Top)
        End Set
    End Property

    ''' <summary>Anchors the picture to the cell under the point (left, top), with the rest as
    ''' an offset in pixels.</summary>
    Private Sub Place(leftPt As Double, topPt As Double)
        Dim ws = Sheet.XL
        Dim r As Integer = 1, y As Double = Math.Max(0, topPt)
        Do While r < MaxRow AndAlso y >= ws.Row(r).Height
            y -= ws.Row(r).Height
            r += 1
        Loop
        Dim c As Integer = 1, x As Double = Math.Max(0, leftPt)
        Do While c < MaxCol AndAlso x >= ColumnWidthPoints(ws.Column(c).Width)
            x -= ColumnWidthPoints(ws.Column(c).Width)
            c += 1
        Loop
        Dim w As Integer = XL.Width, h As Integer = XL.Height
        XL.MoveTo(ws.Cell(r, c), CInt(Math.Round(x / 0.75)), CInt(Math.Round(y / 0.75)))
        XL.WithSize(w, h)
    End Sub

    Friend Property Locked As Boolean
        Get
            Dim v As Boolean
            Return Not Sheet.AspectUnlocked.TryGetValue(XL, v) OrElse Not v
        End Get
        Set(value As Boolean)
            Sheet.AspectUnlocked(XL) = Not value
        End Set
    End Property

End Class

Public Class ShapeRange

    Private ReadOnly _pic As Picture

    Friend Sub New(pic As Picture)
        _pic = pic
    End Sub

    ''' <summary>Scales the width by Factor, of the original size when RelativeToOriginalSize is
    ''' True, else of the current one; a picture with its aspect ratio locked scales both sides.</summary>
    Public Sub ScaleWidth(Factor As Object, RelativeToOriginalSize As Object, Optional Scale As Object = Nothing)
        Dim f As Double = CDbl(Factor), rel As Boolean = CBool(RelativeToOriginalSize)
        If _pic.Locked Then _pic.XL.Scale(f, rel) Else _pic.XL.ScaleWidth(f, rel)
    End Sub

    Public Sub ScaleHeight(Factor As Object, RelativeToOriginalSize As Object, Optional Scale As Object = Nothing)
        Dim f As Double = CDbl(Factor), rel As Boolean = CBool(RelativeToOriginalSize)
        If _pic.Locked Then _pic.XL.Scale(f, rel) Else _pic.XL.ScaleHeight(f, rel)
    End Sub

    Public Property LockAspectRatio As Object
        Get
            Return If(_pic.Locked, -1, 0)
        End Get
        Set(v As Object)
            _pic.Locked = CBool(v)
        End Set
    End Property

End Class
