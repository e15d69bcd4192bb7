' Loads layout settings for the template form from stored template configuration records and fills
' any missing or negative value with a fixed default. It then copies those values into form-level
' size, offset and line variables. Select_TemplateBase reads two records: one under the fixed name
' "TemplateBuilder" for the form's minimum and start sizes, then one under R_ProcName for template
' size, start and end lines, and offsets. Select_TemplateAll collects every record named
' R_ProcName followed by 1 to 5 into MyTemplate. Form_Init restores the lock checkbox, and
' Control_Load resets lookup tables and counters before loading five tabs and refreshing the
' control list and size display.
Imports System.Drawing.Imaging

Imports DevClassLib
Imports DevClassLib.ClassCommon

Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form

#Region "Template"
    ''' <summary>
    ''' Returns False if either lookup returns "NG", but keeps going: the config is cleared and the
    ''' defaults below fill it, so the form variables are always assigned. The w_diviceChange
    ''' argument is passed unchanged to both TemplateSelect calls.
    ''' </summary>
    Private Function Select_TemplateBase(Optional ByVal w_diviceChange As String = "") As Boolean

        Select_TemplateBase = True


        Dim w_class As New ClassTemplate

        w_class.KeyD_Template.M91_configname = "TemplateBuilder"
        If w_class.TemplateSelect(Item_ID.M91_CONFIG, w_class.KeyD_Template, w_diviceChange) = "NG" Then
            w_class.TemplateClear(TemplateBuilder_Config)

            Select_TemplateBase = False

        Else
            TemplateBuilder_Config = w_class.Get_Back_Template(0)
        End If

        With TemplateBuilder_Config
            ' A value is replaced only when it is not numeric or is negative, and zero is kept.
            ' For example, "abc" or "-3" becomes "500", while "0" stays "0".
            If IsNumeric(.M91_Yobi(1)) = False OrElse Val(.M91_Yobi(1)) < 0 Then
                .M91_Yobi(1) = "500"
            End If
            If IsNumeric(.M91_Yobi(2)) = False OrElse Val(.M91_Yobi(2)) < 0 Then
                .M91_Yobi(2) = "1100"
            End If
            If IsNumeric(.M91_Yobi(3)) = False OrElse Val(.M91_Yobi(3)) < 0 Then
                .M91_Yobi(3) = "800"
            End If
            If IsNumeric(.M91_Yobi(4)) = False OrElse Val(.M91_Yobi(4)) < 0 Then
                .M91_Yobi(4) = "1300"
            End If
            ' Index 1 is the minimum height, 2 the minimum width, 3 the start height and 4 the
            ' start width.
            Form_MinHeight = Val(.M91_Yobi(1))
            Form_MinWidth = Val(.M91_Yobi(2))
            Form_StartHeight = Val(.M91_Yobi(3))
            Form_StartWidth = Val(.M91_Yobi(4))
        End With


        ' The same ClassTemplate and key are reused and only the config name changes, so this read
        ' fetches the record for the current R_ProcName.
        w_class.KeyD_Template.M91_configname = R_ProcName
        If w_class.TemplateSelect(Item_ID.M91_CONFIG, w_class.KeyD_Template, w_diviceChange) = "NG" Then
            w_class.TemplateClear(Form_Config)

            Select_TemplateBase = False

        Else
            Form_Config = w_class.Get_Back_Template(0)
        End If

        With Form_Config

            If IsNumeric(.M91_Yobi(1)) = False OrElse Val(.M91_Yobi(1)) < 0 Then
                ' Both branches assign the same default, so the result does not depend on
                ' R_ProcName being "ReportForm".
                Select Case R_ProcName
                    Case "ReportForm"
                        .M91_Yobi(1) = "664"

                    Case Else
                        .M91_Yobi(1) = "664"

                End Select
            End If

            If IsNumeric(.M91_Yobi(2)) = False OrElse Val(.M91_Yobi(2)) < 0 Then
                Select Case R_ProcName
                    Case "ReportForm"
                        .M91_Yobi(2) = "1170"

                    Case Else
                        .M91_Yobi(2) = "1170"

                End Select
            End If

            If IsNumeric(.M91_Yobi(3)) = False OrElse Val(.M91_Yobi(3)) < 0 Then
                Select Case R_ProcName
                    Case "ReportForm"
                        .M91_Yobi(3) = "11010"

                    Case Else
                        .M91_Yobi(3) = "11010"

                End Select
            End If

            If IsNumeric(.M91_Yobi(4)) = False OrElse Val(.M91_Yobi(4)) < 0 Then
                Select Case R_ProcName
                    Case "ReportForm"
                        .M91_Yobi(4) = "11610"

                    Case Else
                        .M91_Yobi(4) = "11610"

                End Select
            End If

            If IsNumeric(.M91_Yobi(5)) = False OrElse Val(.M91_Yobi(5)) < 0 Then
                Select Case R_ProcName
                    Case "ReportForm"
                        .M91_Yobi(5) = "11710"

                    Case Else
                        .M91_Yobi(5) = "11710"

                End Select
            End If

            If IsNumeric(.M91_Yobi(6)) = False OrElse Val(.M91_Yobi(6)) < 0 Then
                Select Case R_ProcName
                    Case "ReportForm"
                        .M91_Yobi(6) = "11810"

                    Case Else
                        .M91_Yobi(6) = "11810"

                End Select
            End If

            If IsNumeric(.M91_Yobi(7)) = False OrElse Val(.M91_Yobi(7)) < 0 Then
                Select Case R_ProcName
                    Case "ReportForm"
                        .M91_Yobi(7) = "11910"

                    Case Else
                        .M91_Yobi(7) = "11910"

                End Select
            End If

            If IsNumeric(.M91_Yobi(8)) = False OrElse Val(.M91_Yobi(8)) < 0 Then
                Select Case R_ProcName
                    Case "ReportForm"
                        .M91_Yobi(8) = "11999"

                    Case Else
                        .M91_Yobi(8) = "11999"

                End Select
            End If

            ' Index 9 is neither defaulted nor read here.
            If IsNumeric(.M91_Yobi(10)) = False OrElse Val(.M91_Yobi(10)) < 0 Then
                Select Case R_ProcName
                    Case "ReportForm"
                        .M91_Yobi(10) = "110"

                    Case Else
                        .M91_Yobi(10) = "110"

                End Select
            End If

            If IsNumeric(.M91_Yobi(11)) = False OrElse Val(.M91_Yobi(11)) < 0 Then
                Select Case R_ProcName
                    Case "ReportForm"
                        .M91_Yobi(11) = "25"

                    Case Else
                        .M91_Yobi(11) = "25"

                End Select
            End If

            TemplateHeight = Val(.M91_Yobi(1))
            TemplateWidth = Val(.M91_Yobi(2))
            ' The start and end lines take the stored strings directly, without Val, unlike the
            ' height, width and offsets.
            ConfigStartLine(0) = .M91_Yobi(3)
            ConfigStartLine(1) = .M91_Yobi(4)
            ConfigStartLine(2) = .M91_Yobi(5)
            ConfigStartLine(3) = .M91_Yobi(6)
            ConfigStartLine(4) = .M91_Yobi(7)
            ConfigEndLine = .M91_Yobi(8)
            TemplateOffsetY = Val(.M91_Yobi(10))
            TemplateOffsetX = Val(.M91_Yobi(11))

        End With

    End Function


    Private Sub Select_TemplateAll()
        Dim w_class As New ClassTemplate

        MyTemplateCnt = 0

        ' Five names are tried, such as "ReportForm1" through "ReportForm5", and any name whose
        ' lookup returns "NG" is skipped.
        For CNT = 1 To 5
            w_class.KeyD_Template.M91_configname = R_ProcName & CNT

            If w_class.TemplateSelect(Item_ID.M91_CONFIGNAME, w_class.KeyD_Template, "") = "NG" Then

            Else
                ' The loop is inclusive, so it copies GetTemplate_Cnt + 1 records. MyTemplate
                ' grows by one per record, and because MyTemplateCnt was reset to 0, the list is
                ' rebuilt from index 0.
                For LOOP_CNT = 0 To w_class.GetTemplate_Cnt
                    ReDim Preserve MyTemplate(MyTemplateCnt)
                    MyTemplate(MyTemplateCnt) = w_class.Get_Back_Template(LOOP_CNT)
                    MyTemplateCnt += 1
                Next
            End If

        Next

    End Sub

#End Region


    Private Sub Form_Init()

        ' The box is checked only when the stored value is exactly "1"; any other value leaves it
        ' as it is.
        If GetSplitData("ChkLock", Ini_Other, "|") = "1" Then
            ChkLock.Checked = True
        End If

        ' The tooltip says that locking stops the form being moved or resized with the mouse.
        Me.ToolTipMain.SetToolTip(Me.ChkLock, "ロックするとマウスでの移動・サイズ変更ができなくなります。")

    End Sub

    Private Sub Control_Load()

        ' The tables and tab-order counters are cleared so a repeat call starts empty, before tabs
        ' 1 to 5 are loaded in order.
        Ht_Pic.Clear()
        Ht_Web.Clear()
        Ht_File.Clear()
        Ht_GetName.Clear()

        ReDim tabIndexInfo(0)
        tabIndexInfo_Cnt = 0
        CtrlArrangeCnt = 0

        For CNT = 1 To 5
            Control_LoadTab(CNT)
        Next


        ' The control list and the size display are set up only after all five tabs have loaded.
        Call CmbControls_Init("Init")

        FormSizeDisp("INIT")

    End Sub

End Class
