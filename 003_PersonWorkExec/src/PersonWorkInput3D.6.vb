' Lets the user reorder the staff grid by drag and drop and pick a phone number for a duty cell
' from a popup list, saving both changes. A drop on another row rebuilds TantouListRec in the new
' order, writes each record's line back to the database and redraws the grid. A drop on the same
' row plots that cell instead. Every drop arms Timer1 so that selection clearing and the cursor
' reset happen on a later tick. The phone popup (PnlTel/GridTel) is filled from
' TargetShiftName.yobiTbl. A click in it writes the number into PersonDisp, saves it, logs the
' change and moves to the next label.
Imports ADODB '★ADO
Imports DevClassLib

Partial Public Class PersonWorkInput3D
    Inherits System.Windows.Forms.Form

#Region "変数宣言"

    '-------------------------------------------------------------
    '   共通定義
    '-------------------------------------------------------------

    Private Structure ColumnConfig_Type
        ''' <summary>
        ''' Item number of the column.
        ''' </summary>
        Public Number As Integer         '項目番号
        Public Value As String           'ボタンに表示されている内容
        Public ColWidth As Integer       '列幅　（６文字×５行）　GridData_Colクラス内の管理を利用
        Public ColName As String         '列名　GridData_Colクラス内の管理を利用
        ''' <summary>
        ''' Zero means the column is shown.
        ''' </summary>
        Public HideFlg As Integer        '0:表示
        Public Alignment As Integer
    End Structure

#End Region

#Region "データ表示定義"

    '-------------------------------------------------------------------
    '   月間当番表データ
    '-------------------------------------------------------------------
    Private Enum PD_Idx
        ''' <summary>
        ''' Index into the three-month data: 0 is this month, 1 next month, 2 previous month.
        ''' </summary>
        ThisMonth = 0
        NextMonth = 1
        PrevMonth = 2
    End Enum

    Private Structure PersonWorkHoliday_Type
        Public HolidayName  As String
        Public IsHoliday    As Boolean
        Public Name1        As String
        Public Name2        As String
        Public Name3        As String
        Public DateText     As String

        ''' <summary>
        ''' Resets every field so a reused entry carries nothing over from another day.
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
#End Region

#Region "担当者データ定義"

    '-------------------------------------------------------------
    '   担当者一覧
    '-------------------------------------------------------------

    Private Structure TantouList_Type
        ''' <summary>
        ''' Staff code, the value GridSub_Hilight compares against.
        ''' </summary>
        Public TantouCode   As String   '個人コード
        Public TantouName   As String   '個人名
        Public TelNo        As String

        Public ShortName1   As String   '表示名称（姓のみ）
        Public ShortName2   As String   '表示名称（苗字名前）
        Public ShortName3   As String   '表示名称（一応名前のイニシャル）

        Public Work1Cnt     As Integer
        Public Work2Cnt     As Integer

        ''' <summary>
        ''' Resets only the code, the name and the two counters; TelNo and the three short names
        ''' keep their values.
        ''' </summary>
        Public Sub Clear()
            TantouCode = ""
            TantouName = ""
            Work1Cnt = 0
            Work2Cnt = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Holds two parallel sets of per-slot code, name, phone and update flag, one per column
    ''' (LinkDiv "1" uses Col1, otherwise Col2). Index them by TelSet_Type.Data_Idx.
    ''' </summary>
    Private Structure PersonWorkDisp_Type
        Dim Col1_Code()   As String
        Dim Col1_Name()   As String
        Dim Col1_Tel()    As String
        Dim Col1_UpdFlg() As Boolean
        Dim Col2_Code()   As String
        Dim Col2_Name()   As String
        Dim Col2_Tel()    As String
        Dim Col2_UpdFlg() As Boolean

        Public Sub Clear()
            ' ReDim to 3 gives four elements, indices 0 to 3, for each array.
            ReDim Col1_Code(3)
            ReDim Col1_Name(3)
            ReDim Col1_Tel(3)
            ReDim Col1_UpdFlg(3)
            ReDim Col2_Code(3)
            ReDim Col2_Name(3)
            ReDim Col2_Tel(3)
            ReDim Col2_UpdFlg(3)

            Dim IDX As Integer
            ' Col1_Code's length drives the loop, which is correct because all eight arrays were
            ' just sized alike.
            For IDX = 0 To Col1_Code.Length - 1
                Col1_Code(IDX) = ""
                Col1_Name(IDX) = ""
                Col1_Tel(IDX) = ""
                Col1_UpdFlg(IDX) = False

                Col2_Code(IDX) = ""
                Col2_Name(IDX) = ""
                Col2_Tel(IDX) = ""
                Col2_UpdFlg(IDX) = False
            Next
        End Sub

    End Structure
    '３ヶ月分のデータ配列

