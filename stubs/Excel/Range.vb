' Stand-in for Microsoft Excel's COM object model (see Application.vb), handing on to ClosedXML:
' Range, the object behind Cells, Range, Rows, Columns, UsedRange, EntireRow, EntireColumn,
' Selection and ActiveCell. A Range is a rectangle of one worksheet; whole rows and whole columns
' are rectangles spanning the sheet, formatted through ClosedXML's row, column and sheet styles
' so that no million cells are made. Ranges spanning whole rows or columns read and write values
' only within the sheet's used area.

Imports ClosedXML.Excel

Public Class Range

    Friend Enum View
        Cells
        Rows
        Columns
    End Enum

    Friend ReadOnly Sheet As Worksheet
    Friend ReadOnly R1 As Integer, C1 As Integer, R2 As Integer, C2 As Integer
    Private ReadOnly _view As View

    Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, Optional view As View = View.Cells)
        Order(r1, r2)
        Order(c1, c2)
        Me.Sheet = sheet
        Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2
        _view = view
    End Sub

    ' ---- values ------------------------------------------------------------------------------

    ''' <summary>One cell: Nothing (empty), Double, String, Boolean or Date. Several cells: an
    ''' Object(1 To rows, 1 To columns) array. Setting takes one value for every cell or a
    ''' 2-dimensional array laid from the top-left corner (cells past the array get #N/A, as in
    ''' Excel).</summary>
    Public Property Value(Optional RangeValueDataType As Object = Nothing) As Object
        Get
            ' For ranges spanning whole rows or columns, this reads only up to the last used row
            ' or column, so EntireRow.Value gives a short array; Excel returns the full sheet-wide
            ' array.
            Dim b = ValueBounds()
            If b.r1 = b.r2 AndAlso b.c1 = b.c2 Then Return CellValue(Ws.Cell(b.r1, b.c1))
            Dim rows As Integer = b.r2 - b.r1 + 1, cols As Integer = b.c2 - b.c1 + 1
            Dim arr As Array = Array.CreateInstance(GetType(Object), New Integer() {rows, cols}, New Integer() {1, 1})
            For r As Integer = 0 To rows - 1
                For c As Integer = 0 To cols - 1
                    arr.SetValue(CellValue(Ws.Cell(b.r1 + r, b.c1 + c)), r + 1, c + 1)
                Next
            Next
            Return arr
        End Get
        Set(v As Object)
            Dim b = ValueBounds()
            Dim merged = MergedAreas()
            Dim arr As Array = TryCast(v, Array)
            For r As Integer = b.r1 To b.r2
                For c As Integer = b.c1 To b.c2
                    Dim item As Object = v
                    If arr IsNot Nothing Then item = ArrayItem(arr, r - b.r1, c - b.c1)
                    Dim cell As IXLCell = Ws.Cell(r, c)
                    If IsMergedTail(merged, r, c) Then
                        cell.Value = Blank.Value
                    ElseIf TypeOf item Is XLError Then
                        cell.Value = DirectCast(item, XLError)
                    Else
                        SetCell(cell, item)
                    End If
                Next
            Next
        End Set
    End Property

    Private Shared Function ArrayItem(arr As Array, i As Integer, j As Integer) As Object
        If arr.Rank = 2 Then
            If i < arr.GetLength(0) AndAlso j < arr.GetLength(1) Then Return arr.GetValue(arr.GetLowerBound(0) + i, arr.GetLowerBound(1) + j)
        ElseIf arr.Rank = 1 Then
            If j < arr.GetLength(0) Then Return arr.GetValue(arr.GetLowerBound(0) + j)
        End If
        Return XLError.NoValueAvailable
    End Function

    Public Property NumberFormatLocal As Object
        Get
            ' Only the top-left cell is read, so mixed formats give its format, where Excel
            ' returns Null. Built-in format ids not listed below come back as "G/標準" rather than
            ' their own local format.
            Dim nf = Ws.Cell(R1, C1).Style.NumberFormat
            If Not String.IsNullOrEmpty(nf.Format) Then Return nf.Format
            Select Case nf.NumberFormatId
                Case 1 : Return "0"
                Case 2 : Return "0.00"
                Case 3 : Return "#,##0"
                Case 4 : Return "#,##0.00"
                Case 9 : Return "0%"
                Case 10 : Return "0.00%"
                Case 14 : Return "yyyy/m/d"
                Case 49 : Return "@"
                Case Else : Return "G/標準"
            End Select
        End Get
        Set(v As Object)
            Dim f As String = CStr(v)
            ForStyles(Sub(s)
                          If f = "G/標準" OrElse f.Equals("General", StringComparison.OrdinalIgnoreCase) OrElse f = "" Then
                              s.NumberFormat.NumberFormatId = 0
                          Else
                              s.NumberFormat.Format = f
                          End If
                      End Sub)
        End Set
    End Property

    ''' <summary>"=..." is an R1C1 formula; anything else is written as a constant.</summary>
    Public Property FormulaR1C1 As Object
        Get
            ' Only the top-left cell is read, so a multi-cell range yields one string, whereas
            ' Excel returns an array of formulas.
            Dim cell = Ws.Cell(R1, C1)
            If cell.HasFormula Then Return "=" & cell.FormulaR1C1
            Dim v = CellValue(cell)
            Return If(v Is Nothing, "", Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
        End Get
        Set(v As Object)
            ' CStr throws on an array, so an array cannot be assigned here, unlike Excel, which
            ' writes each item to its own cell.
            Dim s As String = If(v Is Nothing, "", CStr(v))
            Dim b = ValueBounds()
            For r As Integer = b.r1 To b.r2
                For c As Integer = b.c1 To b.c2
                    If s.StartsWith("=") AndAlso s.Length > 1 Then
                        Ws.Cell(r, c).FormulaR1C1 = s.Substring(1)
                    Else
                        SetCell(Ws.Cell(r, c), s)
                    End If
                Next
            Next
        End Set
    End Property

    Public Sub ClearContents()
        If IsWholeSheet Then
            Ws.Clear(XLClearOptions.Contents)
        Else
            XLRange.Clear(XLClearOptions.Contents)
        End If
    End Sub

    ' ---- position ----------------------------------------------------------------------------

    Public ReadOnly Property Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True) As String
        Get
            Dim ra As String = If(RowAbsolute Is Nothing OrElse CBool(RowAbsolute), "$", "")
            Dim ca As String = If(ColumnAbsolute Is Nothing OrElse CBool(ColumnAbsolute), "$", "")
            If IsWholeRows AndAlso Not IsWholeColumns Then Return ra & R1 & ":" & ra & R2
            If IsWholeColumns AndAlso Not IsWholeRows Then Return ca & ColumnLetters(C1) & ":" & ca & ColumnLetters(C2)
            Dim a As String = ca & ColumnLetters(C1) & ra & R1
            If R1 = R2 AndAlso C1 = C2 Then Return a
            Return a & ":" & ca & ColumnLetters(C2) & ra & R2
        End Get
    End Property

    Public ReadOnly Property Row As Integer
        Get
            Return R1
        End Get
    End Property

    Public ReadOnly Property Column As Integer
        Get
            Return C1
        End Get
    End Property

    ''' <summary>Number of rows (Rows view), columns (Columns view) or cells.</summary>
    Public ReadOnly Property Count As Long
        Get
            Select Case _view
                Case View.Rows : Return R2 - R1 + 1
                Case View.Columns : Return C2 - C1 + 1
                Case Else : Return CLng(R2 - R1 + 1) * (C2 - C1 + 1)
            End Select
        End Get
    End Property

    Public ReadOnly Property Rows(Optional Index As Object = Nothing) As Range
        Get
            If Index Is Nothing Then Return New Range(Sheet, R1, C1, R2, C2, View.Rows)
            Dim n As Integer = R1 + CInt(Index) - 1
            Return New Range(Sheet, n, C1, n, C2, View.Rows)
        End Get
    End Property

    Public ReadOnly Property Columns(Optional Index As Object = Nothing) As Range
        Get
            If Index Is Nothing Then Return New Range(Sheet, R1, C1, R2, C2, View.Columns)
            Dim n As Integer = C1 + CInt(Index) - 1
            Return New Range(Sheet, R1, n, R2, n, View.Columns)
        End Get
    End Property

    Public ReadOnly Property EntireRow As Range
        Get
            Return New Range(Sheet, R1, 1, R2, MaxCol, View.Rows)
        End Get
    End Property

    Public ReadOnly Property EntireColumn As Range
        Get
            Return New Range(Sheet, 1, C1, MaxRow, C2, View.Columns)
        End Get
    End Property

    ''' <summary>Ctrl+arrow from the top-left cell: xlUp -4162, xlDown -4121, xlToLeft -4159,
    ''' xlToRight -4161.</summary>
    Public Function [End](Direction As Object) As Range
        Dim d As Integer = CInt(Direction)
        Dim vertical As Boolean = (d = -4162 OrElse d = -4121)
        Dim backwards As Boolean = (d = -4162 OrElse d = -4159)
        If Not vertical AndAlso d <> -4159 AndAlso d <> -4161 Then Throw New ArgumentException("End: unknown direction " & d)
        Dim used As New SortedSet(Of Integer)
        If vertical Then
            For Each cell In Ws.Column(C1).CellsUsed(XLCellsUsedOptions.Contents)
                used.Add(cell.Address.RowNumber)
            Next
        Else
            For Each cell In Ws.Row(R1).CellsUsed(XLCellsUsedOptions.Contents)
                used.Add(cell.Address.ColumnNumber)
            Next
        End If
        Dim cur As Integer = If(vertical, R1, C1)
        Dim limit As Integer = If(backwards, 1, If(vertical, MaxRow, MaxCol))
        Dim stepBy As Integer = If(backwards, -1, 1)
        If cur <> limit Then
            If used.Contains(cur) AndAlso used.Contains(cur + stepBy) Then
                Do While cur <> limit AndAlso used.Contains(cur + stepBy)
                    cur += stepBy
                Loop
            Else
                Dim nxt As Integer
                If backwards Then
                    Dim below = used.GetViewBetween(1, cur - 1)
                    nxt = If(below.Count > 0, below.Max, limit)
                Else
                    Dim above = If(cur + 1 <= limit, used.GetViewBetween(cur + 1, limit), New SortedSet(Of Integer))
                    nxt = If(above.Count > 0, above.Min, limit)
                End If
                cur = nxt
            End If
        End If
        If vertical Then Return New Range(Sheet, cur, C1, cur, C1)
        Return New Range(Sheet, R1, cur, R1, cur)
    End Function

    Public ReadOnly Property Top As Double
        Get
            Dim t As Double = 0
            For r As Integer = 1 To R1 - 1
                t += Ws.Row(r).Height
            Next
            Return t
        End Get
    End Property

    Public ReadOnly Property Left As Double
        Get
            Dim l As Double = 0
            For c As Integer = 1 To C1 - 1
                l += ColumnWidthPoints(Ws.Column(c).Width)
            Next
            Return l
        End Get
    End Property

    Public ReadOnly Property Width As Double
        Get
            Dim w As Double = 0
            ' At most 1000 columns are summed here and at most 10000 rows in Height, while Excel
            ' sums every column or row of the range.
            For c As Integer = C1 To Math.Min(C2, C1 + 999)
                w += ColumnWidthPoints(Ws.Column(c).Width)
            Next
            Return w
        End Get
    End Property

    Public ReadOnly Property Height As Double
        Get
            Dim h As Double = 0
            For r As Integer = R1 To Math.Min(R2, R1 + 9999)
                h += Ws.Row(r).Height
            Next
            Return h
        End Get
    End Property

    ' ---- selection, clipboard ----------------------------------------------------------------

    Public Sub [Select]()
        Sheet.Book.SetActive(Sheet)
        Sheet.SetActiveCell(R1, C1)
        Sheet.Book.App.SetSelection(Me)
    End Sub

    ''' <summary>Copies to Excel's own clipboard (CutCopyMode), for Worksheet.Paste, Insert and
    ''' PasteSpecial.</summary>
    Public Sub Copy()
        Sheet.Book.App.CopySource = Me
    End Sub

    ''' <summary>Inserts cells, shifting down (xlShiftDown -4121, and always for whole rows) or
    ''' right (xlShiftToRight -4161). With rows copied by Copy, as many rows are inserted and
    ''' filled with the copy ("Insert Copied Cells").</summary>
    Public Sub Insert(Optional Shift As Object = Nothing)
        Dim src As Range = Sheet.Book.App.CopySource
        ' With Shift omitted, partial ranges always shift down here, whereas Excel chooses the
        ' direction from the shape of the range.
        Dim toRight As Boolean = (Shift IsNot Nothing AndAlso CInt(Shift) = -4161) AndAlso Not IsWholeRows
        If IsWholeRows OrElse Not toRight Then
            Dim n As Integer = R2 - R1 + 1
            If src IsNot Nothing AndAlso src.IsWholeRows Then n = src.R2 - src.R1 + 1
            If IsWholeRows Then
                Ws.Row(R1).InsertRowsAbove(n)
            Else
                Ws.Range(R1, C1, R1 + n - 1, C2).InsertRowsAbove(n)
            End If
            If src IsNot Nothing Then
                Dim shifted As Integer = If(src.Sheet Is Sheet AndAlso src.R1 >= R1, n, 0)
                Dim s2 As New Range(src.Sheet, src.R1 + shifted, src.C1, src.R2 + shifted, src.C2, src._view)
                CopyTo(s2, Sheet, R1, If(IsWholeRows, 1, C1))
            End If
        Else
            Dim n As Integer = C2 - C1 + 1
            If src IsNot Nothing AndAlso src.IsWholeColumns Then n = src.C2 - src.C1 + 1
            Ws.Range(R1, C1, R2, C1 + n - 1).InsertColumnsBefore(n)
            If src IsNot Nothing Then
                Dim shifted As Integer = If(src.Sheet Is Sheet AndAlso src.C1 >= C1, n, 0)
                CopyTo(New Range(src.Sheet, src.R1, src.C1 + shifted, src.R2, src.C2 + shifted, src._view), Sheet, R1, C1)
            End If
        End If
    End Sub

    ''' <summary>Paste: xlPasteAll -4104, xlPasteValues -4163, xlPasteFormats -4122,
    ''' xlPasteValuesAndNumberFormats 12; Operation: none -4142, add 2, subtract 3, multiply 4,
    ''' divide 5 (text cells are left as they are; empty ones count as 0). The copied range is
    ''' repeated over the target.</summary>
    Public Sub PasteSpecial(Optional Paste As Object = Nothing, Optional Operation As Object = Nothing,
                            Optional SkipBlanks As Object = Nothing, Optional Transpose As Object = Nothing)
        Dim src As Range = Sheet.Book.App.CopySource
        If src Is Nothing Then Throw New InvalidOperationException("PasteSpecial: nothing has been copied.")
        ' Excel transposes the copy here; this stub throws instead.
        If Transpose IsNot Nothing AndAlso CBool(Transpose) Then Throw New NotSupportedException("PasteSpecial: Transpose is not supported by the stand-in.")
        Dim kind As Integer = If(Paste Is Nothing, -4104, CInt(Paste))
        Dim op As Integer = If(Operation Is Nothing, -4142, CInt(Operation))
        Dim skip As Boolean = SkipBlanks IsNot Nothing AndAlso CBool(SkipBlanks)
        Dim srcRows As Integer = src.R2 - src.R1 + 1, srcCols As Integer = src.C2 - src.C1 + 1
        ' Only the target's own cells are filled, so pasting onto one cell pastes one cell, unlike
        ' Excel, which pastes the whole copied block there. Paste kinds not handled below, such as
        ' xlPasteColumnWidths, copy values here, where Excel pastes only the named part.
        Dim b = ValueBounds()
        For r As Integer = b.r1 To b.r2
            For c As Integer = b.c1 To b.c2
                Dim sCell As IXLCell = src.Ws.Cell(src.R1 + (r - b.r1) Mod srcRows, src.C1 + (c - b.c1) Mod srcCols)
                Dim tCell As IXLCell = Ws.Cell(r, c)
                Dim sVal As Object = CellValue(sCell)
                If skip AndAlso sVal Is Nothing Then Continue For
                If kind = -4104 OrElse kind = -4122 Then tCell.Style = sCell.Style
                If kind = 12 OrElse kind = 11 Then CopyNumberFormat(sCell, tCell)
                If kind = -4122 Then Continue For
                If op = -4142 Then
                    SetCell(tCell, sVal)
                Else
                    Dim tVal As Object = CellValue(tCell)
                    If (tVal Is Nothing OrElse TypeOf tVal Is Double) AndAlso (sVal Is Nothing OrElse TypeOf sVal Is Double) Then
                        Dim x As Double = If(tVal Is Nothing, 0.0, CDbl(tVal)), y As Double = If(sVal Is Nothing, 0.0, CDbl(sVal))
                        Select Case op
                            Case 2 : x += y
                            Case 3 : x -= y
                            Case 4 : x *= y
                            Case 5 : x = If(y = 0, Double.NaN, x / y)
                        End Select
                        If Double.IsNaN(x) Then tCell.Value = XLError.DivisionByZero Else tCell.Value = x
                    End If
                End If
            Next
        Next
    End Sub

    Private Shared Sub CopyNumberFormat(src As IXLCell, dest As IXLCell)
        Dim nf = src.Style.NumberFormat
        If String.IsNullOrEmpty(nf.Format) Then
            dest.Style.NumberFormat.NumberFormatId = nf.NumberFormatId
        Else
            dest.Style.NumberFormat.Format = nf.Format
        End If
    End Sub

    ''' <summary>Deletes whole rows or columns, or shifts cells up (xlShiftUp -4162) or left
    ''' (xlShiftToLeft -4159).</summary>
    Public Sub Delete(Optional Shift As Object = Nothing)
        If IsWholeRows AndAlso Not IsWholeColumns Then
            Ws.Rows(R1, Math.Min(R2, MaxRow)).Delete()
        ElseIf IsWholeColumns AndAlso Not IsWholeRows Then
            Ws.Columns(C1, C2).Delete()
        ElseIf IsWholeSheet Then
            Ws.Clear()
        Else
            Dim toLeft As Boolean = If(Shift Is Nothing, (R2 - R1) > (C2 - C1), CInt(Shift) = -4159)
            XLRange.Delete(If(toLeft, XLShiftDeletedCells.ShiftCellsLeft, XLShiftDeletedCells.ShiftCellsUp))
        End If
    End Sub

    ' ---- formats -----------------------------------------------------------------------------

    Public ReadOnly Property Font As Font
        Get
            Return New Font(Me)
        End Get
    End Property

    Public ReadOnly Property Interior As Interior
        Get
            Return New Interior(Me)
        End Get
    End Property

    Public ReadOnly Property Borders As Borders
        Get
            Return New Borders(Me)
        End Get
    End Property

    Public ReadOnly Property Characters(Optional Start As Object = Nothing, Optional Length As Object = Nothing) As Characters
        Get
            Return New Characters(Me, If(Start Is Nothing, 1, CInt(Start)), If(Length Is Nothing, -1, CInt(Length)))
        End Get
    End Property

    Public Property ColumnWidth As Object
        Get
            Return Ws.Column(C1).Width
        End Get
        Set(v As Object)
            Dim w As Double = CDbl(v)
            If IsWholeRows Then
                Ws.ColumnWidth = w
                For Each col In Ws.ColumnsUsed(XLCellsUsedOptions.All)
                    col.Width = w
                Next
            Else
                For c As Integer = C1 To C2
                    Ws.Column(c).Width = w
                Next
            End If
        End Set
    End Property

    Public Property RowHeight As Object
        Get
            Return Ws.Row(R1).Height
        End Get
        Set(v As Object)
            Dim h As Double = CDbl(v)
            If IsWholeColumns Then
                Ws.RowHeight = h
                For Each usedRow In Ws.RowsUsed(XLCellsUsedOptions.All)
                    usedRow.Height = h
                Next
            Else
                For r As Integer = R1 To R2
                    Ws.Row(r).Height = h
                Next
            End If
        End Set
    End Property

    ''' <summary>Rows (or columns) to fit their contents; ClosedXML measures the text.</summary>
    Public Sub AutoFit()
        If IsWholeRows OrElse _view = View.Rows Then
            For r As Integer = R1 To Math.Min(R2, LastUsedRow())
                Dim row = Ws.Row(r)
                Try
                    row.AdjustToContents()
                Catch
                    row.Height = EstimatedHeight(r)
                End Try
            Next
        ElseIf IsWholeColumns OrElse _view = View.Columns Then
            For c As Integer = C1 To Math.Min(C2, LastUsedColumn())
                Try
                    Ws.Column(c).AdjustToContents()
                Catch
                End Try
            Next
        Else
            Throw New InvalidOperationException("AutoFit: only rows or columns can be fitted.")
        End If
    End Sub

    Private Function EstimatedHeight(r As Integer) As Double
        Dim lines As Integer = 1
        Dim size As Double = Ws.Style.Font.FontSize
        For Each cell In Ws.Row(r).CellsUsed(XLCellsUsedOptions.Contents)
            lines = Math.Max(lines, cell.GetFormattedString().Split(ChrW(10)).Length)
            size = Math.Max(size, cell.Style.Font.FontSize)
        Next
        Return lines * size * 1.3
    End Function

    Public Property Hidden As Object
        Get
            ' Reads only the first row or column, while Excel returns Null when rows or columns of
            ' the range differ.
            If _view = View.Columns OrElse (IsWholeColumns AndAlso Not IsWholeRows) Then Return Ws.Column(C1).IsHidden
            Return Ws.Row(R1).IsHidden
        End Get
        Set(v As Object)
            Dim hide As Boolean = CBool(v)
            If _view = View.Columns OrElse (IsWholeColumns AndAlso Not IsWholeRows) Then
                ' Hiding stops at the last used column or row, so empty ones further on stay
                ' visible, while Excel hides every row or column of the range.
                For c As Integer = C1 To Math.Min(C2, LastUsedColumn())
                    If hide Then Ws.Column(c).Hide() Else Ws.Column(c).Unhide()
                Next
            Else
                For r As Integer = R1 To Math.Min(R2, LastUsedRow())
                    If hide Then Ws.Row(r).Hide() Else Ws.Row(r).Unhide()
                Next
            End If
        End Set
    End Property

    ''' <summary>xlCenter -4108, xlLeft -4131, xlRight -4152, xlGeneral 1, xlJustify -4130,
    ''' xlDistributed -4117, xlCenterAcrossSelection 7, xlFill 5.</summary>
    Public Property HorizontalAlignment As Object
        Get
            ' Only the top-left cell is read, so a range with mixed alignment gives that cell's
            ' value, whereas Excel returns Null.
            Select Case Ws.Cell(R1, C1).Style.Alignment.Horizontal
                Case XLAlignmentHorizontalValues.Center : Return -4108
                Case XLAlignmentHorizontalValues.Left : Return -4131
                Case XLAlignmentHorizontalValues.Right : Return -4152
                Case XLAlignmentHorizontalValues.Justify : Return -4130
                Case XLAlignmentHorizontalValues.Distributed : Return -4117
                Case XLAlignmentHorizontalValues.CenterContinuous : Return 7
                Case XLAlignmentHorizontalValues.Fill : Return 5
                Case Else : Return 1
            End Select
        End Get
        Set(v As Object)
            Dim a As XLAlignmentHorizontalValues
            Select Case CInt(v)
                Case -4108 : a = XLAlignmentHorizontalValues.Center
                Case -4131 : a = XLAlignmentHorizontalValues.Left
                Case -4152 : a = XLAlignmentHorizontalValues.Right
                Case -4130 : a = XLAlignmentHorizontalValues.Justify
                Case -4117 : a = XLAlignmentHorizontalValues.Distributed
                Case 7 : a = XLAlignmentHorizontalValues.CenterContinuous
                Case 5 : a = XLAlignmentHorizontalValues.Fill
                Case Else : a = XLAlignmentHorizontalValues.General
            End Select
            ForStyles(Sub(s) s.Alignment.Horizontal = a)
        End Set
    End Property

    ''' <summary>xlCenter -4108, xlTop -4160, xlBottom -4107, xlJustify -4130, xlDistributed -4117.</summary>
    Public Property VerticalAlignment As Object
        Get
            ' As with the horizontal alignment, only the top-left cell is read, while Excel
            ' returns Null for mixed vertical alignment.
            Select Case Ws.Cell(R1, C1).Style.Alignment.Vertical
                Case XLAlignmentVerticalValues.Center : Return -4108
                Case XLAlignmentVerticalValues.Top : Return -4160
                Case XLAlignmentVerticalValues.Justify : Return -4130
                Case XLAlignmentVerticalValues.Distributed : Return -4117
                Case Else : Return -4107
            End Select
        End Get
        Set(v As Object)
            Dim a As XLAlignmentVerticalValues
            Select Case CInt(v)
                Case -4108 : a = XLAlignmentVerticalValues.Center
                Case -4160 : a = XLAlignmentVerticalValues.Top
                Case -4130 : a = XLAlignmentVerticalValues.Justify
                Case -4117 : a = XLAlignmentVerticalValues.Distributed
                Case Else : a = XLAlignmentVerticalValues.Bottom
            End Select
            ForStyles(Sub(s) s.Alignment.Vertical = a)
        End Set
    End Property

    Public Property WrapText As Object
        Get
            ' Reads only the top-left cell, while Excel returns Null when the cells of the range
            ' differ.
            Return Ws.Cell(R1, C1).Style.Alignment.WrapText
        End Get
        Set(v As Object)
            Dim w As Boolean = CBool(v)
            ForStyles(Sub(s) s.Alignment.WrapText = w)
        End Set
    End Property

    ''' <summary>xlHorizontal -4128, xlVertical -4166 (stacked), xlUpward -4171, xlDownward
    ''' -4170, or degrees from -90 to 90.</summary>
    Public Property Orientation As Object
        Get
            ' Only the top-left cell is read, whereas Excel returns Null when orientations in the
            ' range differ.
            Dim al = Ws.Cell(R1, C1).Style.Alignment
            If al.TopToBottom Then Return -4166
            If al.TextRotation = 0 Then Return -4128
            If al.TextRotation > 90 Then Return 90 - al.TextRotation
            Return al.TextRotation
        End Get
        Set(v As Object)
            Dim o As Integer = CInt(v)
            ForStyles(Sub(s)
                          Select Case o
                              Case -4166 : s.Alignment.TopToBottom = True
                              Case -4128 : s.Alignment.TextRotation = 0
                              Case -4171 : s.Alignment.TextRotation = 90
                              Case -4170 : s.Alignment.TextRotation = 180
                              Case Else : s.Alignment.TextRotation = If(o >= 0, o, 90 - o)
                          End Select
                      End Sub)
        End Set
    End Property

    ''' <summary>Merging keeps the top-left value and empties the rest, as Excel does with
    ''' DisplayAlerts off.</summary>
    Public Property MergeCells As Object
        Get
            ' Only the top-left cell is checked, so a range that is partly merged gives True or
            ' False, whereas Excel returns Null.
            Return Ws.Cell(R1, C1).IsMerged()
        End Get
        Set(v As Object)
            If CBool(v) Then
                If R1 = R2 AndAlso C1 = C2 Then Return
                For r As Integer = R1 To R2
                    For c As Integer = C1 To C2
                        If r <> R1 OrElse c <> C1 Then Ws.Cell(r, c).Value = Blank.Value
                    Next
                Next
                XLRange.Merge()
            Else
                XLRange.Unmerge()
            End If
        End Set
    End Property

    ''' <summary>xlPageBreakManual -4135 puts a page break above the range; xlPageBreakNone
    ''' -4142 removes it.</summary>
    Public Property PageBreak As Object
        Get
            ' Only horizontal breaks are read and set, even for whole columns, where Excel reads
            ' and sets a vertical break to the left of the column.
            Return If(Ws.PageSetup.RowBreaks.Contains(R1 - 1), -4135, -4142)
        End Get
        Set(v As Object)
            If R1 <= 1 Then Return
            If CInt(v) = -4142 Then
                Ws.PageSetup.RowBreaks.Remove(R1 - 1)
            ElseIf Not Ws.PageSetup.RowBreaks.Contains(R1 - 1) Then
                Ws.PageSetup.AddHorizontalPageBreak(R1 - 1)
            End If
        End Set
    End Property

    ' ---- stand-in internals ------------------------------------------------------------------

    Friend ReadOnly Property Ws As IXLWorksheet
        Get
            Return Sheet.XL
        End Get
    End Property

    Friend ReadOnly Property XLRange As IXLRange
        Get
            Return Ws.Range(R1, C1, R2, C2)
        End Get
    End Property

    Friend ReadOnly Property IsWholeRows As Boolean
        Get
            Return C1 = 1 AndAlso C2 = MaxCol
        End Get
    End Property

    Friend ReadOnly Property IsWholeColumns As Boolean
        Get
            Return R1 = 1 AndAlso R2 = MaxRow
        End Get
    End Property

    Friend ReadOnly Property IsWholeSheet As Boolean
        Get
            Return IsWholeRows AndAlso IsWholeColumns
        End Get
    End Property

    Friend Function LastUsedRow() As Integer
        Dim r = Ws.LastRowUsed(XLCellsUsedOptions.All)
        Return If(r Is Nothing, 1, r.RowNumber())
    End Function

    Friend Function LastUsedColumn() As Integer
        Dim c = Ws.LastColumnUsed(XLCellsUsedOptions.All)
        Return If(c Is Nothing, 1, c.ColumnNumber())
    End Function

    ''' <summary>The cells whose values are read or written: the range itself, cut to the used
    ''' area where it spans whole rows or columns.</summary>
    Private Function ValueBounds() As (r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
        Dim lastR As Integer = R2, lastC As Integer = C2
        If IsWholeColumns Then lastR = Math.Max(R1, LastUsedRow())
        If IsWholeRows Then lastC = Math.Max(C1, LastUsedColumn())
        Return (R1, C1, lastR, lastC)
    End Function

    Private Function MergedAreas() As List(Of IXLRangeAddress)
        Dim list As New List(Of IXLRangeAddress)
        For Each m In Ws.MergedRanges
            Dim a = m.RangeAddress
            If a.LastAddress.RowNumber >= R1 AndAlso a.FirstAddress.RowNumber <= R2 AndAlso
               a.LastAddress.ColumnNumber >= C1 AndAlso a.FirstAddress.ColumnNumber <= C2 Then list.Add(a)
        Next
        Return list
    End Function

    Private Shared Function IsMergedTail(merged As List(Of IXLRangeAddress), r As Integer, c As Integer) As Boolean
        For Each a In merged
            If r >= a.FirstAddress.RowNumber AndAlso r <= a.LastAddress.RowNumber AndAlso
               c >= a.FirstAddress.ColumnNumber AndAlso c <= a.LastAddress.ColumnNumber Then
                Return r <> a.FirstAddress.RowNumber OrElse c <> a.FirstAddress.ColumnNumber
            End If
        Next
        Return False
    End Function

    ''' <summary>Applies a format to the sheet, whole rows, whole columns or the cells, whichever
    ''' the range is.</summary>
    Friend Sub ForStyles(action As Action(Of IXLStyle))
        If IsWholeSheet Then
            action(Ws.Style)
        ElseIf IsWholeRows Then
            For r As Integer = R1 To R2
                action(Ws.Row(r).Style)
            Next
        ElseIf IsWholeColumns Then
            For c As Integer = C1 To C2
                action(Ws.Column(c).Style)
            Next
        Else
            action(XLRange.Style)
        End If
    End Sub

    ''' <summary>Copies values, formats and merges of src to the sheet at (row, col), with row
    ''' heights for whole rows and column widths for whole columns.</summary>
    Friend Shared Sub CopyTo(src As Range, dest As Worksheet, row As Integer, col As Integer)
        Dim lastR As Integer = src.R2, lastC As Integer = src.C2
        If src.IsWholeColumns Then lastR = src.LastUsedRow()
        If src.IsWholeRows Then lastC = src.LastUsedColumn()
        src.Ws.Range(src.R1, src.C1, lastR, lastC).CopyTo(dest.XL.Cell(row, col))
        If src.IsWholeRows Then
            For i As Integer = 0 To src.R2 - src.R1
                dest.XL.Row(row + i).Height = src.Ws.Row(src.R1 + i).Height
            Next
        End If
        If src.IsWholeColumns Then
            For i As Integer = 0 To src.C2 - src.C1
                dest.XL.Column(col + i).Width = src.Ws.Column(src.C1 + i).Width
            Next
        End If
    End Sub

End Class
