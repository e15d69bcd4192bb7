' Records template settings for controls into the growing CtrlArrange array and counts the entries
' stored for a given tab. CtrlArrange_Set appends one entry per call and advances CtrlArrangeCnt,
' which Control_Count then scans, so entries must be added before they are counted.
Imports DevClassLib

Partial Public Class TemplateBuilder
    Inherits System.Windows.Forms.Form


    Private Sub CtrlArrange_Set(ByRef targetCtrl As Control, ByRef cnfData As ClassTemplate.TYPE_Template)
        Try
            '### [コントロール配置格納] ###
            '保存用記憶領域
            ReDim Preserve CtrlArrange(CtrlArrangeCnt)

            ' Any error is swallowed and CtrlArrangeCnt is only advanced at the end, so a failed
            ' fill leaves the slot to be cleared and reused by the next call.
            With CtrlArrange(CtrlArrangeCnt)
                .Clear()

                ' The tab number is whatever numeric text remains after R_ProcName is removed, so
                ' R_ProcName & "2" gives TabNo 2, and text with no leading digits gives 0.
                .TabNo = Val(cnfData.M91_configname.Replace(R_ProcName, ""))
                .Ctrl = targetCtrl
                .Number = Convert.ToInt32(cnfData.M91_number)
                .FieldName = cnfData.M91_value
                .Remarks = cnfData.M91_remarks
                .Line = Convert.ToInt64(cnfData.M91_line)

                .DelFlg = cnfData.M91_Yobi(1)
                .CtrlType = cnfData.M91_Yobi(2)
                ' Number 0 marks the tab's own entry, named from its tab number, e.g. TabNo 3
                ' gives "(Tab3)".
                If .Number = 0 Then
                    .CtrlName = "(Tab" & .TabNo & ")"
                Else
                    .CtrlName = cnfData.M91_Yobi(3)
                End If
                .CtrlText = cnfData.M91_Yobi(4)
                .CtrlLeft = Val(cnfData.M91_Yobi(5))
                .CtrlTop = Val(cnfData.M91_Yobi(6))
                .CtrlWidth = Val(cnfData.M91_Yobi(7))
                .CtrlHeight = Val(cnfData.M91_Yobi(8))
                .MaxLength = Val(cnfData.M91_Yobi(9))
                .TextFormat = cnfData.M91_Yobi(10)
                .ForeColor = cnfData.M91_Yobi(11)
                .BackColor = cnfData.M91_Yobi(12)
                .FontName = cnfData.M91_Yobi(13)
                .FontSize = Val(cnfData.M91_Yobi(14))
                .FontOther = cnfData.M91_Yobi(15)
                ' Only "FALSE" in any case or "0" disables, so an empty value leaves the control
                ' enabled.
                .Enabled = If(cnfData.M91_Yobi(16).ToUpper = "FALSE" OrElse _
                            cnfData.M91_Yobi(16) = "0", False, True)
                .Other1 = cnfData.M91_Yobi(17)
                .Other2 = cnfData.M91_Yobi(18)
                .Other3 = cnfData.M91_Yobi(19)
                .Other4 = cnfData.M91_Yobi(20)
                .RelationName = cnfData.M91_Yobi(21)
                .RelationData = cnfData.M91_Yobi(22)
                .TabIndex = Val(cnfData.M91_Yobi(23))
                ' Copies 27 extra values, starting at YobiOtherStart.
                For i As Integer = 0 To 26
                    .YobiOther(i) = cnfData.M91_Yobi(YobiOtherStart + i)
                Next
                .Status = "-"
            End With
            CtrlArrangeCnt += 1
        Catch ex As Exception
        End Try
    End Sub

    Private Function Control_Count(tabIndex As Integer) As Integer
        Control_Count = 0
        ' tabIndex counts from 0 but TabNo from 1, so tabIndex 0 counts entries with TabNo 1, tab
        ' entries with Number 0 included.
        Dim tabno As Integer = 1 + tabIndex
        For i As Integer = 0 To CtrlArrangeCnt - 1
            With CtrlArrange(i)
                If .TabNo = tabno Then Control_Count += 1
            End With
        Next
    End Function

End Class