#End Region

#Region "[Callback]ドラッグ＆ドロップ"

    ''' <summary>
    ''' Offers a move only when the drag carries a string, which is the payload format
    ''' GridSub_DragDrop parses.
    ''' </summary>
    Private Sub GridSub_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridSub.DragEnter
        If e.Data.GetDataPresent(GetType(String)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub GridSub_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridSub.DragOver
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        Dim p As Point = dgv.PointToClient(New Point(e.X, e.Y))
        ' HitTest gives -1 for the row or column over headers or empty grid area, so a drop is
        ' only offered over a real cell.
        Dim hti As DataGridView.HitTestInfo = dgv.HitTest(p.X, p.Y)
        Dim idx As Integer = hti.RowIndex
        Dim c As Integer = hti.ColumnIndex

        If idx < 0 OrElse c < 0 Then
            e.Effect = DragDropEffects.None
        Else
            e.Effect = DragDropEffects.Move
        End If
    End Sub
    '-------------------------------------------------------------------
    Private Sub GridSub_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridSub.DragDrop
        ' Used as the caption of the error message box.
        Dim procName As String = "ドラッグ＆ドロップ操作"

        Try

            ' Exit Sub inside the Try still runs the Finally block, so the highlight-off timer is
            ' armed on every path.
            If Not e.Data.GetDataPresent(GetType(String)) Then Exit Sub
            Dim dgv As DataGridView = DirectCast(sender, DataGridView)

            Dim dropPos As Point = dgv.PointToClient(New Point(e.X, e.Y))
            Dim hti As DataGridView.HitTestInfo = dgv.HitTest(dropPos.X, dropPos.Y)
            Dim rowIdx As Integer = hti.RowIndex
            Dim colIdx As Integer = hti.ColumnIndex

            Dim dataText As String = e.Data.GetData(GetType(String))
            ' The payload is expected as "#UpDown|sourceRow|..." with at least three fields; WK(1)
            ' is the row the drag started from.
            Dim WK() As String = dataText.Split("|")
            Debug.Assert(dataText.IndexOf("|") > 0)

            If WK.Length < 3 OrElse WK(0) <> "#UpDown" Then
                MessageBox.Show("未対応のデータです。（" & dataText & "）", procName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Val turns a non-numeric field into 0, so bad text reads as row 0 rather than raising
            ' an error.
            Dim oldIdx As Integer = CInt(Val(WK(1)))
            Select Case rowIdx
                ' Dropping back onto the starting row is treated as a click on that cell and plots
                ' it.
                Case oldIdx
                    '■同じ位置にドロップした時
                    Call PnlMain_Plot(rowIdx, colIdx)

                Case Else
                    '■行の入れ替え
                    Dim newIdx As Integer = rowIdx
                    Debug.Assert(oldIdx >= 0)
                    Debug.Assert(newIdx >= 0)
                    Debug.Assert(oldIdx <> newIdx)

                    Dim dragged As TantouList_Type = TantouList(oldIdx)

                    ' Stays a wait cursor until Timer1_Tick sets it back to the default.
                    Cursor.Current = Cursors.WaitCursor

                    ' Moves the record from oldIdx to newIdx, saves the order and redraws the
                    ' grid.
                    Call TantouList_RowChange("DragDrop", oldIdx, newIdx)

            End Select

            Exit Sub

        Catch ex As Exception
            'エラーが発生した時の処理
            'プログラムで対処しきれないとき（引数が無効などの外因性の時）は
            '必ず、catchすることを考慮する

        Finally
            ' Runs after every drop, including failures. About 50 ms later the tick clears the
            ' grid's current cell once the drop has finished.
            TimerMode = "HilightOff"
            TimerData = ""
            Timer1.Interval = 50
            '.Enabledプロパティがfalseの時、Timerは動作していない
            Timer1.Enabled = True
        End Try
    End Sub
#End Region

#Region "ドロップ終了後の行配置移動"

    '［担当者の順番を変更して保存］
    Private Sub TantouList_RowChange(ByVal mode As String, ByVal oldIdx As Integer, ByVal newIdx As Integer)
        'oldIdx -> newIdx へ移動
        ' A drop below the staff list moves the row to the end.
        If newIdx > TantouListRec.Length - 1 Then newIdx = TantouListRec.Length - 1

        '現在のNumberをバックアップ
        Dim BAK_Number(TantouListRec.Length - 1) As Integer
        ' Saves the line values by position. The records move, but each position keeps its old
        ' line value, which is what gives the new order in the database.
        Dim i As Integer
        For i = 0 To TantouListRec.Length - 1
            ' line is held as Decimal; it is converted to Integer here and back at the restore
            ' step.
            BAK_Number(i) = CType(TantouListRec(i).M09_line, Integer)
        Next

        'データのバックアップ
        Dim BAK_List() As ClassName.TYPE_Name = CType(TantouListRec.Clone, ClassName.TYPE_Name())

        '入れ替え用に領域を初期化
        ReDim TantouListRec(TantouListRec.Length - 1)

        'データの入れ替え
        TantouListRec(newIdx) = BAK_List(oldIdx)
        ' j is the next free slot in the rebuilt array. It skips newIdx, where the moved record
        ' already sits. Example with A,B,C,D, oldIdx 0 and newIdx 2: slot 2 gets A, then B goes to
        ' 0, C to 1, j jumps from 2 to 3, D goes to 3, giving B,C,A,D.
        Dim j As Integer = 0
        For i = 0 To TantouListRec.Length - 1
            If i <> oldIdx Then
                ' Without this skip a remaining record would overwrite the moved one at newIdx.
                If j = newIdx Then j += 1       '追加したデータとバッティングしないようにずらす
                TantouListRec(j) = BAK_List(i)
                j += 1
            End If
        Next

        'Numberを戻す
        For i = 0 To TantouListRec.Length - 1
            ' Position i gets back the line value it had before. In the example, A now carries the
            ' third line value and B the first.
            TantouListRec(i).M09_line = CType(BAK_Number(i), Decimal)
        Next

        Dim cDB As New ClassDB

        Try
            ' Connects the shared Cnn; the Finally block always disconnects it, even when an
            ' update fails.
            Call cDB.DB_Connect(Cnn, HiKg, HiKan)

            '入れ替え後の順番で全担当者のNumberを更新
            Dim sql As String
            ' Writes every record, not only the moved one, because the move shifts the line value
            ' of every row between oldIdx and newIdx.
            For i = 0 To TantouListRec.Length - 1
                ' Updates the K03 record for this staff code within the current shift
                ' (linkdivision1). It stamps the update time, the user and the host name, and
                ' doubles single quotes in text values.
                sql = "UPDATE M09_Name SET line = " & TantouListRec(i).M09_line & ",updatedate = '" & Now.ToString("yyyy/MM/dd HH:mm:ss") & "',updateid = '" & Replace(R_UserCode, "'", "''") & "',updateterminal = '" & Replace(System.Net.Dns.GetHostName, "'", "''") & "'" & _
                        " WHERE namedivision = 'K03'" & _
                            " AND namecode = '" & Replace(TantouListRec(i).M09_namecode, "'", "''") & "'" & _
                            " AND linkdivision1 = '" & Replace(R_ShiftCode, "'", "''") & "'"
                ' Statements run one at a time, so an error ends the loop with the earlier rows
                ' already written.
                Cnn.Execute(sql)
            Next

        Catch ex As Exception
            MessageBox.Show("担当者の順番を変更できませんでした。" & vbNewLine & ex.Message, "レコード更新", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call cDB.DB_Disconnect(Cnn)
        End Try

        ' The grid is redrawn from the rebuilt list whether or not the database update succeeded.
        Call GridSub_ReDisp()

    End Sub
#End Region

#Region "タイマー処理"

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Disables the timer first so each arming produces one tick; DragDrop re-enables it
            ' for the next run.
            Timer1.Enabled = False      '実行するまでは止める

            Select Case TimerMode
                Case "Hilight"
                    ' An empty code means there is nothing to select.
                    If TimerData = "" Then Exit Sub
                    Call GridSub_Hilight(TimerData)

                Case "HilightOff"
                    ' Clearing CurrentCell removes the selection left on the grid by the drop.
                    GridSub.CurrentCell = Nothing

                Case Else
                    '該当無し

            End Select

        Catch ex As Exception

        End Try

        ' Outside the Try so the wait cursor from a drop is always reset, even if the selected
        ' mode raised an error.
        Cursor.Current = Cursors.Default

    End Sub

    '指定された担当者コードの行を選択状態にする
    Private Sub GridSub_Hilight(ByVal targetCode As String)
        ' A blank or all-space code is skipped before the search.
        If targetCode.Trim = "" Then Exit Sub
        Dim i As Integer
        For i = 0 To TantouList_Cnt - 1
            If TantouList(i).TantouCode = targetCode Then
                ' Relies on grid row i showing TantouList(i), and selects only the first match.
                GridSub.Rows(i).Selected = True
                Exit Sub
            End If
        Next
    End Sub

#End Region

#Region "コードから担当者名を求める"

    ''' <summary>
    ''' Looks up the name under division K01. When the lookup does not return "OK", the code itself
    ''' is returned, except "#Admin", which maps to the administrator label.
    ''' </summary>
    Private Function GetUserName(userCode As String) As String
        GetUserName = ""
        Dim cName As New ClassName
        cName.KeyD_Name.M09_namecode = userCode
        cName.KeyD_Name.M09_namedivision = "K01"
        If cName.NameSelect(13) = "OK" Then
            ' Takes the first returned row's name with spaces trimmed.
            GetUserName = cName.Get_Back_Name(0).M09_namename.Trim
        Else
            '権限が不足してセキュリティプロセスに入った
            If userCode = "#Admin" Then
                '管理作業中
                GetUserName = "管理者"
            Else
                GetUserName = userCode
            End If
        End If
    End Function

#End Region

#Region "電話番号選択用 グリッド初期化"

    ''' <summary>
    ''' Rebuilds the popup grid as a read-only, single-row-select list with two columns: a circled
    ''' number and the phone number.
    ''' </summary>
    Private Sub GridTel_Init()
        With GridTel

            .AllowUserToDeleteRows = False

            .Columns.Clear()        '全ての列を削除する
            .Rows.Clear()           '全ての行を削除する

            'ヘッダー部分の設定--------------------------------------
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter    'カラムヘッダー部分文字列中央寄せ
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True                        '行ヘッダーの文字列を折り返す
            .RowHeadersWidth = 52

            '全体の設定------------------------------------------
            .EnableHeadersVisualStyles = False                                                      'ヘッダーに独自のスタイルを反映する
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText              '行／列ヘッダーテキストをコピー対象から外す
            .Font = New System.Drawing.Font("Meiryo UI", 11)

            .AllowUserToDeleteRows = False                                  'ユーザの削除を禁止する
            .AllowUserToAddRows = False                                     'ユーザの追加を禁止する
            .AllowUserToResizeRows = False                                  'ユーザの行サイズ変更を禁止する
            .AllowUserToResizeColumns = False                               'ユーザの列サイズ変更を禁止する
            .MultiSelect = False                                            '複数行選択を禁止する
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect        '行選択
            .ImeMode = System.Windows.Forms.ImeMode.Off                     '日本語入力を不可に設定
            .ReadOnly = True                                                '編集を禁止する
            .RowHeadersVisible = False                                      '左端見出し無し.

            .DefaultCellStyle.BackColor = Color.White                       'セルの背景色を白にする

        End With

        GridTel.ColumnCount = 2

        ' Narrow column for the circled slot number set in GridTel_Disp.
        With GridTel.Columns(0)
            .HeaderText = ""
            .Width = 30
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter    'セル文字列中央寄せ
        End With

        With GridTel.Columns(1)
            .HeaderText = "電話番号"
            .Width = 138
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter    'セル文字列中央寄せ
        End With

        Dim col As DataGridViewColumn
        For Each col In GridTel.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable   'ソートを無効化する
        Next

    End Sub

#End Region

#Region "クリックされた項目の電話番号一覧を表示する"
    ''' <summary>
    ''' Places the popup beside the clicked label, lists the shift's non-empty phone entries, then
    ''' sizes the panel and keeps it inside the form.
    ''' </summary>
    Private Sub GridTel_Disp(ByVal labelIndex As Integer, Optional mode As String = "")
        'LabelTable

        Dim MARU As String = "①②③④⑤⑥⑦⑧⑨⑩⑪⑫⑬⑭⑮⑯⑰⑱⑲⑳"

        Try
            ' Any error in locating the label's panel is ignored, leaving PnlTel at its previous
            ' position.
            Dim panel As Panel = DirectCast(LabelTable(labelIndex).Parent, Panel)
            PnlTel.Left = PnlBase.Left + panel.Left + LabelTable(labelIndex).Right + 2
            PnlTel.Top = PnlBase.Top + panel.Top + LabelTable(labelIndex).Top + 2
        Catch ex As Exception

        End Try

        ' The day shown is Day_Idx plus one.
        LblTelGuide.Text = TelSetInfo.TargetName & " (" & (1 + TelSetInfo.Day_Idx) & " 日)"

        '電話一覧作業開始
        GridTel.Hide()

        GridTel.Rows.Clear()    '全ての行を削除する
        ' Twenty rows match the twenty circled symbols in MARU and the twenty yobiTbl entries
        ' read, from 11 to 30.
        GridTel.RowCount = 20
        Dim DstIdx As Integer = 0
        Dim Tel As String
        For i As Integer = 0 To GridTel.RowCount - 1
            ' Takes what GetSplitData returns for field 0 of the "|"-separated entry, trimmed.
            Tel = ClassCommon.GetSplitData(0, TargetShiftName.yobiTbl(11 + i), "|").Trim
            If Tel <> "" Then
                GridTel.Rows(DstIdx).Height = 24
                ' The symbol comes from the source index i, not DstIdx, so the numbering shows the
                ' original slot even when blank entries are skipped.
                GridTel(0, DstIdx).Value = MARU.Substring(i, 1)
                GridTel(1, DstIdx).Value = Tel
                DstIdx += 1
            End If
        Next

        ' Trims the grid to the filled rows, which packs them at the top.
        GridTel.RowCount = DstIdx
        Dim RwCnt As Integer = GridTel.RowCount
        ' Visible rows are limited to 5 through 14, so the panel never collapses and long lists
        ' scroll. For 3 numbers, 5 rows give 24*6+32 = 176; for 20 numbers, 14 rows give 392.
        If RwCnt > 14 Then
            RwCnt = 14
        ElseIf RwCnt < 5 Then
            RwCnt = 5
        End If

        PnlTel.Height = 24 * (1 + RwCnt) + 32

        ' Shifts the panel left or up when it would extend past the form's client area.
        If PnlTel.Right > Me.ClientRectangle.Width Then
            PnlTel.Left = Me.ClientRectangle.Width - PnlTel.Width
        End If
        If PnlTel.Bottom > Me.ClientRectangle.Height Then
            PnlTel.Top = Me.ClientRectangle.Height - PnlTel.Height
        End If

        GridTel.Show()
        PnlTel.BringToFront()
        PnlTel.Show()
        GridTel.CurrentCell = Nothing

    End Sub
#End Region

#Region "[CallBack]マウスがクリックされた"

    Private Sub GridTel_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridTel.CellMouseClick
        ' Right clicks and header clicks (row -1) do not pick a number.
        If e.Button = MouseButtons.Right Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub

        Dim telNo As String = StrNVL(GridTel(1, e.RowIndex).Value)
        PnlTel.Hide()

        Call GridTel_Fix(telNo)

    End Sub

#End Region

#Region "[CallBack]ボタンがクリックされた"

    Private Sub LblTelClose_Click(sender As Object, e As EventArgs) Handles LblTelClose.Click
        PnlTel.Hide()
    End Sub

    ''' <summary>
    ''' Saves the chosen number into the slot TelSetInfo points at, then logs the change and
    ''' refreshes the selected label.
    ''' </summary>
    Private Sub GridTel_Fix(telNo As String)
        Dim oldTantouCode As String
        Dim oldTantouName As String
        Dim oldTelNo As String
        With PersonDisp(TelSetInfo.PD_Idx, TelSetInfo.Day_Idx)
            ' LinkDiv "1" edits the first column; any other value edits the second.
            If TelSetInfo.LinkDiv = "1" Then
                '左の方が操作されたなら、左の方の電話番号を置き換える
                oldTantouCode = .Col1_Code(TelSetInfo.Data_Idx)
                oldTantouName = .Col1_Name(TelSetInfo.Data_Idx)
                oldTelNo = .Col1_Tel(TelSetInfo.Data_Idx)
                .Col1_Tel(TelSetInfo.Data_Idx) = telNo

            Else
                '右の方が操作されたなら、右の方の電話番号を置き換える
                oldTantouCode = .Col2_Code(TelSetInfo.Data_Idx)
                oldTantouName = .Col2_Name(TelSetInfo.Data_Idx)
                oldTelNo = .Col2_Tel(TelSetInfo.Data_Idx)
                .Col2_Tel(TelSetInfo.Data_Idx) = telNo
            End If

        End With

        '■画面表示からの保存
        Call Save_ChangeRec(TelSetInfo.PD_Idx, TelSetInfo.LinkDiv, TelSetInfo.Day_Idx)

        ' The log call receives the old code and name with the new number, followed by the same
        ' code and name with the old number.
        Call LogWrite("U", "Plot|電話選択", TelSetInfo.LinkDiv, TelSetInfo.CalendarDate, CStr(1 + TelSetInfo.Data_Idx), _
                      oldTantouCode, oldTantouName, telNo, _
                      oldTantouCode, oldTantouName, oldTelNo)
        ' The name part of the label is unchanged; only the number after Delimiter_Name is
        ' replaced.
        LabelTable(SelectedLabelIndex).Text = oldTantouName & Delimiter_Name & telNo

        ' Advances the selection to the next label once this one has been updated.
        Call PnlMain_NextLabel()

    End Sub

    ''' <summary>
    ''' Context captured when a cell is clicked; GridTel_Disp, GridTel_Fix and the save and log
    ''' calls all read it.
    ''' </summary>
    Private Structure TelSet_Type
        Public PD_Idx As Integer            '最初の１行目が、 0:ThisMonth, 1:NextMonth, 2:PrevMonth のどれかを表す
        Public Day_Idx As Integer           '1行目を 1 とした場合の対象日付　（１～）
        Public Data_Idx As Integer          '0:A, 1:B, ・・
        Public LinkDiv As String            '1:第１列, 2:第２列,・・
        Public CalendarDate As DateTime     'PD_Idx={0,1,2} によって変わる
        Public TargetRow As Integer         '変更対象の行
        Public TargetCol As Integer         '変更対象のコラム
        Public TargetName As String         '表示用名前（職務担当者名）
        Public DefaultTel As String         '元になる電話番号（編集用）
    End Structure

#End Region

#Region "未処理チェック"
    ''' <summary>
    ''' Returns True while the phone popup is open, with the message in retMsg; it is shown only
    ''' when showMsgFlg is True.
    ''' </summary>
    Public Function IsInputWaiting(Optional ByRef retMsg As String = "", Optional ByVal showMsgFlg As Boolean = False) As Boolean
        IsInputWaiting = False
        retMsg = ""

        ' The popup's visibility is the only pending-input state checked.
        If PnlTel.Visible = True Then
            IsInputWaiting = True
            retMsg = "電話番号の選択中です。選択を完了してください。" & vbNewLine & _
                     "選択をキャンセルするには「×」で一覧を閉じてください。"
        End If

        If showMsgFlg = True AndAlso retMsg <> "" Then
            MessageBox.Show(retMsg, "入力中の確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Function
#End Region

End Class
