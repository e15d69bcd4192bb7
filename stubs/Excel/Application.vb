' Stand-in for Microsoft Excel's COM object model, which cannot be had on this platform. It hands
' every call on to ClosedXML, which opens the program's .xlsx templates and writes real .xlsx files.
' It carries only the members that DevClassLib's ClassExcel*.vb, ClassEXCEL.2.vb and ClassOutput.vb
' call late-bound, under Excel's own member and parameter names so that named arguments bind.
'
' How the program gets it: CreateObject("Excel.Application"). On Mono, VB's CreateObject loads every
' *.dll and *.exe in the application's base folder and in the calling assembly's folder and takes
' the first class whose ProgId attribute (else full name) is "Excel.Application", case-insensitively.
' So Excel.dll and ClosedXML's assemblies only need to sit beside the program; no type need be
' touched beforehand.
'
' What has no host here, and what the stand-in does instead:
'   - Visible = True (showing the Excel window with the workbook), PrintPreview and PrintOut:
'     the workbook is written to a file the user can open (the rule below). Nothing is printed
'     and no window is shown.
'   - Quit: closes every workbook without saving, as Excel does with DisplayAlerts = False.
'   - DisplayAlerts: kept, never asked: no prompt is ever shown; SaveAs overwrites.
'   - GetSaveAsFilename: Excel's own save dialog becomes the WinForms SaveFileDialog.
'   - Font.TintAndShade, PageSetup.Zoom = False: accepted; a tint of 0 and "fit to pages" need no
'     action in ClosedXML.
'   - Paste of a picture: the picture comes from the clipboard (Clipboard.GetImage; on Mono, whose
'     X11 clipboard does not return images inside the same process, from Mono's clipboard store).
'
' Save rule for a workbook that is shown or printed: when Visible is set True, every open workbook,
' and on PrintOut / PrintPreview the printed sheet's workbook, is written unless the program has
' already written it with SaveAs (then the user has that file). It goes to the folder "Output"
' under the current directory, as "<template name>_<yyyyMMdd_HHmmss>.xlsx"; showing or printing the
' same workbook again rewrites that same file. The template the workbook was opened from is never
' written. Every export of the program ends this way: Excel_PersonWork ("1D", "1DR", "SR", "1M",
' "3D") and Excel_Print call SaveAs only when the user picked a file in the save dialog, then set
' Visible = True; ClassOutput sets Visible = True before asking for a file name; the label and
' legend prints call PrintPreview / PrintOut and then close without saving.

Imports System.Runtime.InteropServices

<ProgId("Excel.Application")>
Public Class Application

    Private _visible As Boolean = False
    Private _displayAlerts As Boolean = True
    Private ReadOnly _workbooks As Workbooks
    Private _selection As Object = Nothing

    ''' <summary>The range copied by Range.Copy, pasted by Worksheet.Paste, Range.Insert and
    ''' Range.PasteSpecial (Excel's CutCopyMode).</summary>
    Friend CopySource As Range = Nothing

    Public Sub New()
        _workbooks = New Workbooks(Me)
    End Sub

    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value
            If value Then
                For Each wb As Workbook In _workbooks.Items.ToList()
                    wb.WriteShownCopy()
                Next
            End If
        End Set
    End Property

    Public Property DisplayAlerts As Boolean
        Get
            Return _displayAlerts
        End Get
        Set(value As Boolean)
            _displayAlerts = value
        End Set
    End Property

    Public ReadOnly Property Workbooks As Workbooks
        Get
            Return _workbooks
        End Get
    End Property

    ''' <summary>The selected range, or the picture just pasted or inserted.</summary>
    Public ReadOnly Property Selection As Object
        Get
            If _selection Is Nothing Then
                Dim ws As Worksheet = ActiveSheet()
                If ws IsNot Nothing Then Return ws.ActiveCellRange()
            End If
            Return _selection
        End Get
    End Property

    Public ReadOnly Property ActiveCell As Range
        Get
            Dim ws As Worksheet = ActiveSheet()
            If ws Is Nothing Then Return Nothing
            Return ws.ActiveCellRange()
        End Get
    End Property

    Public Sub Quit()
        For Each wb As Workbook In _workbooks.Items.ToList()
            wb.Close(False)
        Next
        CopySource = Nothing
        _selection = Nothing
    End Sub

    ''' <summary>Excel's "Save As" dialog: returns the chosen path, or False on cancel.
    ''' FileFilter is Excel's "description,*.ext[,description,*.ext…]".</summary>
    Public Function GetSaveAsFilename(Optional InitialFilename As Object = Nothing, Optional FileFilter As Object = Nothing,
                                      Optional FilterIndex As Object = Nothing, Optional Title As Object = Nothing,
                                      Optional ButtonText As Object = Nothing) As Object
        Using dlg As New Windows.Forms.SaveFileDialog()
            Dim filter As String = If(FileFilter Is Nothing, "", CStr(FileFilter))
            If filter = "" Then filter = "Excel,*.xlsx"
            Dim parts() As String = filter.Split(","c)
            Dim pairs As New List(Of String)
            For i As Integer = 0 To parts.Length - 2 Step 2
                pairs.Add(parts(i).Trim() & "|" & parts(i + 1).Trim())
            Next
            dlg.Filter = String.Join("|", pairs)
            If FilterIndex IsNot Nothing Then dlg.FilterIndex = CInt(FilterIndex)
            If Title IsNot Nothing Then dlg.Title = CStr(Title)
            If InitialFilename IsNot Nothing AndAlso CStr(InitialFilename) <> "" Then
                Dim full As String = LocalPath(InitialFilename)
                Dim dir As String = IO.Path.GetDirectoryName(full)
                If IO.Directory.Exists(dir) Then dlg.InitialDirectory = dir
                dlg.FileName = IO.Path.GetFileName(full)
            End If
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then Return dlg.FileName
        End Using
        Return False
    End Function

    ' ---- shared state for the other stand-in classes ----------------------------------------

    Friend Sub SetSelection(item As Object)
        _selection = item
    End Sub

    Friend Function ActiveSheet() As Worksheet
        Dim wb As Workbook = _workbooks.Active
        If wb Is Nothing Then Return Nothing
        Return wb.ActiveSheetInternal()
    End Function

End Class
