' Declares one part of a designer-generated Windows Form class. It lists the form's controls, such
' as grids, labels, buttons, panels, radio buttons, a timer and tooltips, together with the
' private state the form keeps. That state includes a database connection, saved sizes and fonts,
' configuration records, column positions, name and shift tables, calendar and target dates, phone
' settings and journal records. Its one method releases the designer's component container before
' handing disposal on to the base form.
Imports DevClassLib
Imports DevClassLib.Utility
Imports DevClassLib.ClassName
Imports DevClassLib.ClassConfig
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form

    ' Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents, so event handlers elsewhere in the class can attach to
    ''' it with Handles clauses. Reassigning one of these fields moves the attached handlers over to
    ''' the new instance.
    ''' </summary>
    Friend WithEvents GridMain As Windows.Forms.DataGridView
    Friend WithEvents StatusStrip1 As Windows.Forms.StatusStrip
    Friend WithEvents StatusMessage As Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuMain As Windows.Forms.ContextMenuStrip
    Friend WithEvents LblTitle As Windows.Forms.Label
    Friend WithEvents BtnChangeMode As Windows.Forms.Button
    Friend WithEvents BtnDateNext As Windows.Forms.Button
    Friend WithEvents BtnDatePrev As Windows.Forms.Button
    Friend WithEvents LblDate As Windows.Forms.Label
    Friend WithEvents GridSub As Windows.Forms.DataGridView
    Friend WithEvents BtnDate2Prev As Windows.Forms.Button
    Friend WithEvents MenuSub As Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolTip1 As Windows.Forms.ToolTip
    Friend WithEvents ChkCalendarSeparate As Windows.Forms.CheckBox
    Friend WithEvents LblWorkTitle1 As Windows.Forms.Label
    Friend WithEvents LblWorkTitle2 As Windows.Forms.Label
    Friend WithEvents PnlWaitMsg As Windows.Forms.Panel
    Friend WithEvents LblWaitMsg As Windows.Forms.Label
    Friend WithEvents BtnAutoSet As Windows.Forms.Button
    Friend WithEvents BtnSummary As Windows.Forms.Button
    Friend WithEvents LblMsg As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolTipBtn As ToolTip
    Friend WithEvents PnlTel As Panel
    Friend WithEvents GridTel As DataGridView
    Friend WithEvents LblTelGuide As Label
    Friend WithEvents LblTelClose As Label
    Friend WithEvents PicDateRangeChar As PictureBox
    Friend WithEvents LblDateEnd As Label
    Friend WithEvents LblDate2 As Label
    Friend WithEvents BtnDate2Next As Button
    Friend WithEvents LblName As Label
    Friend WithEvents PnlCommonTel As Panel
    Friend WithEvents LblCommonTel As Label
    Friend WithEvents RBtnTel3 As RadioButton
    Friend WithEvents RBtnTel2 As RadioButton
    Friend WithEvents RBtnTel1 As RadioButton
    Friend WithEvents PnlName As Panel
    Friend WithEvents PnlDate2 As Panel

    Private HiKg As String
    Private HiKan As String
    Private Cnn As ADODB.Connection
    Private Grid_OrgWidth As Integer
    Private Grid_OrgHeight As Integer
    Private Grid_OrgTop As Integer
    Private Form_OrgWidth As Integer
    Private Form_OrgHeight As Integer
    Private PersonWorkInputConfig As DevClassLib.ClassConfig.TYPE_Config
    Private PersonWorkConfig As DevClassLib.ClassConfig.TYPE_Config
    Private MenuBtnConfig As DevClassLib.ClassConfig.TYPE_Config
    Private Color_Search As System.Drawing.Color
    Private Color_Back1 As System.Drawing.Color
    Private Color_Back2 As System.Drawing.Color
    Private Color_Back3 As System.Drawing.Color
    ''' <summary>
    ''' Column definitions for the list, with the number in use kept in the matching count field.
    ''' </summary>
    Private TantouListColConfig() As ColumnConfig_Type
    Private TantouListColConfig_Cnt As Integer
    ''' <summary>
    ''' Column index fields, each holding one column's position. They are kept as variables rather
    ''' than constants, so the positions are decided at run time.
    ''' </summary>
    Private TantouCol_No As Integer
    Private TantouCol_Code As Integer
    Private TantouCol_Name As Integer
    Private TantouCol_Tel As Integer
    Private TantouCol_Work1 As Integer
    Private TantouCol_Work2 As Integer
    Private TantouCol_RecIdx As Integer
    Private TantouListRec() As DevClassLib.ClassName.TYPE_Name
    Private TantouList() As TantouList_Type
    Private TantouList_Cnt As Integer
    Private CalendarSelectedDate As Date
    Private CalendarYear As Integer
    Private CalendarMonth As Integer
    Private CalendarFirstWeek As Integer
    Private CalendarDayCount As Object
    Private CalendarStartDay As Date
    ''' <summary>
    ''' 42 equals 6 × 7. A 31-day month whose first day falls in the last of seven columns needs 6 +
    ''' 31 = 37 cells, so six seven-cell rows leave room for any month.
    ''' </summary>
    Private Const CalendarBoxCount As Integer = 42
    Private TargetDate As Date
    Private TargetDate2 As Date
    Private ShiftName() As DevClassLib.ClassName.TYPE_Name
    Private ShiftName_Cnt As Integer
    Private TargetShiftName As DevClassLib.ClassName.TYPE_Name
    Private Grid_RowHeight As Integer
    Private Grid_RowHeight2 As Integer
    Private Grid_FontName As String
    Private Grid_FontSize As Decimal
    Private Grid_FontSize2 As Decimal
    Private Form_MinHeight As Integer
    Private Form_MinWidth As Integer
    Private Form_StartHeight As Integer
    Private Form_StartWidth As Integer
    Private R_Proc As String
    Private R_StartDate As Date
    ''' <summary>
    ''' R_ShiftCode is the only Public field, so code outside the form can read or set it directly.
    ''' Every other value here is reachable only from within the class.
    ''' </summary>
    Public R_ShiftCode As String
    Private R_CommonTel As String
    Private CommonTel() As String
    Private CommonTel_Cnt As Integer
    Private R_SelectedCommonTel As String
    Private R_UserCode As String
    Private R_DisplayOptionMode As String
    Private R_DisplayOptionData As String
    Private Ini_Other As String
    Private INI_IconPath As String
    Private Img_BtnAutoSet As System.Drawing.Image
    Private Img_BtnAutoSet_Gray As System.Drawing.Image
    Private TelSetInfo As TelSet_Type
    Private LogRecTbl() As DevClassLib.ClassPwJournal.Type_PwJournal
    Private LogRecStartKeyNumber As Long

    ''' <summary>
    ''' With Just My Code enabled, the debugger steps over this method by default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' AndAlso short-circuits, so components.Dispose is not called when the container was
            ' never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form still frees its own resources even if disposing
            ' the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
