' Stand-in for Microsoft Excel's COM object model (see Application.vb), handing on to ClosedXML:
' Hyperlinks.Add puts a link on the anchor cell; the cell keeps its text.

Imports ClosedXML.Excel

Public Class Hyperlinks

    Private ReadOnly _sheet As Worksheet

    Friend Sub New(sheet As Worksheet)
        _sheet = sheet
    End Sub

    ''' <summary>Links the top-left cell of Anchor to Address ("tel:…", "https://…", a file).</summary>
    Public Sub Add(Anchor As Object, Address As Object)
        Dim rg As Range = DirectCast(Anchor, Range)
        Dim a As String = CStr(Address)
        Dim uri As Uri = Nothing
        Dim link As XLHyperlink = If(Uri.TryCreate(a, UriKind.Absolute, uri), New XLHyperlink(uri), New XLHyperlink(a))
        rg.Ws.Cell(rg.R1, rg.C1).SetHyperlink(link)
    End Sub

End Class
