' Stand-in for Microsoft Excel's COM object model (see Application.vb), handing on to ClosedXML:
' Font (Name, Size, Color, TintAndShade), Interior (Color), Borders (LineStyle), Characters (Font),
' PageSetup (PrintTitleRows, PrintTitleColumns, PrintArea, Zoom, FitToPagesTall, FitToPagesWide)
' and AutoFilter (FilterMode). Colours are Excel's OLE colours (BGR) or System.Drawing.Color, as
' the program hands them over (see XlConvert.ToXLColor). TintAndShade is accepted and has no
' effect: the program only ever sets 0, no tint.

Imports ClosedXML.Excel

''' <summary>
''' The Font, Interior and Borders getters read only the first cell of the range, or the sheet's own
''' style for a whole sheet where checked. Excel returns Null when the cells of a range differ. The
''' setters still apply to every cell through the range's ForStyles.
''' </summary>
Public Class Font

    Private ReadOnly _range As Range
    Private ReadOnly _chars As Characters

    Friend Sub New(range As Range)
        _range = range
    End Sub

    Friend Sub New(chars As Characters)
        _chars = chars
        _range = chars.Owner
    End Sub

    Private Function Current() As IXLFontBase
        If _chars IsNot Nothing Then Return _chars.Text()
        If _range.IsWholeSheet Then Return _range.Ws.Style.Font
        Return _range.Ws.Cell(_range.R1, _range.C1).Style.Font
    End Function

    Public Property Name As Object
        Get
            Return Current().FontName
        End Get
        Set(v As Object)
            Dim n As String = CStr(v)
            If _chars IsNot Nothing Then
                _chars.Text().SetFontName(n)
            Else
                _range.ForStyles(Sub(s) s.Font.FontName = n)
            End If
        End Set
    End Property

    Public Property Size As Object
        Get
            Return Current().FontSize
        End Get
        Set(v As Object)
            Dim n As Double = CDbl(v)
            If _chars IsNot Nothing Then
                _chars.Text().SetFontSize(n)
            Else
                _range.ForStyles(Sub(s) s.Font.FontSize = n)
            End If
        End Set
    End Property

    Public Property Color As Object
        Get
            Return ToOle(Current().FontColor)
        End Get
        Set(v As Object)
            Dim c As XLColor = ToXLColor(v)
            If _chars IsNot Nothing Then
                _chars.Text().SetFontColor(c)
            Else
                _range.ForStyles(Sub(s) s.Font.FontColor = c)
            End If
        End Set
    End Property

    Private _tint As Object = 0

    ''' <summary>Kept, not applied (the program sets 0: no tint).</summary>
    Public Property TintAndShade As Object
        Get
            Return _tint
        End Get
        Set(v As Object)
            _tint = v
        End Set
    End Property

End Class

Public Class Interior

    Private ReadOnly _range As Range

    Friend Sub New(range As Range)
        _range = range
    End Sub

    Public Property Color As Object
        Get
            Dim f = If(_range.IsWholeSheet, _range.Ws.Style.Fill, _range.Ws.Cell(_range.R1, _range.C1).Style.Fill)
            If f.PatternType = XLFillPatternValues.None Then Return &HFFFFFF
            Return ToOle(f.BackgroundColor)
        End Get
        Set(v As Object)
            Dim c As XLColor = ToXLColor(v)
            _range.ForStyles(Sub(s)
                                 s.Fill.PatternType = XLFillPatternValues.Solid
                                 s.Fill.BackgroundColor = c
                             End Sub)
        End Set
    End Property

End Class

Public Class Borders

    Private ReadOnly _range As Range

    Friend Sub New(range As Range)
        _range = range
    End Sub

    ''' <summary>xlNone -4142 (also False or 0): no borders; xlContinuous 1: thin lines;
    ''' xlDash -4115, xlDot -4118, xlDouble -4119, xlDashDot 4, xlDashDotDot 5.</summary>
    Public Property LineStyle As Object
        Get
            ' Only the first cell's top edge is looked at, and only -4142 or 1 comes back, so a
            ' dashed or double border reads as 1. Excel returns the style that is set.
            Return If(_range.Ws.Cell(_range.R1, _range.C1).Style.Border.TopBorder = XLBorderStyleValues.None, -4142, 1)
        End Get
        Set(v As Object)
            Dim n As Integer = If(TypeOf v Is Boolean, If(CBool(v), 1, 0), CInt(v))
            Dim b As XLBorderStyleValues
            Select Case n
                Case 0, -4142 : b = XLBorderStyleValues.None
                Case -4115 : b = XLBorderStyleValues.Dashed
                Case -4118 : b = XLBorderStyleValues.Dotted
                Case -4119 : b = XLBorderStyleValues.Double
                Case 4 : b = XLBorderStyleValues.DashDot
                Case 5 : b = XLBorderStyleValues.DashDotDot
                Case Else : b = XLBorderStyleValues.Thin
            End Select
            _range.ForStyles(Sub(s)
                                 s.Border.TopBorder = b
                                 s.Border.BottomBorder = b
                                 s.Border.LeftBorder = b
                                 s.Border.RightBorder = b
                             End Sub)
        End Set
    End Property

End Class

