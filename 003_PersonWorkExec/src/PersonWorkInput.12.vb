' Handles the staff side panel of the person work input form. A left-button drag on a staff row in
' GridSub carries the text "#UpDown|row|name" to the drop row, where TantouList_RowChange reorders
' TantouListRec, writes every record's line order back to M09_Name and redraws the grid. After
' each drop, Timer1 fires once to clear the grid's current cell and restore the cursor. LogWrite
' stores the before and after values of one day's entry as a journal row, while the other members
' track the chosen common phone number, open the phone editor, resolve user names, scale the
' layout and declare the row and column types.
Imports ADODB
Imports DevClassLib

Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes one journal row for a change to a day's entry and returns True when nothing needs
    ''' writing. It returns False only when building or inserting the row throws; that exception is
    ''' swallowed, so callers learn of the failure only from the result.
    ''' </summary>
    Private Function LogWrite(jnlDiv As String, inputType As String, linkDiv As String, paraDate As DateTime,
         dataNo As String,
         newCode As String, newName As String, newTel As String,
         bakCode As String, bakName As String, bakTel As String) As Boolean
        ' With logging switched off the call counts as a success, so callers need no separate
        ' check.
        If LogActive = False Then
            Return True
        End If
        ' An edit that leaves code, name and phone all unchanged produces no journal row.
        If newCode = bakCode And newName = bakName And newTel = bakTel Then
            Return True
        End If

        Dim retStatus As Boolean = False
        Dim Cls As New ClassPwJournal
        Dim rec As ClassPwJournal.Type_PwJournal = Nothing
        Try
            Cls.JournalClear(rec)

            ' Taken once so that JnlDate and AddDate always come from the same moment.
            Dim WW_Now As Date = Now

            rec.M20_JnlRecordKey = Cls.GetNewRecordKey(8)
            rec.M20_JnlDiv = jnlDiv
            rec.M20_JnlDate = WW_Now.ToString("yyyy/MM/dd")
            rec.M20_TargetTable = "PersonWork"
            rec.M20_RecordKey1 = R_ShiftCode
            ' The month of the target date is one of the record keys, and the day is recorded
            ' separately in TargetField.
            rec.M20_RecordKey2 = paraDate.ToString("yyyy/MM")
            rec.M20_RecordKey3 = linkDiv
            rec.M20_InputUser = R_UserCode
            ' An input type such as "A|B" is stored as type "A" and sub-type "B"; text without a
            ' bar becomes the type with an empty sub-type.
            If InStr(inputType, "|") <> 0 Then
                rec.M20_InputType = ClassCommon.GetSplitData(0, inputType, "|")
                rec.M20_InputTypeSub = ClassCommon.GetSplitData(1, inputType, "|")
            Else
                rec.M20_InputType = inputType
                rec.M20_InputTypeSub = ""
            End If
            rec.M20_InputForm = Me.Name
            rec.M20_TargetDate = paraDate.ToString("yyyy/MM/dd")
            ' The day number is not zero-padded, so day 7 gives "workday7" and day 15 gives
            ' "workday15".
            rec.M20_TargetField = "workday" & paraDate.Day
            rec.M20_DataNo = dataNo
            rec.M20_Value1 = newCode
            rec.M20_Value2 = newName
            rec.M20_Value3 = newTel
            rec.M20_Before1 = bakCode
            rec.M20_Before2 = bakName
            rec.M20_Before3 = bakTel
            rec.M20_AddDate = WW_Now.ToString("yyyy/MM/dd HH:mm:ss")
            rec.M20_AddId = System.Environment.UserName
            rec.M20_AddTerminal = System.Net.Dns.GetHostName()
            Cls.JournalInsert(rec)
            retStatus = True
        Catch ex As Exception
            retStatus = False
        Finally
            Cls = Nothing
        End Try
        Return retStatus
    End Function

    '------------------------------------
    '担当者関連イベント
    '------------------------------------
    'マウスダウンイベント
    Private Sub GridSub_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridSub.MouseDown
        ' Only the left button starts a drag; every other button returns here before any hit test.
        If e.Button <> Windows.Forms.MouseButtons.Left Then
            Exit Sub                                                                            '左クリック以外は処理しない
        End If
        Dim DGView As DataGridView = CType(sender, DataGridView)
        Dim hti As DataGridView.HitTestInfo = DGView.HitTest(e.X, e.Y)
        Dim rowIndex As Integer = hti.RowIndex
        Dim columnIdx As Integer = hti.ColumnIndex

        ' Positions off the grid, on a header or left of the cells return without effect. Rows at
        ' or beyond TantouList_Cnt are grid rows that have no staff entry, so they are handed to
        ' GridMain_Plot instead of being dragged.
        If rowIndex < 0 OrElse rowIndex >= TantouList_Cnt OrElse columnIdx < 0 Then
            If rowIndex >= TantouList_Cnt Then
                GridMain_Plot(rowIndex, columnIdx)
            End If
            Return
        End If
        Dim targetRow As Integer = -1
        Try
            targetRow = rowIndex
            ' Selecting the pressed cell first shows the user which row is being carried; a
            ' failure here is ignored and the drag still starts.
            DGView(columnIdx, rowIndex).Selected = True
        Catch ex As Exception

        End Try
        If targetRow <> -1 Then
            ' The payload is "#UpDown|row index|staff name". GridSub_DragDrop reads only the first
            ' two parts, so a name that contains a bar still passes its check of at least three
            ' parts.
            Dim MoveData As String = "#UpDown|" & targetRow & "|" & TantouList(targetRow).TantouName

            ' DoDragDrop does not return until the drag ends, and GridSub_DragDrop runs during
            ' this call when the drop lands on GridSub.
            DGView.DoDragDrop(MoveData, DragDropEffects.Move)
        End If
    End Sub

    'マウスアップイベント
    Private Sub GridSub_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridSub.MouseUp
    End Sub

    Private Sub GridSub_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridSub.CellMouseUp

    End Sub

    '"Enter"イベントは、DragDrop操作において対象コントロール上にカーソルMoveOnCtl
    'が来たときに１度だけ発生     e.Effectプロパティはここでセットする
    Private Sub GridSub_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridSub.DragEnter
        '対象ドラッグデータが文字列型かどうか確認して上書きするか決定    
        If e.Data.GetDataPresent(GetType(System.String)) Then
            ' Any string payload is accepted here; its format is checked only at the drop.
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    '"OVER"イベントは、DragDrop操作において対象コントロール上にカーソルMoveOnCtl
    'を動かすたびに発生     e.Effectプロパティはここでセットする
    Private Sub GridSub_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridSub.DragOver
        ' The drag event gives screen coordinates, so they are converted to client coordinates
        ' before the hit test.
        Dim GridView As DataGridView = CType(sender, DataGridView)
        '座標を変換
        Dim pos As Point = GridView.PointToClient(New Point(e.X, e.Y))
        Dim hti As DataGridView.HitTestInfo = GridView.HitTest(pos.X, pos.Y)
        Dim rowIndex As Integer = hti.RowIndex
        Dim columnIdx As Integer = hti.ColumnIndex

        ' Hovering over headers or empty space shows the no-drop cursor, and the effect is set
        ' again on every move.
        If rowIndex < 0 OrElse columnIdx < 0 Then
            e.Effect = DragDropEffects.None
        Else
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    '"DROP"イベントは、DragDrop操作において対象コントロール上にマウスボタンを許し
    'たときに１度だけ発生    
    Private Sub GridSub_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridSub.DragDrop
        ' Caption shared by the error message boxes raised in this handler.
        Const Msg As String = "ドラッグ＆ドロップ操作"
        Try
            '対象ドラッグデータが文字列型かどうか確認して、
            '文字列型でない場合は終了    
            If e.Data.GetDataPresent(GetType(String)) = False Then Exit Sub
            Dim DGView As DataGridView = CType(sender, DataGridView)

            '座標を変換
            Dim pos As Point = DGView.PointToClient(New Point(e.X, e.Y))
            Dim hti As DataGridView.HitTestInfo = DGView.HitTest(pos.X, pos.Y)
            Dim rowIndex As Integer = hti.RowIndex
            Dim columnIdx As Integer = hti.ColumnIndex

            Dim DragStr As String = e.Data.GetData(GetType(System.String))
            Dim WorkS() As String = DragStr.Split("|")

            ' Rejects strings from other drag sources: anything without the "#UpDown" tag and at
            ' least three bar-separated parts is reported and ignored.
            If WorkS.Length < 3 OrElse WorkS(0) <> "#UpDown" Then
                MessageBox.Show("未対応のデータです。（" & DragStr & "）", Msg, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Val returns 0 for text that is not a number, so a malformed index falls back to the
            ' first row.
            Dim SrcRow As Integer = Val(WorkS(1))
            Select Case rowIndex
                ' Releasing on the same row the drag started from is handled like a plain click on
                ' that row and does not change the order.
                Case SrcRow
                    GridMain_Plot(rowIndex, columnIdx)
                Case Else
                    Dim Src As TantouList_Type = TantouList(SrcRow)
                    Dim SrcRowIdx As Integer = SrcRow
                    ' The wait cursor stays on through the database updates and is reset in
                    ' Timer1_Tick.
                    Cursor.Current = Cursors.WaitCursor
                    TantouList_RowChange("DragDrop", SrcRowIdx, rowIndex)
            End Select
        Catch ex As Exception

        Finally
            ' Whatever the outcome, this schedules a single tick 50 ms later that clears the
            ' grid's current cell and restores the cursor, after the drop event has finished.
            TimerMode = "HilightOff"
            TimerData = ""
            Timer1.Interval = 50
            Timer1.Enabled = True
        End Try

    End Sub
    Private Sub TantouList_RowChange(mode As String, oldIdx As Integer, newIdx As Integer)


        Dim CheckRecCount As Integer = TantouListRec.Length
        ' A drop below the staff list moves the row to the end.
        If newIdx > CheckRecCount - 1 Then newIdx = CheckRecCount - 1
        ' The line values stay attached to positions rather than records, so after the move they
        ' are written back slot by slot and the existing sequence of line numbers is kept.
        Dim OrgPosition(CheckRecCount - 1) As Integer
        For i As Integer = 0 To CheckRecCount - 1
            OrgPosition(i) = TantouListRec(i).M09_line
        Next
        ' The old order is copied before the array is rebuilt, because the rebuild reads from that
        ' copy.
        Dim OldTantouListRec() As ClassName.TYPE_Name = CType(TantouListRec.Clone, ClassName.TYPE_Name())
        ReDim TantouListRec(CheckRecCount - 1)
        TantouListRec(newIdx) = OldTantouListRec(oldIdx)
        Dim newCnt As Integer = 0
        For i As Integer = 0 To CheckRecCount - 1
            If i <> oldIdx Then
                ' Skips the slot already taken by the moved record. Trace for oldIdx 2, newIdx 0
                ' on A,B,C,D: slot 0 gets C, and the loop then fills A, B, D into slots 1 to 3.
                If newCnt = newIdx Then
                    newCnt += 1
                End If
                TantouListRec(newCnt) = OldTantouListRec(i)
                newCnt += 1
            End If
        Next
        For i As Integer = 0 To CheckRecCount - 1
            TantouListRec(i).M09_line = OrgPosition(i)
        Next
        Dim DbClass As New ClassDB
        Try
            DbClass.DB_Connect(Cnn, HiKg, HiKan, "")

            ' Each record gets its own UPDATE, matched by name code within division K03 and the
            ' current shift code. A failure stops the loop at that record and shows the error, but
            ' the in-memory order has already changed and is still redisplayed below.
            For i As Integer = 0 To CheckRecCount - 1
                Dim sql As String = "UPDATE M09_Name SET line = " & TantouListRec(i).M09_line
                sql &= ",updatedate = '" & Now.ToString("yyyy/MM/dd HH:mm:ss") & "'"
                sql &= ",updateid = '" & Replace(R_UserCode, "'", "''") & "'"
                sql &= ",updateterminal = '" & Replace(System.Net.Dns.GetHostName(), "'", "''") & "'"
                sql &= " WHERE namedivision = 'K03'"
                sql &= " AND namecode = '" & Replace(TantouListRec(i).M09_namecode, "'", "''") & "'"
                sql &= " AND linkdivision1 = '" & Replace(R_ShiftCode, "'", "''") & "'"
                Cnn.Execute(sql)
            Next
        Catch ex As Exception
            MessageBox.Show("担当者の順番を変更できませんでした。" & ControlChars.CrLf & ex.Message, "レコード更新", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            DbClass.DB_Disconnect(Cnn)
            DbClass = Nothing
        End Try

        GridSub_ReDisp()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Disabled first so that each Enabled = True produces exactly one tick.
            Timer1.Enabled = False
            Select Case TimerMode
                ' TimerMode selects the action: "Hilight" reselects the staff row whose code is in
                ' TimerData, and "HilightOff" removes the current cell after a drop.
                Case "Hilight"
                    If TimerData = "" Then
                        Exit Sub
                    End If
                    GridSub_Hilight(TimerData)
                Case "HilightOff"
                    GridSub.CurrentCell = Nothing
            End Select
        Catch ex As Exception

        End Try
        Cursor.Current = Cursors.Default
    End Sub
    Private Sub GridSub_Hilight(targetCode As String)
        If targetCode.Trim = "" Then
            Exit Sub
        End If
        ' Only the first row with a matching code is selected, and only rows below TantouList_Cnt
        ' are searched.
        For i As Integer = 0 To TantouList_Cnt - 1
            If TantouList(i).TantouCode = targetCode Then
                GridSub.Rows(i).Selected = True
                Exit Sub
            End If
        Next
    End Sub

#Region "電話番号選択関連"
    Private Sub RBtnTel_CheckedChanged(sender As Object, e As EventArgs) Handles RBtnTel1.CheckedChanged, RBtnTel2.CheckedChanged, RBtnTel3.CheckedChanged
        ' Checks fired while the form is still being shown are ignored until Flg_Shown is set.
        If Flg_Shown = False Then Exit Sub
        Set_SelectedCommonTel()
    End Sub

    Private Sub Set_SelectedCommonTel()
        ' The buttons are checked in order 1, 2, 3, and a hidden button never counts. If none is
        ' both checked and visible, R_SelectedCommonTel keeps its previous value.
        If RBtnTel1.Checked = True AndAlso RBtnTel1.Visible = True Then
            R_SelectedCommonTel = CommonTel(0)
            Exit Sub
        End If
        If RBtnTel2.Checked = True AndAlso RBtnTel2.Visible = True Then
            R_SelectedCommonTel = CommonTel(1)
            Exit Sub
        End If
        If RBtnTel3.Checked = True AndAlso RBtnTel3.Visible = True Then
            R_SelectedCommonTel = CommonTel(2)
            Exit Sub
        End If
    End Sub

    Private Sub RBtnTel2_MouseDown(sender As Object, e As MouseEventArgs) Handles RBtnTel1.MouseDown, RBtnTel2.MouseDown, RBtnTel3.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        ' The menu is rebuilt on every right-click, so it holds only the number-change item.
        MenuMain.Items.Clear()
        MenuMain.Items.Add("番号変更")
        MenuMain.Show(Cursor.Position)
    End Sub

    Private Sub LblName_MouseClick(sender As Object, e As MouseEventArgs) Handles LblName.MouseClick, LblCommonTel.MouseClick
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        MenuMain.Items.Clear()
        MenuMain.Items.Add("番号変更")
        MenuMain.Show(Cursor.Position)
    End Sub
    Private Sub CommonTel_Edit()
        ' Tab-separated data for the editor: shift code, the displayed name, then every element of
        ' CommonTel, with an empty phone part when CommonTel_Cnt is 0.
        Dim commonTelData As String = If(CommonTel_Cnt = 0, "", String.Join(vbTab, CommonTel))
        Dim initData As String = R_ShiftCode & vbTab & LblName.Text & vbTab & commonTelData
        ' Any editor already open is closed first, so MainProc holds at most one common-phone
        ' editor; the null-conditional call allows for none being open yet.
        MainProc.cPersonWorkCommonTelEdit?.Close()
        MainProc.cPersonWorkCommonTelEdit = New PersonWorkPersonEdit("共通電話番号編集", R_UserCode, "", initData)
        MainProc.cPersonWorkCommonTelEdit.Show()
    End Sub
#End Region
    Private Function GetUserName(userCode As String) As String
        Dim retText As String = ""
        Dim userClass As New ClassName
        ' Looks the code up as a K01 name entry. If the lookup is not "OK", "#Admin" is shown as
        ' the administrator label and any other code is shown as it stands.
        userClass.KeyD_Name.M09_namecode = userCode
        userClass.KeyD_Name.M09_namedivision = "K01"
        If userClass.NameSelect(13) = "OK" Then
            retText = userClass.Get_Back_Name(0).M09_namename.Trim
        ElseIf userCode = "#Admin" Then
            retText = "管理者"
        Else
            retText = userCode
        End If
        Return retText
    End Function

    Public Function IsInputWaiting(Optional ByRef retMsg As String = "", Optional showMsgFlg As Boolean = False) As Boolean
        Dim retSts As Boolean = False
        ' Cleared first so that callers get an empty message whenever nothing is pending.
        retMsg = ""

        ' The phone-number panel being visible is the only state treated as unfinished input.
        If PnlTel.Visible = True Then
            retSts = True
            retMsg = "電話番号の選択中です。選択を完了してください。" & vbCrLf & "選択をキャンセルするには「×」で一覧を閉じてください。"
        End If

        If showMsgFlg = True AndAlso retMsg <> "" Then
            MessageBox.Show(retMsg, "入力中の確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return retSts
    End Function

    Private Sub BtnSummary_Click(sender As Object, e As EventArgs) Handles BtnSummary.Click

    End Sub

    ''' <summary>
    ''' Scales the form's top-level controls by Para_LageRitu. Only controls whose Tag starts with
    ''' "縮小" are changed: each is shifted back by Para_left and Para_Top, its position is scaled as
    ''' well when the second Tag part is "有", and its font and size are then scaled. For example,
    ''' Left 200 with Para_left 20 and ratio 1.5 becomes (200 - 20) × 1.5 = 270.
    ''' </summary>
    Public Sub LoadSmall(フォーム As Form, Optional Para_LageRitu As Decimal = 1, Optional Para_Top As Decimal = 0, Optional Para_left As Decimal = 0)

        For コントロール番号 As Integer = 0 To フォーム.Controls.Count - 1


            'タグは
            '   ｜幅・高さ縮小｜高さと幅も縮小有り無し
            Select Case フォーム.Controls(コントロール番号).Name
                Case Else
                    Select Case TypeName(フォーム.Controls(コントロール番号))
                        ' Only these control types are resized; the types listed below match but
                        ' are left unchanged.
                        Case "Label", "CheckBox", "Button", "RadioButton", "DataGridView", "Panel", "PictureBox"
                            Dim Data() As String = Split(フォーム.Controls(コントロール番号).Tag, "|")
                            If Data.Length >= 1 Then
                                Dim フォント設定 As Font = フォーム.Controls(コントロール番号).Font
                                ' Data(1) is read only inside this branch, so the tag form "縮小|有"
                                ' or "縮小|無" is expected here.
                                If Data(0) = "縮小" Then
                                    フォーム.Controls(コントロール番号).Left = フォーム.Controls(コントロール番号).Left - Para_left
                                    フォーム.Controls(コントロール番号).Top = フォーム.Controls(コントロール番号).Top - Para_Top


                                    If Data(1) = "有" Then
                                        フォーム.Controls(コントロール番号).Left = フォーム.Controls(コントロール番号).Left * Para_LageRitu
                                        フォーム.Controls(コントロール番号).Top = フォーム.Controls(コントロール番号).Top * Para_LageRitu
                                    End If
                                    フォーム.Controls(コントロール番号).Font = New Font(フォント設定.Name, フォント設定.Size * Para_LageRitu, フォント設定.Style)
                                    フォーム.Controls(コントロール番号).Width = フォーム.Controls(コントロール番号).Width * Para_LageRitu
                                    フォーム.Controls(コントロール番号).Height = フォーム.Controls(コントロール番号).Height * Para_LageRitu
                                End If
                            End If
                        Case "Line"
                        Case "ListBox"
                        Case "CommandButton"
                        Case "Image"
                        Case "DirListBox"
                        Case "Frame"
                        Case "Shape"
                        Case "VScrollBar"
                        Case "HScrollBar"
                        Case "SSTab"
                        Case "ListView"
                        Case "DriveListBox"
                        Case "TextBox"
                        Case "ComboBox"
                        Case "Timer"

                        Case Else
                    End Select


            End Select
        Next
        フォーム.Width = フォーム.Width * Para_LageRitu
        フォーム.Height = フォーム.Height * Para_LageRitu

        ' These named controls are sized apart from the Tag-driven loop above.
        BtnDate2Prev.Width = BtnDate2Prev.Width * Para_LageRitu
        BtnDate2Prev.Height = BtnDate2Prev.Height * Para_LageRitu

        ' At a ratio of 1 every size would stay the same, so the named header controls are resized
        ' only when the ratio differs from 1.
        If Para_LageRitu <> 1 Then
            '小さくなったとき、対応していません
            Dim USERフォント設定 As Font = LblCommonTel.Font
            LblName.Width = LblName.Width * Para_LageRitu
            LblName.Height = LblName.Height * Para_LageRitu
            LblName.Left = LblName.Left * Para_LageRitu
            ' LblName takes its font from LblCommonTel, so both labels end up with the same face
            ' and scaled size.
            LblName.Font = New Font(USERフォント設定.Name, USERフォント設定.Size * Para_LageRitu)

            PnlCommonTel.Width = PnlCommonTel.Width * Para_LageRitu
            PnlCommonTel.Height = PnlCommonTel.Height * Para_LageRitu
            PnlCommonTel.Left = PnlCommonTel.Left * Para_LageRitu

            Dim ユーザーフォント設定 As Font = LblCommonTel.Font
            LblCommonTel.Font = New Font(ユーザーフォント設定.Name, ユーザーフォント設定.Size * Para_LageRitu)
            LblCommonTel.Width = LblCommonTel.Width * Para_LageRitu
            LblCommonTel.Height = LblCommonTel.Height * Para_LageRitu
            LblCommonTel.Left = LblCommonTel.Left * Para_LageRitu

            RBtnTel1.Font = New Font(ユーザーフォント設定.Name, ユーザーフォント設定.Size * Para_LageRitu)
            RBtnTel1.Width = RBtnTel1.Width * Para_LageRitu
            RBtnTel1.Height = RBtnTel1.Height * Para_LageRitu
            RBtnTel1.Left = RBtnTel1.Left * Para_LageRitu
            RBtnTel2.Font = New Font(ユーザーフォント設定.Name, ユーザーフォント設定.Size * Para_LageRitu)
            RBtnTel2.Width = RBtnTel2.Width * Para_LageRitu
            RBtnTel2.Height = RBtnTel2.Height * Para_LageRitu
            RBtnTel2.Left = RBtnTel2.Left * Para_LageRitu
            RBtnTel3.Font = New Font(ユーザーフォント設定.Name, ユーザーフォント設定.Size * Para_LageRitu)
            RBtnTel3.Width = RBtnTel3.Width * Para_LageRitu
            RBtnTel3.Height = RBtnTel3.Height * Para_LageRitu
            RBtnTel3.Left = RBtnTel3.Left * Para_LageRitu


            LblDate2.Width = LblDate2.Width * Para_LageRitu
            LblDate2.Height = LblDate2.Height * Para_LageRitu
            BtnDate2Next.Width = BtnDate2Next.Width * Para_LageRitu
            BtnDate2Next.Height = BtnDate2Next.Height * Para_LageRitu
            PicDateRangeChar.Width = PicDateRangeChar.Width * Para_LageRitu
            PicDateRangeChar.Height = PicDateRangeChar.Height * Para_LageRitu
            LblDateEnd.Width = LblDateEnd.Width * Para_LageRitu
            LblDateEnd.Height = LblDateEnd.Height * Para_LageRitu

            ' The date controls are laid out again from the new sizes with 2-pixel gaps: the
            ' previous button at left 1, then the date label and the next button in a row, with
            ' the range picture and end-date label stacked below the date label.
            PicDateRangeChar.Top = LblDate2.Top + LblDate2.Height + 2
            BtnDate2Prev.Left = 1
            LblDate2.Left = BtnDate2Prev.Left + BtnDate2Prev.Width + 2
            BtnDate2Next.Left = LblDate2.Left + LblDate2.Width + 2
            LblDateEnd.Top = PicDateRangeChar.Top + PicDateRangeChar.Height + 2
            LblDateEnd.Left = LblDate2.Left
        End If


    End Sub

    ''' <summary>
    ''' One staff entry in the side list, held in TantouList and located by its row index during
    ''' drag and drop.
    ''' </summary>
    Private Structure TantouList_Type
        Public TantouCode As String
        Public TantouName As String
        Public TelNo As String
        Public ShortName1 As String
        Public ShortName2 As String
        Public ShortName3 As String
        Public Work1Cnt As Integer
        Public Work2Cnt As Integer
        Public Sub Clear()
            TantouCode = ""
            TantouName = ""
            Work1Cnt = 0
            Work2Cnt = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Holds the two columns of a day's display, four entries per column with a flag for each. The
    ''' arrays stay Nothing until Clear sizes them to four slots (ReDim 3 gives indices 0 to 3) and
    ''' blanks them.
    ''' </summary>
    Private Structure PersonWorkDisp_Type
        Public Col1_Code() As String
        Public Col1_Name() As String
        Public Col1_Tel() As String
        Public Col1_UpdFlg() As Boolean
        Public Col2_Code() As String
        Public Col2_Name() As String
        Public Col2_Tel() As String
        Public Col2_UpdFlg() As Boolean
        Public Sub Clear()
            ReDim Col1_Code(3)
            ReDim Col1_Name(3)
            ReDim Col1_Tel(3)
            ReDim Col1_UpdFlg(3)
            ReDim Col2_Code(3)
            ReDim Col2_Name(3)
            ReDim Col2_Tel(3)
            ReDim Col2_UpdFlg(3)
            For i As Integer = 0 To Col1_Code.Length - 1
                Col1_Code(i) = ""
                Col1_Name(i) = ""
                Col1_Tel(i) = ""
                Col1_UpdFlg(i) = False
                Col2_Code(i) = ""
                Col2_Name(i) = ""
                Col2_Tel(i) = ""
                Col2_UpdFlg(i) = False
            Next
        End Sub
    End Structure

    Private Structure PersonWorkHoliday_Type
        Public HolidayName As String
        Public IsHoliday As Boolean
        Public Name1 As String
        Public Name2 As String
        Public Name3 As String
        Public DateText As String
        ''' <summary>
        ''' Resets every field, so a reused entry carries nothing over.
        ''' </summary>
        Public Sub Clear()
            IsHoliday = False
            HolidayName = ""
            Name1 = ""
            Name2 = ""
            Name3 = ""
            DateText = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Describes one grid column: its number, value, width, name, hide flag and alignment.
    ''' </summary>
    Private Structure ColumnConfig_Type
        Public Number As Integer
        Public Value As String
        Public ColWidth As Integer
        Public ColName As String
        Public HideFlg As Integer
        Public Alignment As Integer
    End Structure

    ''' <summary>
    ''' Two columns per weekday starting at Sunday = 0, so the first column of a weekday counted
    ''' from Sunday as 0 is twice that count (Monday = 2, Monday2 = 3).
    ''' </summary>
    Private Enum ECol01 As Integer
        Sunday
        Sunday2
        Monday
        Monday2
        Tuesday
        Tuesday2
        Wednesday
        Wednesday2
        Thursday
        Thursday2
        Friday
        Friday2
        Saturday
        Saturday2
    End Enum

    ''' <summary>
    ''' The nine columns from HolidayFlg to CalendarDate are repeated with a "2" suffix, so each
    ''' second-half column is its counterpart plus 9 (Work1 = 4, Work12 = 13).
    ''' </summary>
    Private Enum ECol02 As Integer
        HolidayFlg
        Day
        SecondEmg
        Weekday
        Work1
        Work2
        Work3
        Work4
        CalendarDate
        HolidayFlg2
        Day2
        SecondEmg2
        Weekday2
        Work12
        Work22
        Work32
        Work42
        CalendarDate2
    End Enum
End Class
