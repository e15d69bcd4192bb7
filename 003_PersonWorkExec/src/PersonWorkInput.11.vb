' This partial form class runs the screen where people in charge and their phone numbers are
' entered into a month's roster. A phone pick writes into the shared PersonDisp slot named by
' TelSetInfo, saves it and moves the grid cursor to the next slot for the active layout. Layout
' changes toggle Ini_InputMode between calendar (0) and list (1) mode or react to the
' separate-calendar check, then rebuild the grid. Child dialogs report back through NotifyProcess,
' and auto-fill uses a log buffer in a fixed order: LogSpool("Clear"), one record per change, then
' LogSpool("Write").
Imports System.Net
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataGridView
Imports Microsoft.VisualBasic.CallType
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.Strings
Imports DevClassLib
Imports DevClassLib.ClassCommon


Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes telNo into the Col1 slot (LinkDiv "1") or the Col2 slot (any other LinkDiv) chosen
    ''' earlier in TelSetInfo, then saves and moves the current cell to the next input position for
    ''' the active layout.
    ''' </summary>
    Private Sub GridTel_Fix(ByVal telNo As String)

        '直前に指定された行／列に担当者と電話番号をセット

        Dim baCode As String
        Dim baName As String
        Dim baTel As String

        ' The previous code, name and phone are read before the phone is overwritten so they can
        ' go into the log; the code and name of the slot are left as they were.
        With PersonDisp(TelSetInfo.PD_Idx, TelSetInfo.Day_Idx)

            If TelSetInfo.LinkDiv = "1" Then
                baCode = .Col1_Code(TelSetInfo.Data_Idx)
                baName = .Col1_Name(TelSetInfo.Data_Idx)
                baTel = .Col1_Tel(TelSetInfo.Data_Idx)
                .Col1_Tel(TelSetInfo.Data_Idx) = telNo
            Else
                baCode = .Col2_Code(TelSetInfo.Data_Idx)
                baName = .Col2_Name(TelSetInfo.Data_Idx)
                baTel = .Col2_Tel(TelSetInfo.Data_Idx)
                .Col2_Tel(TelSetInfo.Data_Idx) = telNo
            End If

            ' Runs inside the With block after the new phone is stored, so the saved record
            ' already holds telNo.
            Call Save_ChangeRec(TelSetInfo.PD_Idx, TelSetInfo.LinkDiv, TelSetInfo.Day_Idx)

        End With

        ' baCode and baName are passed as both the new and the old values, so only the phone
        ' number differs between the after and before sides; the data number is written 1-based.
        Call LogWrite("U", "Plot|電話選択", TelSetInfo.LinkDiv, TelSetInfo.CalendarDate, CStr(1 + TelSetInfo.Data_Idx),
            baCode, baName, telNo, baCode, baName, baTel)							'2021/04/18 Log出力

        Dim nowRow As Integer
        Dim nowCol As Integer

        ' In list mode the grid holds two halves side by side, with days 1–15 in rows 0–14 of the
        ' left half. A step down from row 14 in a left-half column jumps to row 0, BodyCols02/2
        ' columns to the right.
        If Ini_InputMode = 1 Then											'一覧方式の次行選択
            nowRow = TelSetInfo.TargetRow + 1
            nowCol = TelSetInfo.TargetCol
            If nowRow = 15 AndAlso TelSetInfo.TargetCol < 13 Then
                nowRow = 0
                nowCol = CInt(TelSetInfo.TargetCol + BodyCols02 / 2)
            ElseIf nowRow >= GridMain.RowCount Then
                nowRow = TelSetInfo.TargetRow
            Else
                ' The next row counts as a rest row when its cell in column 8 (left half) or
                ' column 17 (right half) is empty, and then the cursor does not move down.
                If StrNVL(GridMain.Item(If(TelSetInfo.TargetCol < 13, 8, 17), nowRow).Value) = "" Then			'休み行の場合は元に戻す
                    nowRow = TelSetInfo.TargetRow
                End If
            End If

        ElseIf ChkCalendarSeparate.Checked Then								'カレンダー方式（区切）の次行選択
            nowRow = TelSetInfo.TargetRow
            nowCol = TelSetInfo.TargetCol + 1
            If nowCol = 14 Then
                If nowRow + 3 < GridMain.RowCount Then
                    nowCol = 7
                    nowRow += 3
                Else
                    nowCol = TelSetInfo.TargetCol
                End If
            ElseIf nowCol = 7 Then
                If nowRow + 3 < GridMain.RowCount Then
                    nowCol = 0
                    nowRow += 3
                Else
                    nowCol = TelSetInfo.TargetCol
                End If
            End If

        Else											'カレンダー方式（連続）の時

            nowRow = TelSetInfo.TargetRow
            nowCol = TelSetInfo.TargetCol + 2
            If nowCol >= 14 Then
                If nowRow + 4 < GridMain.RowCount Then
                    nowCol = nowCol Mod 14
                    nowRow += 4
                Else
                    nowCol = TelSetInfo.TargetCol
                End If
            End If

        End If

        ' Any exception from setting the current cell is caught and ignored, so the previous
        ' selection stays.
        Try
            GridMain.CurrentCell = GridMain.Item(nowCol, nowRow)					'－－－－第2引数：行番号（0起点）（Mono は Selected だけでは前のセルの選択が残る）
        Catch ex As Exception

        End Try

    End Sub

    Private Sub LblTelClose_Click(sender As Object, e As EventArgs) Handles LblTelClose.Click			'OK

        PnlTel.Hide()

    End Sub

    ''' <summary>
    ''' Dispatches on the clicked item's text, so each Case string must match the menu item's text
    ''' exactly.
    ''' </summary>
    Private Sub MenuSub_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuSub.ItemClicked

        '担当者グリッドの右クリック・サブメニュー・クリック時の処理

        MenuSub.Hide()												'Subメニュー消去

        Select Case e.ClickedItem.Text
            Case "担当者追加"

                ' Any dialog still open is closed first, so cInputPhoneDialog refers to only one
                ' instance; NotifyProcess later reads its ResultPhoneRec for "AddPerson".
                cInputPhoneDialog?.Close()

                cInputPhoneDialog = New InputPhoneDialog("担当者選択", R_UserCode, "", "")
                cInputPhoneDialog.Show()

                ' Setting TopMost on and then off brings the dialog to the front without keeping
                ' it above other windows.
                Try
                    cInputPhoneDialog.TopMost = True
                    cInputPhoneDialog.TopMost = False
                Catch ex As Exception

                End Try

            Case "担当者修正"

                Call TantouList_Edit()

            Case "新規入力"

                cPersonWorkPersonEdit?.Close()

                cPersonWorkPersonEdit = New PersonWorkPersonEdit("担当者入力", R_UserCode, "", "")
                cPersonWorkPersonEdit.Show()

            Case "削除"

                ' The same delete routine serves both items; "" is passed for a single delete and
                ' "All" for the bulk delete.
                Call TantouList_Delete("")

            Case "一括削除"

                Call TantouList_Delete("All")

            Case "プロパティ"

                Call TantouList_Property()

        End Select

    End Sub

    Private Sub BtnChangeMode_Click(sender As Object, e As EventArgs) Handles BtnChangeMode.Click			'入力モードの変更

        Dim retMsg As String = ""

        ' When IsInputWaiting reports pending or unregistered input, the mode is left as it is.
        If IsInputWaiting(retMsg, True) Then				'入力中・登録漏れチェック

        Else
            Call WaitMessage("On")

            ' 1 - x flips 0 to 1 and 1 to 0, so this relies on the mode being only 0 or 1.
            Ini_InputMode = 1 - Ini_InputMode								'入力モードの変更（0：カレンダー方式　1：一覧方式）

            Call ChangeInputMode()										'レイアウト変更

            Call GridMain_Init()										'グリッド初期化
            Call GridMain_ReDisp()										'カレンダー方式グリッドへの描画

            Call WaitMessage("Off")
        End If

    End Sub

    ''' <summary>
    ''' Only "On" and "Off" do anything; any other mode is ignored. The panel is centred over the
    ''' grid, for example grid left 10, width 800 and panel width 300 give 10 + 250 = 260.
    ''' </summary>
    Private Sub WaitMessage(ByVal mode As String, Optional ByVal msg As String = "")		'待機中メッセージ処理

        If mode = "On" Then
            If msg = "" Then
                msg = "レイアウト変更中です。しばらくお待ちください。"
            End If
            LblWaitMsg.Text = msg
            PnlWaitMsg.Left = CInt(GridMain.Left + (GridMain.Width - PnlWaitMsg.Width) / 2)
            PnlWaitMsg.Show()
        ElseIf mode = "Off" Then
            PnlWaitMsg.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Sets the title, the mode button image and caption, the placement of the two work-title
    ''' labels and the auto-set button state for the current Ini_InputMode, then refreshes the form.
    ''' </summary>
    Private Sub ChangeInputMode()										'入力モードの変更に伴うレイアウト面の変更

        If Ini_InputMode = 1 Then											'－－－－１．一覧方式に変更した場合

            LblTitle.Text = PersonWorkInputConfig.M90_value & "（一覧方式）"

            Call Button_SetImage(BtnChangeMode, INI_IconPath & MenuBtnConfig.M90_yobi6, "カレンダー方式", "カレンダー" & vbNewLine & "方式")


            ChkCalendarSeparate.Hide()								'「月またぎ」チェック（非表示）

            LblWorkTitle1.Text = WorkTitle1 & "・" & WorkTitle2 & " (1～15日)"
            LblWorkTitle1.Left = GridMain.Left + 3
            ' The upper day comes from the target month, for example February 2024 gives "16～29日".
            LblWorkTitle2.Text = WorkTitle1 & "・" & WorkTitle2 & " (16～" & System.DateTime.DaysInMonth(TargetDate.Year, TargetDate.Month) & "日)"
            ' Places the second label past the summed widths of columns 0–7, plus 2 pixels.
            LblWorkTitle2.Left = GridMain.Left + ColWidth02(0) + ColWidth02(1) + ColWidth02(2) + ColWidth02(3) + ColWidth02(4) + ColWidth02(5) + ColWidth02(6) + ColWidth02(7) + 2			'タイトル（Ｒ２左座標設定）
            LblWorkTitle2.Show()
            ' The auto-set button is enabled only in list mode and only when a common phone
            ' (R_CommonTel) is set.
            BtnAutoSet.Enabled = R_CommonTel <> ""							'自動設定ボタン（使用可・不可）

        Else												'－－－－２．カレンダー方式に変更した場合

            LblTitle.Text = PersonWorkInputConfig.M90_value & "（カレンダー方式）"

            Call Button_SetImage(BtnChangeMode, INI_IconPath & MenuBtnConfig.M90_yobi7, "日付一覧方式", "日付一覧" & vbNewLine & "方式")


            ChkCalendarSeparate.Show()								'「月またぎ」チェック（表示）

            If ChkCalendarSeparate.Checked Then	'「月またぎ」チェックあり

                LblWorkTitle1.Text = WorkTitle1							'タイトル（Ｒ１）
                LblWorkTitle1.Left = GridMain.Left + 3						'タイトル（Ｒ１左座標設定）
                LblWorkTitle2.Text = WorkTitle2							'タイトル（Ｒ２）
                ' Seven calendar columns of ColWidth03All put this label over the second seven-day
                ' block.
                LblWorkTitle2.Left = GridMain.Left + (ColWidth03All * 7) + 2				'タイトル（Ｒ２左座標設定）
                LblWorkTitle2.Show()

            Else												'「月またぎ」チェックなし

                LblWorkTitle1.Text = WorkTitle1 & "・" & WorkTitle2					'タイトル（Ｒ１）
                ' With one combined title, the first label is centred over the grid and the second
                ' is hidden.
                LblWorkTitle1.Left = GridMain.Left + (GridMain.Width / 2) - (LblWorkTitle1.Width / 2)		'タイトル（Ｒ１左座標設定）
                LblWorkTitle2.Hide()											'タイトル（Ｒ２非表示）

            End If

            BtnAutoSet.Enabled = False										'自動設定ボタン（使用不可）

        End If

        ' The enabled or grey image is swapped in only when the button already has a background
        ' image.
        If BtnAutoSet.BackgroundImage IsNot Nothing Then
            BtnAutoSet.BackgroundImage = If(BtnAutoSet.Enabled, Img_BtnAutoSet, Img_BtnAutoSet_Gray)
        End If
        Me.Text = LblTitle.Text
        Me.Refresh()											'画面遷移を滑らかにするため（2021.06.05）

    End Sub

    ''' <summary>
    ''' Returns the first index in TantouList that matches exactly, or -1. Mode "code" or ""
    ''' compares TantouCode. Mode "name" scans the whole list for a full-name match first, then
    ''' ShortName1, 2 and 3 in separate full passes, so a full-name match on a later entry wins over
    ''' a short-name match on an earlier one. Any other mode returns -1.
    ''' </summary>
    Private Function GetTantouIndex(ByVal targetText As String, Optional ByVal mode As String = "") As Integer

        ' 戻り値：
        '      該当する担当者がリスト中の何番目か？（エラー発生時：-1）

        'コード(Code)  ：全一致
        '名称(Name)    ：全一致
        'イニシャル１  ：全一致
        'イニシャル２  ：全一致
        'イニシャル3   ：全一致

        Select Case mode.ToLower

            Case "code", ""								'コードによる比較

                For rNo As Integer = 0 To TantouList_Cnt - 1
                    If TantouList(rNo).TantouCode = targetText Then
                        Return rNo
                    End If
                Next

            Case "name"

                For rNo As Integer = 0 To TantouList_Cnt - 1
                    If TantouList(rNo).TantouName = targetText Then
                        Return rNo
                    End If
                Next
                For rNo As Integer = 0 To TantouList_Cnt - 1
                    If TantouList(rNo).ShortName1 = targetText Then
                        Return rNo
                    End If
                Next
                For rNo As Integer = 0 To TantouList_Cnt - 1
                    If TantouList(rNo).ShortName2 = targetText Then
                        Return rNo
                    End If
                Next
                For rNo As Integer = 0 To TantouList_Cnt - 1
                    If TantouList(rNo).ShortName3 = targetText Then
                        Return rNo
                    End If
                Next

        End Select

        Return -1

    End Function

    ''' <summary>
    ''' Called by child screens with a command. It returns "OK" or "NG" for "AddPerson" and "" for
    ''' every other command, including an "AddPerson" whose source form reference is Nothing.
    ''' </summary>
    Public Function NotifyProcess(ByVal senderName As String, ByVal sendCommand As String, Optional ByVal sendValue As Integer = -1,
                Optional ByVal sendOption As String = "", Optional ByVal sendData As String = "") As String

        Dim retValue As String = ""

        Select Case sendCommand

            Case "AddPerson"			'担当者追加（InputPhoneDialog）
                Dim nameInfo As New DevClassLib.ClassName.TYPE_Name
                Dim phoneInfo As New DevClassLib.ClassPhone.Type_Phone

                Call New DevClassLib.ClassName().NameClear(nameInfo)				'クリア

                ' A sender named "PersonWorkPersonEdit" supplies the phone record from that form;
                ' any other sender name reads from cInputPhoneDialog.
                Select Case senderName				'－－－－送信元を判定して複写先を変える

                    Case "PersonWorkPersonEdit"				'担当者入力

                        If cPersonWorkPersonEdit Is Nothing Then
                            Return retValue
                        End If
                        phoneInfo = cPersonWorkPersonEdit.ResultPhoneRec			'複写

                    Case Else							'担当者選択

                        If cInputPhoneDialog Is Nothing Then
                            Return retValue
                        End If
                        phoneInfo = cInputPhoneDialog.ResultPhoneRec				'複写

                End Select


                ' The full phone-book name is stored as the name before any prefix is stripped, so
                ' only the short names use the trimmed text.
                Dim phoneBook As String = phoneInfo.M01_PhoneBook			'電話帳			""にならないように注意
                Dim prefix As String = GetSplitData("Prefix", sendOption, "|")		'Prefix

                nameInfo.M09_namecode = phoneInfo.M01_JCode.Trim			'ID（職員コード）

                nameInfo.M09_namename = phoneBook							'名称

                If prefix <> "" Then
                    ' CChar takes only the first character of prefix, and TrimStart removes every
                    ' leading repeat of it, for example prefix "*" turns "**Name" into "Name".
                    phoneBook = phoneBook.TrimStart(CChar(prefix))										'2023/11/15
                End If

                nameInfo.M09_shortname1 = CreateShortName(phoneBook, 1)				'略称１
                nameInfo.M09_shortname2 = CreateShortName(phoneBook, 2)				'略称２
                nameInfo.M09_shortname3 = CreateShortName(phoneBook, 3)				'略称３

                nameInfo.M09_yobi1 = phoneInfo.M01_Depart					'Dep
                nameInfo.M09_yobi2 = phoneInfo.M01_Occupation				'Occ
                nameInfo.M09_yobi3 = phoneInfo.M01_PhsInPhone				'院内
                nameInfo.M09_yobi4 = phoneInfo.M01_PhsOutPhone				'院外
                nameInfo.M09_yobi5 = phoneInfo.M01_KanaName				'かな

                ' "NoRedisp" is passed to TantouList_Add, and its Boolean result becomes "OK" or
                ' "NG".
                retValue = If(TantouList_Add(nameInfo, "NoRedisp"), "OK", "NG")

            Case "RedispPerson"				'担当者一覧反映

                Call GridSub_ReDisp()

            ' sendOption carries the new common phone. It is stored before the redisplay and
            ' selection calls use it.
            Case "RedispCommonTel"				'他画面で選択された専用電話の反映（CommonTel）

                R_CommonTel = sendOption

                Call CommonTel_Disp("")		'現在グリッドに表示中の名称を再取得 → 画面表示

                Call Set_SelectedCommonTel()

                ' Unlike ChangeInputMode, this ignores the input mode; GridMain_AutoSet itself
                ' returns early in calendar mode.
                BtnAutoSet.Enabled = R_CommonTel <> ""							'自動設定ボタン（使用可・不可）
                If BtnAutoSet.BackgroundImage IsNot Nothing Then
                    BtnAutoSet.BackgroundImage = If(BtnAutoSet.Enabled, Img_BtnAutoSet, Img_BtnAutoSet_Gray)
                End If

        End Select

        Return retValue

    End Function

    Private Sub ChkCalendarSeparate_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCalendarSeparate.CheckedChanged			'月またぎチェック（カレンダー方式）

        ' Until Flg_Shown is set, a change of the check does not rebuild anything.
        If Not Flg_Shown Then

        Else
            ' The phone panel is closed before the rebuild because the grid layout changes.
            If PnlTel.Visible Then
                PnlTel.Hide()
            End If

            Call WaitMessage("On")

            Call ChangeInputMode()											'レイアウト変更

            Call GridMain_Init()											'グリッド初期化
            Call GridMain_ReDisp()											'カレンダー方式グリッドへの描画

            Call WaitMessage("Off")

        End If

    End Sub

    Private Sub GridMain_Scroll(sender As Object, e As ScrollEventArgs) Handles GridMain.Scroll

        Call GridMain_LabelScroll()

    End Sub

    ''' <summary>
    ''' Only the two layouts that show two labels are handled; the centred single label is not
    ''' moved. Both labels shift by the grid's horizontal scroll offset and keep their distance
    ''' apart.
    ''' </summary>
    Private Sub GridMain_LabelScroll()

        If (Ini_InputMode = 0 AndAlso ChkCalendarSeparate.Checked) OrElse
            (Ini_InputMode = 1) Then

            Dim wk As Integer = LblWorkTitle2.Left - LblWorkTitle1.Left				'ラベル間の距離
            LblWorkTitle1.Left = GridMain.Left + 3 - GridMain.HorizontalScrollingOffset		'ラベル１の位置
            LblWorkTitle2.Left = LblWorkTitle1.Left + wk					'ラベル２の位置
        End If

    End Sub

    Private Sub BtnAutoSet_Click(sender As Object, e As EventArgs) Handles BtnAutoSet.Click			'診療科自動設定（0：日直　1：当直）

        Call GridMain_AutoSet()

    End Sub

    ''' <summary>
    ''' Runs in two stages. It first colours the target cells yellow and asks for confirmation. On
    ''' OK it writes the first listed person into slot 0 of each day, logs the changes, saves, and
    ''' redraws both grids; on Cancel it clears the yellow colouring.
    ''' </summary>
    Private Sub GridMain_AutoSet()										'診療科自動設定

        '入力中チェック・入力漏れチェック

        Dim retMsg = ""
        If IsInputWaiting(retMsg, True) Then Exit Sub

        Dim targetRow As Integer						'対象行
        Dim holidayPos As Integer						'休診日列
        Dim targetPos As Integer						'勤務帯列
        Dim chkFlag As Boolean
        Dim targetCol As Integer

        Dim caption As String
        caption = "診療科自動設定"

        '－－－－

        If Ini_InputMode = 0 Then Exit Sub			'カレンダー方式の場合

        If TantouList_Cnt = 0 Then
            MessageBox.Show("この機能では先頭の担当者を利用します。初めに担当者を追加してください。", caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        '－－－－

        Dim cellColor As Color = Color.Yellow

        ' Day 1–15 maps to row day - 1 with the holiday column at 4 and the duty column at 6.
        ' Later days map to row day - 16 with columns 13 and 15, for example day 20 goes to row 4,
        ' columns 13 and 15.
        For i1 As Integer = 1 To CalendarDayCount					'当月（月内日付）
            If i1 <= 15 Then									'第１グリッド
                targetRow = i1 - 1							'対象行（0起点）
                holidayPos = 4								'第１休診日列（0起点）
                targetPos = 6								'第１勤務帯列（0起点）
            Else											'第２グリッド
                targetRow = i1 - 16							'対象行（0起点）
                holidayPos = 13								'第２休診日列（0起点）
                targetPos = 15								'第２勤務帯列（0起点）
            End If

            targetCol = i1								'日付列（1起点）
            Dim targetDay As Date = CalendarStartDay.AddDays(targetCol - 1)			'対象日

            '休診日列

            chkFlag = PersonHoliday(0, targetDay.Day - 1).IsHoliday

            If chkFlag Then
                GridMain.Item(holidayPos, targetRow).Style.BackColor = cellColor			'休診日：そのものを着色
            End If

            '勤務帯列

            GridMain.Item(targetPos, targetRow).Style.BackColor = cellColor		'勤務帯：全日を着色

        Next

        Dim targetTantou_Code As String = TantouList(0).TantouCode
        Dim targetTantou_Name As String = TantouList(0).TantouName
        Dim targetTantou_Tel As String = TantouList(0).TelNo
        ' When a common phone is in use, the selected common number replaces the person's own
        ' phone.
        If R_CommonTel <> "" Then
            targetTantou_Tel = R_SelectedCommonTel
        End If

        If MessageBox.Show($"「{targetTantou_Name} ({targetTantou_Tel})」を自動でセットします。よろしいですか？{vbNewLine}{vbNewLine}セット対象（黄色のセル）{vbNewLine}　日勤帯：当月の休診日{vbNewLine}　当直帯：当月の全て", caption, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then

            Cursor.Current = Cursors.WaitCursor

            ' Starts an empty log buffer and takes the base journal key before any record is
            ' added.
            LogSpool("Clear")

            Dim logCount As Integer = 0
            Dim backCode As String = ""
            Dim backName As String = ""
            Dim backTel As String = ""
            Dim targetDiv As String = ""
            Dim nonTargetRowCount As Integer = 0

            For i1 As Integer = 1 To CalendarDayCount									'当月（月内日付）
                If i1 <= 15 Then										'第１グリッド
                    targetRow = i1 - 1								'対象行（0起点）
                    holidayPos = 4									'第１休診日列（0起点）
                    targetPos = 6									'第１勤務帯列（0起点）
                Else												'第２グリッド
                    targetRow = i1 - 15 - 1								'対象行（0起点）
                    holidayPos = 13									'第２休診日列（0起点）
                    targetPos = 15									'第２勤務帯列（0起点）
                End If

                targetCol = i1											'日付列（1起点）
                Dim targetKeyIndex As Integer = i1 - 1							'0起点

                Dim targetDay As Date = CalendarStartDay.AddDays(targetCol - 1)					'対象日

                chkFlag = PersonHoliday(0, targetDay.Day - 1).IsHoliday				'休診日

                If chkFlag Then
                    ' Slots whose work title equals WorkTitleNonTarget are skipped and counted for
                    ' the closing message. The day column is filled only on holidays, while the
                    ' duty column is filled on every day.
                    If WorkTitle1 = WorkTitleNonTarget Then
                        nonTargetRowCount += 1
                    Else
                        Dim dataIndex As Integer = 0
                        With PersonDisp(0, targetKeyIndex)
                            backCode = .Col1_Code(dataIndex)
                            backName = .Col1_Name(dataIndex)
                            backTel = .Col1_Tel(dataIndex)
                            .Col1_Code(dataIndex) = targetTantou_Code
                            .Col1_Name(dataIndex) = targetTantou_Name
                            .Col1_Tel(dataIndex) = targetTantou_Tel
                            ' The update flag is True only when a different, non-empty code is
                            ' overwritten; an empty slot or the same code gives False.
                            .Col1_UpdFlg(dataIndex) = If(backCode <> "" AndAlso backCode <> targetTantou_Code, True, False)
                        End With
                        targetDiv = "1"
                        ' DateSerial builds the date from TargetDate's year and month with i1 as
                        ' the day. LogSpool drops records whose new and old values are identical.
                        LogSpool("U", "AutoSet", targetDiv, DateSerial(TargetDate.Year, TargetDate.Month, targetCol), CStr(1 + dataIndex),
                        targetTantou_Code, targetTantou_Name, targetTantou_Tel, backCode, backName, backTel)
                        logCount += 1
                    End If
                End If

                If WorkTitle2 = WorkTitleNonTarget Then
                    nonTargetRowCount += 1
                Else
                    Dim dataIndex As Integer = 0
                    With PersonDisp(0, targetKeyIndex)
                        backCode = .Col2_Code(dataIndex)
                        backName = .Col2_Name(dataIndex)
                        backTel = .Col2_Tel(dataIndex)
                        .Col2_Code(dataIndex) = targetTantou_Code
                        .Col2_Name(dataIndex) = targetTantou_Name
                        .Col2_Tel(dataIndex) = targetTantou_Tel
                        .Col2_UpdFlg(dataIndex) = If(backCode <> "" AndAlso backCode <> targetTantou_Code, True, False)
                    End With
                    targetDiv = "2"
                    LogSpool("U", "AutoSet", targetDiv, DateSerial(TargetDate.Year, TargetDate.Month, targetCol), CStr(1 + dataIndex),
                        targetTantou_Code, targetTantou_Name, targetTantou_Tel, backCode, backName, backTel)
                    logCount += 1
                End If

            Next

            ' logCount also counts calls that LogSpool skipped as unchanged, and "Write" returns
            ' early if nothing was buffered.
            If logCount > 0 Then
                LogSpool("Write")
            End If

            Cursor.Current = Cursors.Default

            Call Save_ChangeRec(0, "1", -1)								'先頭行を保存							'2021/08/02
            Call Save_ChangeRec(0, "2", -1)								'先頭行を保存							'2021/08/02

            Call GridMain_ReDisp()											'カレンダー方式グリッドへの描画
            Call GridSub_ReDisp()											'一覧方式グリッドへの描画

            If nonTargetRowCount > 0 Then
                MessageBox.Show("勤務帯名称が「" & WorkTitleNonTarget & "」のエリアには登録できません。" & vbNewLine & "スキップした件数：" & CStr(nonTargetRowCount), caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Else

            '直近の着色状態を解除

            For r1 As Integer = 0 To GridMain.RowCount - 1								'－－－－第2引数：行番号（0起点）

                '休診日

                For c1 As Integer = 0 To 3										'休診日・勤務帯を着色していた場合は戻す（休診日列：0起点）

                    Select Case c1
                        Case 0
                            targetPos = 4								'第１休診日列（0起点）
                        Case 1
                            targetPos = 6								'第１勤務帯列（0起点）
                        Case 2
                            targetPos = 13								'第２休診日列（0起点）
                        Case Else
                            targetPos = 15								'第２勤務帯列（0起点）
                    End Select

                    If GridMain.Item(targetPos, r1).Style.BackColor = cellColor Then
                        GridMain.Item(targetPos, r1).Style.BackColor = GridMain.DefaultCellStyle.BackColor
                    End If

                Next

            Next

        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing for empty text. The text is measured on a throwaway 1×1 bitmap, then drawn
    ''' onto a bitmap of the measured size, with black as the default brush. A nonzero rotate first
    ''' moves the origin down by the measured width. A clone is returned because the drawing bitmap
    ''' is disposed when its Using block ends.
    ''' </summary>
    Private Function TextToImage(ByVal srcText As String, Optional ByVal fontName As String = "Meiryo UI", Optional fontSize As Single = 9.75F, Optional ByVal rotate As Integer = 0, Optional foreColor As Color = Nothing, Optional backColor As Color = Nothing) As Image

        '文字列をImageに変換する

        Dim targetImage As Image = Nothing
        If srcText = "" Then Return Nothing

        Dim fnt As New Font(fontName, fontSize)

        Dim bmpSize As SizeF						'Bitmapサイズ
        Using measureBmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(measureBmp)
            bmpSize = g.MeasureString(srcText, fnt)
        End Using

        Using bmp As New Bitmap(CInt(bmpSize.Width), CInt(bmpSize.Height))
            Using g As Graphics = Graphics.FromImage(bmp)
                Dim br As Brush = Brushes.Black
                If backColor <> Nothing Then g.Clear(backColor)
                If foreColor <> Nothing Then br = New SolidBrush(foreColor)

                If rotate <> 0 Then
                    g.TranslateTransform(0, bmpSize.Width)
                    g.RotateTransform(rotate)
                End If

                g.DrawString(srcText, fnt, br, 0, 0)
                targetImage = bmp.Clone()
            End Using

            fnt.Dispose()
            Return targetImage

        End Using

    End Function

    ''' <summary>
    ''' Returns True without doing anything while LogActive is off. "Clear" empties the buffer and
    ''' takes a new record key from the journal as the numbering base. "Write" inserts the whole
    ''' buffer in one call; it returns True on an empty buffer, and on failure it shows a warning
    ''' and returns False.
    ''' </summary>
    Private Function LogSpool(ByVal mode As String) As Boolean

        If Not LogActive Then
            Return True
        End If

        Dim IsComp As Boolean = False
        Dim sss As New ClassPwJournal

        Select Case mode

            Case "Clear"

                Erase LogRecTbl
                LogRecTbl_Cnt = 0
                LogRecStartKeyNumber = Val(sss.GetNewRecordKey(8))

            Case "Write"

                If LogRecTbl_Cnt = 0 Then Return True

                Try
                    sss.JournalInsert_Multi(LogRecTbl)
                    IsComp = True

                Catch ex As Exception
                    MessageBox.Show("ログの書き込みに失敗しました。", "ログ書込", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    IsComp = False
                End Try

        End Select

        sss = Nothing
        Return IsComp

    End Function

    ''' <summary>
    ''' Appends one journal record to LogRecTbl, or returns True without adding one when code, name
    ''' and phone are unchanged. The counter advances only after the record is filled, so after an
    ''' exception the next call reuses the same slot.
    ''' </summary>
    Private Function LogSpool(ByVal jnlDiv As String, ByVal inputType As String, ByVal linkDiv As String, ByVal paraDate As DateTime, ByVal dataNo As String,
            ByVal newCode As String, ByVal newName As String, ByVal newTel As String,
            ByVal bakCode As String, ByVal bakName As String, ByVal bakTel As String) As Boolean

        If Not LogActive Then
            Return True
        End If

        If newCode = bakCode AndAlso
            newName = bakName AndAlso
            newTel = bakTel Then

            Return True

        End If

        Dim IsComp As Boolean = False
        Dim sss As New ClassPwJournal

        ReDim Preserve LogRecTbl(LogRecTbl_Cnt)

        Try
            sss.JournalClear(LogRecTbl(LogRecTbl_Cnt))					'Ｋｅｙない状態で新レコード初期化

            Dim nowTime As DateTime = Now											'Now処理時刻
            Dim nowDate As Date = nowTime.Date

            With LogRecTbl(LogRecTbl_Cnt)
                ' The key is the base number plus the buffer position, padded to 8 digits, for
                ' example base 1200 with two records already buffered gives "00001202".
                .M20_JnlRecordKey = CStr(LogRecStartKeyNumber + LogRecTbl_Cnt).PadLeft(8, "0"c)		'部分キー
                .M20_JnlDiv = jnlDiv												'Ｕ：変更（Update）
                .M20_JnlDate = nowDate.ToString("yyyy/MM/dd")
                .M20_TargetTable = "PersonWork"
                .M20_RecordKey1 = R_ShiftCode
                .M20_RecordKey2 = paraDate.ToString("yyyy/MM")
                .M20_RecordKey3 = linkDiv

                .M20_InputUser = R_UserCode
                ' An input type such as "Plot|電話選択" is split at "|" into the input type and the
                ' subtype; without "|" the subtype is left empty.
                If InStr(inputType, "|") Then
                    .M20_InputType = GetSplitData(0, inputType, "|")						'入力方法
                    .M20_InputTypeSub = GetSplitData(1, inputType, "|")						'　　　〃　詳細
                Else
                    .M20_InputType = inputType
                    .M20_InputTypeSub = ""
                End If
                .M20_InputForm = Me.Name
                .M20_TargetDate = paraDate.ToString("yyyy/MM/dd")
                ' The field name carries the day of month, for example the 18th gives "workday18".
                .M20_TargetField = "workday" & CStr(paraDate.Day)
                .M20_DataNo = dataNo												'データ№

                .M20_Value1 = newCode												'更新後の値
                .M20_Value2 = newName
                .M20_Value3 = newTel
                .M20_Before1 = bakCode												'更新前の値
                .M20_Before2 = bakName
                .M20_Before3 = bakTel
                .M20_AddDate = nowTime.ToString("yyyy/MM/dd HH:mm:ss")
                .M20_AddId = Environment.UserName
                .M20_AddTerminal = Dns.GetHostName()
            End With

            LogRecTbl_Cnt += 1						'Insert件数
            IsComp = True

        Catch ex As Exception
            IsComp = False
        Finally
            sss = Nothing
        End Try

        Return IsComp

    End Function

End Class