''' <summary>Part of the text of the range's first cell, from Start (1-based) for Length
''' characters; its Font colours that part (rich text).</summary>
Public Class Characters

    Friend ReadOnly Owner As Range
    Private ReadOnly _start As Integer, _length As Integer

    Friend Sub New(owner As Range, start As Integer, length As Integer)
        Me.Owner = owner
        _start = start
        _length = length
    End Sub

    Public ReadOnly Property Font As Font
        Get
            Return New Font(Me)
        End Get
    End Property

    Friend Function Text() As IXLFormattedText(Of IXLRichText)
        Dim cell As IXLCell = Owner.Ws.Cell(Owner.R1, Owner.C1)
        Dim rt As IXLRichText = cell.GetRichText()
        Dim total As Integer = rt.Length
        Dim index As Integer = Math.Max(0, _start - 1)
        If index >= total Then Throw New ArgumentException("Characters: start is past the end of the text.")
        Dim len As Integer = If(_length < 0, total - index, Math.Min(_length, total - index))
        Return rt.Substring(index, len)
    End Function

End Class

Public Class PageSetup

    Private ReadOnly _sheet As Worksheet

    Friend Sub New(sheet As Worksheet)
        _sheet = sheet
    End Sub

    Private ReadOnly Property PS As IXLPageSetup
        Get
            Return _sheet.XL.PageSetup
        End Get
    End Property

    ''' <summary>"$1:$4" repeats rows 1 to 4 on every printed page; "" repeats none.</summary>
    Public Property PrintTitleRows As Object
        Get
            If PS.FirstRowToRepeatAtTop <= 0 Then Return ""
            Return "$" & PS.FirstRowToRepeatAtTop & ":$" & PS.LastRowToRepeatAtTop
        End Get
        Set(v As Object)
            Dim s As String = If(v Is Nothing, "", CStr(v).Trim())
            If s = "" Then
                ClearRepeat("FirstRowToRepeatAtTop", "LastRowToRepeatAtTop")
                Return
            End If
            Dim r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer
            ParseAddress(If(s.Contains(":"), s, s & ":" & s), r1, c1, r2, c2)
            PS.SetRowsToRepeatAtTop(r1, r2)
        End Set
    End Property

    ''' <summary>"$A:$E" repeats columns A to E on every printed page; "" repeats none.</summary>
    Public Property PrintTitleColumns As Object
        Get
            If PS.FirstColumnToRepeatAtLeft <= 0 Then Return ""
            Return "$" & ColumnLetters(PS.FirstColumnToRepeatAtLeft) & ":$" & ColumnLetters(PS.LastColumnToRepeatAtLeft)
        End Get
        Set(v As Object)
            Dim s As String = If(v Is Nothing, "", CStr(v).Trim())
            If s = "" Then
                ClearRepeat("FirstColumnToRepeatAtLeft", "LastColumnToRepeatAtLeft")
                Return
            End If
            Dim r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer
            ParseAddress(If(s.Contains(":"), s, s & ":" & s), r1, c1, r2, c2)
            PS.SetColumnsToRepeatAtLeft(c1, c2)
        End Set
    End Property

    ''' <summary>ClosedXML has no call that removes repeated rows or columns (its setters take
    ''' numbers from 1), so the two numbers are reset through their non-public setters.</summary>
    Private Sub ClearRepeat(firstName As String, lastName As String)
        For Each n As String In {firstName, lastName}
            PS.GetType().GetProperty(n).SetValue(PS, 0)
        Next
    End Sub

    ''' <summary>"" removes the print area; "A1:F40" sets one.</summary>
    Public Property PrintArea As Object
        Get
            ' Only the first print area is returned, unlike Excel, which joins several areas with
            ' commas.
            Dim a = PS.PrintAreas.FirstOrDefault()
            Return If(a Is Nothing, "", a.RangeAddress.ToStringFixed())
        End Get
        Set(v As Object)
            PS.PrintAreas.Clear()
            Dim s As String = If(v Is Nothing, "", CStr(v).Trim())
            If s <> "" Then PS.PrintAreas.Add(s.Replace("$", ""))
        End Set
    End Property

    ''' <summary>False: print by FitToPagesWide / FitToPagesTall; a number: that percentage.</summary>
    Public Property Zoom As Object
        Get
            If PS.PagesWide > 0 OrElse PS.PagesTall > 0 Then Return False
            Return PS.Scale
        End Get
        Set(v As Object)
            If TypeOf v Is Boolean Then
                If CBool(v) Then PS.AdjustTo(100)
                Return
            End If
            PS.AdjustTo(CInt(v))
        End Set
    End Property

    Public Property FitToPagesTall As Object
        Get
            Return PS.PagesTall
        End Get
        Set(v As Object)
            PS.FitToPages(Math.Max(PS.PagesWide, 0), CInt(v))
        End Set
    End Property

    Public Property FitToPagesWide As Object
        Get
            Return PS.PagesWide
        End Get
        Set(v As Object)
            PS.FitToPages(CInt(v), Math.Max(PS.PagesTall, 0))
        End Set
    End Property

End Class

Public Class AutoFilter

    Private ReadOnly _sheet As Worksheet

    Friend Sub New(sheet As Worksheet)
        _sheet = sheet
    End Sub

    ''' <summary>True while the sheet's filter hides some of its rows.</summary>
    Public ReadOnly Property FilterMode As Boolean
        Get
            Dim f = _sheet.XL.AutoFilter
            If f Is Nothing OrElse Not f.IsEnabled OrElse f.Range Is Nothing Then Return False
            Dim a = f.Range.RangeAddress
            For r As Integer = a.FirstAddress.RowNumber + 1 To a.LastAddress.RowNumber
                If _sheet.XL.Row(r).IsHidden Then Return True
            Next
            Return False
        End Get
    End Property

End Class
