' Loads the display settings for the three-day duty input form and maintains the staff list
' attached to the current shift code. Select_Config reads three named configuration records,
' replaces blank or non-positive fields with fallbacks, and copies the results into form-level
' layout, font and colour values. It then builds the staff-list column table, either from stored
' rows or from a fixed six-column layout. TantouList_Read loads the K03 name records for
' R_ShiftCode into TantouListRec and derives TantouList from them. The add, delete, edit and
' property actions index both arrays by the selected GridSub row, and additions and deletions
' write to M09_Name before reloading through GridSub_ReDisp.
Imports System.Net
Imports DevClassLib
Imports PersonWorkExec.MainProc

Partial Public Class PersonWorkInput3D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The fallbacks written into the three config structures stay in memory only, because nothing
    ''' in this method saves them back.
    ''' </summary>
    Private Sub Select_Config()
        Dim cfg As New ClassConfig

        '担当者設定
        cfg.KeyD_Config.M90_configname = "PersonWorkDisp"
        cfg.KeyD_Config.M90_number = 0
        ' When the lookup reports "NG", ConfigClear resets the structure, so the blank checks
        ' below supply every value; otherwise the first returned record is used.
        If cfg.ConfigSelect(CStr(10), cfg.KeyD_Config, "") = "NG" Then
            cfg.ConfigClear(PersonWorkConfig)
        Else
            PersonWorkConfig = cfg.Get_Back_Config(0)
        End If
        With PersonWorkConfig
            ' Only empty fields are replaced, so any stored value is kept as it stands.
            If .M90_yobi22 = "" Then .M90_yobi22 = "🚩"
            If .M90_yobi23 = "" Then .M90_yobi23 = "bralafen"
            If .M90_yobi24 = "" Then .M90_yobi24 = "二次救"
        End With

        '担当者設定（1day）
        cfg.KeyD_Config.M90_configname = "PersonWorkDisp1day"
        cfg.KeyD_Config.M90_number = 0
        If cfg.ConfigSelect(CStr(10), cfg.KeyD_Config, "") = "NG" Then
            cfg.ConfigClear(PersonWork1dConfig)
        Else
            PersonWork1dConfig = cfg.Get_Back_Config(0)
        End If
        With PersonWork1dConfig
            If .M90_yobi23 = "" Then .M90_yobi23 = "Yellow"
            If .M90_yobi24 = "" Then .M90_yobi24 = "LightGray"
        End With

        '担当者設定（3day）
        cfg.KeyD_Config.M90_configname = "PersonWorkInput3Day"
        ' M90_number still holds 0 from the previous key; this lookup passes a different select
        ' type from the two above.
        If cfg.ConfigSelect(CStr(14), cfg.KeyD_Config, "") = "NG" Then
            cfg.ConfigClear(PersonWorkInput3DConfig)
        Else
            PersonWorkInput3DConfig = cfg.Get_Back_Config(0)
        End If

        With PersonWorkInput3DConfig
            ' A title of "設定" is treated the same as an empty one.
            If .M90_value = "" OrElse .M90_value = "設定" Then .M90_value = "日当直者設定　３日表示"
            ' Every numeric field follows the same pattern: non-numeric, zero or negative text is
            ' replaced by a fallback string before conversion. OrElse keeps CInt from running on
            ' text that is not numeric. For example, yobi2 "abc" becomes "24", so Grid_RowHeight
            ' is 24.
            If Not IsNumeric(.M90_yobi2) OrElse CInt(.M90_yobi2) <= 0 Then .M90_yobi2 = "24"
            Grid_RowHeight = CInt(.M90_yobi2)

            ' The trimmed font name is what reaches Grid_FontName.
            If .M90_yobi3.Trim() = "" Then .M90_yobi3 = "Meiryo UI"
            Grid_FontName = .M90_yobi3.Trim()
            If Not IsNumeric(.M90_yobi4) OrElse CSng(.M90_yobi4) <= 0 Then .M90_yobi4 = "9.75"
            Grid_FontSize = CSng(.M90_yobi4)

            If Not IsNumeric(.M90_yobi5) OrElse CInt(.M90_yobi5) <= 0 Then .M90_yobi5 = "738"
            Form_MinHeight = CInt(.M90_yobi5)
            If Not IsNumeric(.M90_yobi6) OrElse CInt(.M90_yobi6) <= 0 Then .M90_yobi6 = "640"
            Form_MinWidth = CInt(.M90_yobi6)

            If .M90_yobi8.Trim() = "" Then .M90_yobi8 = "White|Black"
            ' Colours are stored as "back|fore" pairs in HTML colour syntax. With fewer than two
            ' parts the fixed pair below is used instead, and any parts after the second are
            ' ignored.
            Dim tmpStrs() As String = .M90_yobi8.Split("|"c)
            If tmpStrs.Length >= 2 Then
                Color_Back1 = ColorTranslator.FromHtml(tmpStrs(0).Trim())
                Color_Fore1 = ColorTranslator.FromHtml(tmpStrs(1).Trim())
            Else
                Color_Back1 = Color.Wheat
                Color_Fore1 = Color.Black
            End If
            If .M90_yobi9.Trim() = "" Then .M90_yobi9 = "Green|White"
            tmpStrs = .M90_yobi9.Split("|"c)
            If tmpStrs.Length >= 2 Then
                Color_Back2 = ColorTranslator.FromHtml(tmpStrs(0).Trim())
                Color_Fore2 = ColorTranslator.FromHtml(tmpStrs(1).Trim())
            Else
                Color_Back2 = Color.Green
                Color_Fore2 = Color.White
            End If

            If .M90_yobi11.Trim() = "" Then .M90_yobi11 = "游ゴシック"
            Grid_FontName2 = .M90_yobi11
            If Not IsNumeric(.M90_yobi12) OrElse CSng(.M90_yobi12) <= 0 Then .M90_yobi12 = "20.25"
            Grid_FontSize2 = CSng(.M90_yobi12)

            If Not IsNumeric(.M90_yobi14) OrElse CInt(.M90_yobi14) <= 0 Then .M90_yobi14 = "738"
            Form_StartHeight = CInt(.M90_yobi14)
            If Not IsNumeric(.M90_yobi15) OrElse CInt(.M90_yobi15) <= 0 Then .M90_yobi15 = "768"
            Form_StartWidth = CInt(.M90_yobi15)

            ' These fields are normalised inside PersonWorkInput3DConfig, but they are not copied
            ' into form fields here.
            If .M90_yobi16.Trim() = "" Then .M90_yobi16 = "游ゴシック"
            If Not IsNumeric(.M90_yobi17) OrElse CSng(.M90_yobi17) <= 0 Then .M90_yobi17 = "22"
            If .M90_yobi18.Trim() = "" Then .M90_yobi18 = "1"

            If Not IsNumeric(.M90_yobi21) OrElse CInt(.M90_yobi21) <= 0 Then .M90_yobi21 = "28"
            If Not IsNumeric(.M90_yobi22) OrElse CInt(.M90_yobi22) <= 0 Then .M90_yobi22 = "90"
            If Not IsNumeric(.M90_yobi23) OrElse CInt(.M90_yobi23) <= 0 Then .M90_yobi23 = "40"

            If .M90_yobi30.Trim() = "" Then .M90_yobi30 = "共通PHS："
            If .M90_yobi31.Trim() = "" Then .M90_yobi31 = "-"
            Me.WorkTitleNonTarget = .M90_yobi31.Trim()
        End With

        '-- 担当者一覧
        cfg.KeyD_Config.M90_configname = "TantouListCol"
        ' Without stored column rows, a notice is shown and a fixed six-column layout is built,
        ' with each TantouCol_* index pointing at its entry. The code column is hidden (HideFlg
        ' 1).
        If cfg.ConfigSelect(CStr(14), cfg.KeyD_Config, "") = "NG" Then
            MessageBox.Show("担当者一覧の列設定がありません。デフォルト値を使用します。" & vbCrLf & vbCrLf _
                            & "■設定名：TantouListCol", "設定読み込み", MessageBoxButtons.OK, MessageBoxIcon.Information)
            TantouListColConfig_Cnt = 6
            ReDim TantouListColConfig(TantouListColConfig_Cnt - 1)
            TantouCol_No = 0
            With TantouListColConfig(TantouCol_No)
                .Number = 1 : .Value = "No" : .ColWidth = 28 : .ColName = "No" : .HideFlg = 0 : .Alignment = 32
            End With
            TantouCol_Name = 1
            With TantouListColConfig(TantouCol_Name)
                .Number = 2 : .Value = "TantouName" : .ColWidth = 90 : .ColName = "担当者一覧" : .HideFlg = 0 : .Alignment = 32
            End With
            TantouCol_Tel = 2
            With TantouListColConfig(TantouCol_Tel)
                .Number = 3 : .Value = "Tel" : .ColWidth = 70 : .ColName = "電話番号" : .HideFlg = 0 : .Alignment = 32
            End With
            TantouCol_Work1 = 3
            With TantouListColConfig(TantouCol_Work1)
                .Number = 4 : .Value = "Work1" : .ColWidth = 40 : .ColName = "日直" : .HideFlg = 0 : .Alignment = 32
            End With
            TantouCol_Work2 = 4
            With TantouListColConfig(TantouCol_Work2)
                .Number = 5 : .Value = "Work2" : .ColWidth = 40 : .ColName = "当直" : .HideFlg = 0 : .Alignment = 32
            End With
            TantouCol_Code = 5
            With TantouListColConfig(TantouCol_Code)
                .Number = 6 : .Value = "TantouCode" : .ColWidth = 50 : .ColName = "Code" : .HideFlg = 1 : .Alignment = 32
            End With
        Else
            ' Each TantouCol_* index starts at -1 and is set to the position of the row whose
            ' Value matches. Rows with other Values stay in the table but get no index, and when
            ' two rows share a Value the later one wins. For example, rows "TantouName","Tel" give
            ' TantouCol_Name 0, TantouCol_Tel 1, and -1 for the rest.
            TantouListColConfig_Cnt = cfg.GetRecordCount()
            ReDim TantouListColConfig(TantouListColConfig_Cnt - 1)
            TantouCol_No = -1 : TantouCol_Code = -1 : TantouCol_Name = -1 : TantouCol_Tel = -1
            TantouCol_Work1 = -1 : TantouCol_Work2 = -1

            Dim dCfg As ClassConfig.TYPE_Config
            For ii As Integer = 0 To TantouListColConfig_Cnt - 1
                dCfg = cfg.Get_Back_Config(ii)
                With TantouListColConfig(ii)
                    .Number = dCfg.M90_number
                    .Value = dCfg.M90_value.Trim()
                    ' Val returns 0 for non-numeric text, so a bad width, hide flag or alignment
                    ' becomes 0 rather than raising an error.
                    .ColWidth = Val(dCfg.M90_yobi2) : .ColName = dCfg.M90_yobi4.Trim()
                    .HideFlg = Val(dCfg.M90_yobi5) : .Alignment = Val(dCfg.M90_yobi9)
                    Select Case .Value
                        Case "No" : TantouCol_No = ii
                        Case "TantouCode" : TantouCol_Code = ii
                        Case "TantouName" : TantouCol_Name = ii
                        Case "Tel" : TantouCol_Tel = ii
                        Case "Work1" : TantouCol_Work1 = ii
                        Case "Work2" : TantouCol_Work2 = ii
                    End Select
                End With
            Next ii
        End If
        ' The error is only reported and loading continues, so the -1 indices remain. Code that
        ' uses them has to check for a negative value, as TantouList_Delete does for
        ' TantouCol_Name.
        If TantouCol_Code < 0 OrElse TantouCol_Name < 0 Then
            MessageBox.Show("担当者一覧の列設定に誤りがあります。確認してください。" & vbCrLf & vbCrLf _
                            & "■設定名：TantouListCol" & vbCrLf _
                            & "■Value：TantouCode、TantouName は必須項目です。", "設定読み込み", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        cfg = Nothing
    End Sub

    ''' <summary>
    ''' The records are read before PnlMain_Disp draws them, and PnlTel is hidden first so it is not
    ''' left over the refreshed panel.
    ''' </summary>
    Private Sub PnlMain_ReDisp()
        If PnlTel.Visible Then PnlTel.Hide()

        Cursor.Current = Cursors.WaitCursor
        PersonRec_Read()
        PnlMain_Disp("")
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' TantouList is rebuilt before PersonRec_ReadSummary and GridSub_Disp run, so both follow the
    ''' freshly loaded staff list.
    ''' </summary>
    Private Sub GridSub_ReDisp()
        If PnlTel.Visible Then PnlTel.Hide()

        Cursor.Current = Cursors.WaitCursor
        TantouList_Read()
        PersonRec_ReadSummary()
        GridSub_Disp("")
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub TantouList_Read()
        ' Only name records in division K03 that are linked to the current R_ShiftCode are loaded.
        TantouList_Cnt = 0
        Dim Name_Cls As New ClassName
        Dim selType As Integer = 16
        Name_Cls.KeyD_Name.M09_namedivision = "K03"
        Name_Cls.KeyD_Name.M09_linkdivision1 = R_ShiftCode
        If Name_Cls.NameSelect(selType) = "OK" Then
            TantouList_Cnt = Name_Cls.GetRecordCount()
            ' If the select does not return "OK", TantouList_Cnt stays 0 and TantouListRec keeps
            ' whatever it held before.
            ReDim TantouListRec(TantouList_Cnt - 1)
            For ii As Integer = 0 To TantouList_Cnt - 1
                TantouListRec(ii) = Name_Cls.Get_Back_Name(ii)
            Next
        End If

        ' With a count of 0 this ReDim gives an empty array, so the loop below does nothing.
        ReDim TantouList(TantouList_Cnt - 1)
        For ii As Integer = 0 To TantouList_Cnt - 1
            With TantouList(ii)
                .Clear()
                .TantouCode = TantouListRec(ii).M09_namecode.Trim()
                .TantouName = TantouListRec(ii).M09_namename.Trim()
                .TelNo = TantouListRec(ii).M09_yobi3.Trim()
                ' The phone shown is yobi3, falling back to yobi4 when yobi3 is blank.
                ' TantouList_Property labels these two fields as extension and outside line.
                If .TelNo = "" Then .TelNo = TantouListRec(ii).M09_yobi4.Trim()
                .ShortName1 = TantouListRec(ii).M09_shortname1.Trim()
                .ShortName2 = TantouListRec(ii).M09_shortname2.Trim()
                .ShortName3 = TantouListRec(ii).M09_shortname3.Trim()
            End With
        Next ii
    End Sub
    ''' <summary>
    ''' A code already present in TantouList selects that grid row and returns False without
    ''' inserting. The message says whether the existing entry has the same name or a different one.
    ''' </summary>
    Private Function TantouList_Add(targetRec As ClassName.TYPE_Name, Optional mode As String = "Redisp") As Boolean
        Dim strMsg As String
        For ii As Integer = 0 To TantouList_Cnt - 1
            If TantouList(ii).TantouCode = targetRec.M09_namecode Then
                ' Selection errors are swallowed, for example when the grid has fewer rows than
                ' TantouList.
                Try : GridSub.Rows(ii).Selected = True : Catch ex As Exception : End Try
                If targetRec.M09_namename = TantouList(ii).TantouName Then
                    strMsg = "「" & targetRec.M09_namecode & "：" & targetRec.M09_namename & "」は既に追加されています。"
                Else
                    strMsg = "「" & targetRec.M09_namecode & "：" & targetRec.M09_namename & "」の担当者コードは、「" _
                                    & TantouList(ii).TantouName & "」で既に使用されています。"
                End If
                MessageBox.Show(strMsg, "レコード追加", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False    ' 追加失敗
            End If
        Next ii
        Dim Name_Cls As New ClassName
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Before insertion the record is tied to K03, the current shift and the LblName text.
            ' It is then given a line from TantouList_GetLine and stamped with the time, user code
            ' and host name.
            targetRec.M09_namedivision = "K03"
            targetRec.M09_linkdivision1 = R_ShiftCode
            targetRec.M09_linkdivision2 = LblName.Text
            targetRec.M09_line = TantouList_GetLine()
            targetRec.M09_adddate = Now.ToString("yyyy/MM/dd HH:mm:ss")
            targetRec.M09_addid = R_UserCode
            targetRec.M09_addterminal = Dns.GetHostName()
            Name_Cls.NameInsert(targetRec)
        Catch ex As Exception
            MessageBox.Show("担当者（" & targetRec.M09_namename & "）を追加できませんでした。" & vbCrLf _
                                    & ex.Message, "レコード追加", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return False    ' 追加失敗
        Finally
            Name_Cls = Nothing
        End Try
        ' Passing any mode other than "Redisp" skips the reload, so a caller adding several
        ' records can refresh once at the end.
        If mode = "Redisp" Then GridSub_ReDisp()
        Cursor.Current = Cursors.Default
        Return True
    End Function
    Private Function CreateShortName(srcName As String, editType As Integer) As String
        Dim retStr As String
        Dim tmp = srcName.Trim().Replace("　", " ")
        tmp = System.Text.RegularExpressions.Regex.Replace(tmp, "\s+", " ")
        Dim strSplit() As String = tmp.Split(" ")
        Dim LName = strSplit(0)
        Dim FName = If(strSplit.Length >= 2, strSplit(1), "")

        Select Case editType
            Case 1      ' 山田太郎
                retStr = LName & FName
            Case 2      ' 山田
                If LName.Length <= 2 Then
                    retStr = LName
                Else
                    retStr = LName.Substring(0, 2)
                End If
            Case 3      ' 山
                If LName.Length <= 1 Then
                    retStr = LName
                Else
                    retStr = LName.Substring(0, 1)
                End If
            Case Else
                retStr = tmp
        End Select
        Return retStr
    End Function

    ''' <summary>
    ''' Mode "All" removes every K03 row for R_ShiftCode; otherwise only the selected row's code is
    ''' removed. False is returned when there is nothing to delete, the user cancels, or the
    ''' database call fails.
    ''' </summary>
    Private Function TantouList_Delete(Optional mode As String = "") As Boolean
        Dim delRow As Integer
        If mode = "All" Then
            If TantouList_Cnt <= 0 Then Return False
        Else
            If GridSub.SelectedCells.Count = 0 Then Return False
            delRow = GridSub.SelectedRows(0).Index
            If delRow < 0 OrElse delRow >= TantouList_Cnt Then Return False
        End If

        Dim targetName As String = ""
        Dim strMsg As String
        If mode = "All" Then
            strMsg = "担当者一覧から全ての担当者を削除します。"
        Else
            ' The name is read from the grid cell when that column is configured, otherwise from
            ' TantouList. The code is read from TantouList, so grid row order must match TantouList.
            If TantouCol_Name >= 0 Then
                targetName = StrNVL(GridSub(TantouCol_Name, delRow).Value)
            Else
                targetName = TantouList(delRow).TantouName
            End If
            strMsg = "「" & targetName & "」を担当者一覧から削除します。"
        End If

        If MessageBox.Show(strMsg, "レコード削除", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then
            Return False
        End If

        Dim db As New ClassDB
        Try
            ' Finally disconnects Cnn on both success and failure. The single quotes in the values
            ' are doubled before they are placed in the SQL literals.
            db.DB_Connect(Cnn, HiKg, HiKan, "")
            Dim SqlStr As String
            If mode = "All" Then
                ' In "All" mode targetName is set only here, so the error message has something to
                ' show.
                targetName = R_ShiftCode & " 一括"
                SqlStr = "DELETE FROM M09_Name" _
                         & " WHERE namedivision = 'K03'" _
                         & " AND linkdivision1 = '" & Replace(R_ShiftCode, "'", "''") & "'"
                Cnn.Execute(SqlStr)
            Else
                SqlStr = "DELETE FROM M09_Name" _
                         & " WHERE namedivision = 'K03'" _
                         & " AND linkdivision1 = '" & Replace(R_ShiftCode, "'", "''") & "'" _
                         & " AND namecode = '" & Replace(TantouList(delRow).TantouCode, "'", "''") & "'"
                Cnn.Execute(SqlStr)
            End If
        Catch ex As Exception
            MessageBox.Show("担当者（" & targetName & "）を削除できませんでした。" & vbCrLf & ex.Message, "レコード削除", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            db.DB_Disconnect(Cnn)
        End Try

        ' The list is reloaded only after a successful delete.
        GridSub_ReDisp()
        Return True
    End Function
    ''' <summary>
    ''' The raw, untrimmed TantouListRec fields of the selected row are shown, including ones that
    ''' TantouList does not keep.
    ''' </summary>
    Private Sub TantouList_Property()
        If GridSub.SelectedCells.Count = 0 Then Exit Sub
        Dim rowID As Integer = GridSub.SelectedRows(0).Index
        If rowID < 0 OrElse rowID >= TantouList_Cnt Then Exit Sub

        With TantouListRec(rowID)
            MessageBox.Show("担当者コード：" & .M09_namecode & vbCrLf _
                            & "担当者名　　：" & .M09_namename & vbCrLf _
                            & "内線番号　　：" & .M09_yobi3 & vbCrLf _
                            & "外線番号　　：" & .M09_yobi4 & vbCrLf _
                            & "カナ名　　　：" & .M09_yobi5 & vbCrLf _
                            & "部門　　　　：" & .M09_yobi1 & vbCrLf _
                            & "職種　　　　：" & .M09_yobi2 & vbCrLf _
                            & "略称　　　　：" & .M09_shortname1 & " / " & .M09_shortname2 & " / " & .M09_shortname3 _
                            , "担当者情報　（" & R_ShiftCode & " " & LblName.Text & "）", MessageBoxButtons.OK, MessageBoxIcon.None)
        End With
    End Sub
    Private Sub TantouList_Edit()
        If GridSub.SelectedCells.Count = 0 Then Exit Sub
        Dim rowID As Integer = GridSub.SelectedRows(0).Index
        If rowID < 0 OrElse rowID >= TantouList_Cnt Then Exit Sub

        With TantouList(rowID)
            ' The editor receives code, name and the three short names joined by tabs, in that
            ' order.
            Dim PersonStr As String = String.Join(vbTab, .TantouCode, .TantouName, .ShortName1, .ShortName2, .ShortName3)
            ' --
            cPersonWorkPersonEditU?.Close()
            cPersonWorkPersonEditU = New PersonWorkPersonEdit("担当者編集3D", R_UserCode, "", PersonStr)
            cPersonWorkPersonEditU.Show()
        End With
    End Sub
    ''' <summary>
    ''' The next line is the highest line across all K03 records, not just this shift, plus one. The
    ''' result is then clamped to 30010–39990: a maximum of 30500 gives 30501, and any value above
    ''' the top becomes 39990. Any failure in the query or conversion yields 30010.
    ''' </summary>
    Private Function TantouList_GetLine() As Long
        Dim db As New ClassDB
        Dim MaxLine As Long = 0
        Try
            db.DB_Connect(Cnn, HiKg, HiKan, "")
            Dim rs As New ADODB.Recordset
            Dim SqlStr As String = "SELECT MAX(line) AS MaxLine FROM M09_Name WHERE namedivision = 'K03'"
            rs.Open(SqlStr, Cnn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then MaxLine = Val(rs.Fields("MaxLine").Value) + 1
            rs.Close()
        Catch ex As Exception
            MaxLine = 30010
        Finally
            db.DB_Disconnect(Cnn)
        End Try

        ' 担当者行位置は固定範囲にする
        If MaxLine < 30010 Then : MaxLine = 30010
        ElseIf MaxLine > 39990 Then : MaxLine = 39990
        End If
        Return MaxLine
    End Function

    ''' <summary>
    ''' All K06 name records are loaded into ShiftName. If the select does not return "OK",
    ''' ShiftName_Cnt is 0 and ShiftName is left unchanged.
    ''' </summary>
    Private Sub ShiftName_Read()
        ShiftName_Cnt = 0
        Dim Name_Cls As New ClassName
        Dim selType As Integer = 12
        Name_Cls.KeyD_Name.M09_namedivision = "K06"
        If Name_Cls.NameSelect(selType) = "OK" Then
            ShiftName_Cnt = Name_Cls.GetRecordCount()
            ReDim ShiftName(ShiftName_Cnt - 1)
            For ii As Integer = 0 To ShiftName_Cnt - 1
                ShiftName(ii) = Name_Cls.Get_Back_Name(ii)
            Next
        End If
    End Sub
End Class
