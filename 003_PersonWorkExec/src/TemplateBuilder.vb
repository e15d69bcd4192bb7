' Declares the controls and private state fields of a Windows Forms form, together with a Dispose
' override. That override releases the designer's component container first and then lets the base
' form dispose itself.
Imports DevClassLib
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone. components stays Nothing when the form created no designer components,
            ' which is why it is checked before use.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls through Handles clauses, and the
    ''' attachment follows the control if the field is reassigned.
    ''' </summary>
    Friend WithEvents BtnDelete As System.Windows.Forms.Button
    Friend WithEvents BtnFormSize As System.Windows.Forms.Button
    Friend WithEvents BtnItemEdit As System.Windows.Forms.Button
    Friend WithEvents LblFormSizeR As System.Windows.Forms.Label
    Friend WithEvents LblFormSizeD As System.Windows.Forms.Label
    Friend WithEvents PnlFormSize As System.Windows.Forms.Panel
    Friend WithEvents BtnFormSizeReset As System.Windows.Forms.Button
    Friend WithEvents BtnFormSizeOK As System.Windows.Forms.Button
    Friend WithEvents LblFormWidth As System.Windows.Forms.Label
    Friend WithEvents LblFormHeight As System.Windows.Forms.Label
    Friend WithEvents LblFormSizeClose As System.Windows.Forms.Label
    Friend WithEvents BtnUndo As System.Windows.Forms.Button
    Friend WithEvents ToolTipMain As System.Windows.Forms.ToolTip
    Friend WithEvents MenuProperty As ContextMenuStrip
    Friend WithEvents LblPropertyMsg As Label

    Private HiKg As String
    Private HiKan As String
    ''' <summary>
    ''' Dim at class level gives the field Private access, the same as the Private declarations
    ''' around it.
    ''' </summary>
    Dim cnn As ADODB.Connection

    Private tabIndexInfo() As tabIndexInfo_type
    Private tabIndexInfo_Cnt As Integer

    ''' <summary>
    ''' TemplateBuilder_Config and Form_Config are single values of the same template type, while
    ''' MyTemplate is an array of that type.
    ''' </summary>
    Dim TemplateBuilder_Config As ClassTemplate.TYPE_Template
    Dim Form_Config As ClassTemplate.TYPE_Template
    Dim MyTemplate() As ClassTemplate.TYPE_Template
    Dim Data_DevArrange As ClassDevArrange.Type_DevArrange
    Private wDevArrange() As ClassDevArrange.Type_DevArrange
    Private Const MAX_DevArrange_yobi As Integer = 99

    Private TemplateHeight As Integer
    Private TemplateWidth As Integer
    Private Form_MinHeight As Integer
    Private Form_MinWidth As Integer
    Private Form_StartHeight As Integer
    Private Form_StartWidth As Integer
    Private TemplateOffsetY As Integer
    Private TemplateOffsetX As Integer
    Private ConfigEndLine As Long

    Private Const DEFAULT_FONT_NAME As String = "MS UI Gothic"
    Private Const DEFAULT_FONT_SIZE As Double = 11.25
    Private BaseTabPage As TabPage

    Private Const YobiOtherCnt As Integer = 27
    Private CtrlArrange() As CtrlArrange_Type
    Private SelectedCtrl() As Integer
    Private Const MIN_CtrlWidth = 10
    Private Const MIN_CtrlHeight = 10
    Private R_OptMode As String
    Private R_OptData As String


    Private UndoInfo() As UndoInfo_Type


    Private ptDragStart As Point
End Class
