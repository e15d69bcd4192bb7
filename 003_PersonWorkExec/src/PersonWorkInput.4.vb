' Loads and defaults the screen's settings, sets up the toolbar button images, reloads and redraws
' the two grids, and maintains the list of people shown in the right-hand grid. Select_Config
' reads three named configuration records and turns their text fields into the form-level sizes,
' fonts, colours, column widths and column-index variables that the grid drawing routines rely on,
' so it has to run before those routines. Select_Config_MenuBtn fills MenuBtnConfig, and
' Button_Load then reads its icon file names. GridMain_ReDisp and GridSub_ReDisp each re-read
' their data and then redraw their grid. TantouList_Add checks the in-memory TantouList for a
' duplicate, inserts the record and by default reloads it through GridSub_ReDisp.
Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form

    '要素情報
    '標準表示機能
    '   行の高さ、フォント                                 基本設定(PersonWorkDisp)Ｍ90＿ＮＮ（Ｍを１に読み替え）
    '   カレンダー色設定                                   基本設定(PersonWorkDisp)Ｍ90＿ＮＮ（Ｍを１に読み替え）
    '   フォームサイズ、フォント（フォントは一部反映）     基本設定(PersonWorkInput)Ｍ90＿ＮＮ（Ｍを１に読み替え）

    '基本項目

    '初期設定情報

    ''' <summary>
    ''' 個人入力のカスタマイズパラメータのチェックと読込
    ''' </summary>
    Private Sub Select_Config()
        '全体設定の読込：責任者表全般
        Dim cConfig As New DevClassLib.ClassConfig
        ' Both "PersonWorkDisp" and the later "PersonWorkInput" lookups keep this number 0,
        ' because only the configuration name is changed before the next ConfigSelect.
        cConfig.KeyD_Config.M90_configname = "PersonWorkDisp"
        cConfig.KeyD_Config.M90_number = 0
        ' A result of "NG" resets the record with ConfigClear, so the blank-field checks below are
        ' what supply the working defaults.
        If cConfig.ConfigSelect(10, cConfig.KeyD_Config, "") = "NG" Then
            cConfig.ConfigClear(PersonWorkConfig)
        Else
            '正常に読み込まれた場合
            PersonWorkConfig = cConfig.Get_Back_Config(0)

        End If
        ' These defaults fill only the three fields that are blank in the PersonWorkDisp record.
        ' Fields that hold any text, even text that cannot be used, are left as they are.
        With PersonWorkConfig
            '表示基本設定の初期化。nullや空（空白でもExcelは色が変わるので白、あるいは黒にする場合は"FFFFFF"とすべき）
            If .M90_yobi22 = "" Then .M90_yobi22 = "🚩"   'プライマリー
            If .M90_yobi23 = "" Then .M90_yobi23 = "bralafen"    'SUB
            If .M90_yobi24 = "" Then .M90_yobi24 = "二次救"    'SUBA
        End With

        '全体設定の読込
        cConfig.KeyD_Config.M90_configname = "PersonWorkInput"
        ' Each numeric check below relies on OrElse short-circuiting, so CInt or CSng only runs on
        ' text that IsNumeric accepts. For example, "abc" or "-5" in M90_yobi2 is replaced by
        ' "24". A value such as "24.6" passes the check and CInt rounds it to 25.
        If cConfig.ConfigSelect(14, cConfig.KeyD_Config, "") = "NG" Then
            cConfig.ConfigClear(PersonWorkInputConfig)
        Else
            PersonWorkInputConfig = cConfig.Get_Back_Config(0)

        End If
        With PersonWorkInputConfig
            ''全体的な設定内容
            If .M90_value = "" OrElse .M90_value = "設定" Then .M90_value = "日当直表　入力・変更"
            '行の高さ
            If Not IsNumeric(.M90_yobi2) OrElse CInt(.M90_yobi2) <= 0 Then .M90_yobi2 = "24"
            ' The corrected text is written back into PersonWorkInputConfig as well as into the
            ' form variable, so later readers of the record see the same default.
            Grid_RowHeight = CInt(.M90_yobi2)
            'フォント名
            If .M90_yobi3.Trim = "" Then .M90_yobi3 = "Meiryo UI"
            Grid_FontName = .M90_yobi3.Trim
            'フォントサイズ
            If Not IsNumeric(.M90_yobi4) OrElse CSng(.M90_yobi4) <= 0 Then .M90_yobi4 = "9.75"
            Grid_FontSize = CSng(.M90_yobi4)
            'フォームサイズ(最小)
            If Not IsNumeric(.M90_yobi5) OrElse CInt(.M90_yobi5) <= 0 Then .M90_yobi5 = "600"
            Form_MinHeight = CInt(.M90_yobi5)
            If Not IsNumeric(.M90_yobi6) OrElse CInt(.M90_yobi6) <= 0 Then .M90_yobi6 = "1260"
            Form_MinWidth = CInt(.M90_yobi6)
            '色設定
            If .M90_yobi7.Trim = "" Then .M90_yobi7 = "Orange"
            ' ColorTranslator.FromHtml accepts both colour names such as "Orange" or "wheat" and
            ' "#RRGGBB" codes, which is why the defaults mix the two forms.
            Color_Search = System.Drawing.ColorTranslator.FromHtml(.M90_yobi7.Trim)  'Color_Search　検索エリア背景色
            If .M90_yobi8.Trim = "" Then .M90_yobi8 = "#EBEBEB"
            Color_Back1 = System.Drawing.ColorTranslator.FromHtml(.M90_yobi8.Trim)  'Color_Back1　背景色１
            If .M90_yobi9.Trim = "" Then .M90_yobi9 = "wheat"
            Color_Back2 = System.Drawing.ColorTranslator.FromHtml(.M90_yobi9.Trim)  'Color_Back2　背景色２
            If .M90_yobi10.Trim = "" Then .M90_yobi10 = "sandybrown"
            Color_Back3 = System.Drawing.ColorTranslator.FromHtml(.M90_yobi10.Trim)  'Color_Back3　土日背景色


            '個人入力画面設定
            '行の高さ
            If Not IsNumeric(.M90_yobi11) OrElse CInt(.M90_yobi11) <= 0 Then .M90_yobi11 = "32"
            Grid_RowHeight2 = CInt(.M90_yobi11)
            'フォントサイズ
            If Not IsNumeric(.M90_yobi12) OrElse CSng(.M90_yobi12) <= 0 Then .M90_yobi12 = "11.25"
            Grid_FontSize2 = CSng(.M90_yobi12)
            '開始曜日の設定
            If .M90_yobi13.Trim = "" Then .M90_yobi13 = "0"
            ' Any value whose Val is not exactly 1 gives a Sunday start. For example, "0", "2" or
            ' "x" all leave IsMondayStart False.
            IsMondayStart = Val(.M90_yobi13) = 1
            'フォームサイズ(初期)
            If Not IsNumeric(.M90_yobi14) OrElse CInt(.M90_yobi14) <= 0 Then .M90_yobi14 = "792"
            Form_StartHeight = CInt(.M90_yobi14)
            If Not IsNumeric(.M90_yobi15) OrElse CInt(.M90_yobi15) <= 0 Then .M90_yobi15 = "1415"
            Form_StartWidth = CInt(.M90_yobi15)
            'フォント名
            If .M90_yobi16.Trim = "" Then .M90_yobi16 = "游ゴシック"
            'フォントサイズ
            If Not IsNumeric(.M90_yobi17) OrElse CSng(.M90_yobi17) <= 0 Then .M90_yobi17 = "18"
            '行の高さ
            If .M90_yobi18.Trim = "" Then .M90_yobi18 = "1"
            '幅狭時用の列幅指定：詳細（番号・内容・コード）
            If Not IsNumeric(.M90_yobi20) OrElse CInt(.M90_yobi20) <= 0 Then .M90_yobi20 = "90"
            ' The narrow-layout column widths 01 and 03 share one setting, M90_yobi20.
            ColWidth01All = Val(.M90_yobi20)
            ColWidth03All = ColWidth01All
            If Not IsNumeric(.M90_yobi21) OrElse CInt(.M90_yobi21) <= 0 Then .M90_yobi21 = "28"
            '幅広時用の列幅指定：詳細（番号・内容・コード）
            If Not IsNumeric(.M90_yobi22) OrElse CInt(.M90_yobi22) <= 0 Then .M90_yobi22 = "90"
            If Not IsNumeric(.M90_yobi23) OrElse CInt(.M90_yobi23) <= 0 Then .M90_yobi23 = "40"
            If Not IsNumeric(.M90_yobi24) OrElse CInt(.M90_yobi24) <= 0 Then .M90_yobi24 = "38"
            ' Each configured width is copied to a second index nine places higher, so 0 to 3 pair
            ' with 9 to 12. M90_yobi28 sets the whole group 4 to 7 and 13 to 16 at once.
            ColWidth02(0) = Val(.M90_yobi24) : ColWidth02(9) = ColWidth02(0)
            If Not IsNumeric(.M90_yobi25) OrElse CInt(.M90_yobi25) <= 0 Then .M90_yobi25 = "46"
            ColWidth02(1) = Val(.M90_yobi25) : ColWidth02(10) = ColWidth02(1)
            If Not IsNumeric(.M90_yobi26) OrElse CInt(.M90_yobi26) <= 0 Then .M90_yobi26 = "74"
            ColWidth02(2) = Val(.M90_yobi26) : ColWidth02(11) = ColWidth02(2)
            If Not IsNumeric(.M90_yobi27) OrElse CInt(.M90_yobi27) <= 0 Then .M90_yobi27 = "46"
            ColWidth02(3) = Val(.M90_yobi27) : ColWidth02(12) = ColWidth02(3)
            If Not IsNumeric(.M90_yobi28) OrElse CInt(.M90_yobi28) <= 0 Then .M90_yobi28 = "106"
            ColWidth02(4) = Val(.M90_yobi28) : ColWidth02(5) = ColWidth02(4) : ColWidth02(6) = ColWidth02(4) : ColWidth02(7) = ColWidth02(4)
            ColWidth02(13) = ColWidth02(4) : ColWidth02(14) = ColWidth02(4) : ColWidth02(15) = ColWidth02(4) : ColWidth02(16) = ColWidth02(4)

            '追加設定
            If .M90_yobi30.Trim = "" Then .M90_yobi30 = "共通PHS："         '共通PHSの表示タイトル
            ' The trimmed value of M90_yobi31 is the text shown for items that are not targets.
            ' With the default, that text is "-".
            If .M90_yobi31.Trim = "" Then .M90_yobi31 = "-"                 '対象外項目の表示指定
            WorkTitleNonTarget = .M90_yobi31.Trim

        End With

        '列設定の読込：一覧表全般
        cConfig.KeyD_Config.M90_configname = "TantouListCol"
        ' If "TantouListCol" cannot be read, the user is told and a fixed six-column layout is
        ' built instead. In that layout every column-index variable is set, and only the Code
        ' column is hidden (HideFlg 1).
        If cConfig.ConfigSelect(14, cConfig.KeyD_Config, "") = "NG" Then
            MessageBox.Show("担当者一覧の列設定がありません。デフォルト値を使用します。" & vbCrLf & vbCrLf _
                            & "■設定名：" & "TantouListCol", "設定読み込み", MessageBoxButtons.OK, MessageBoxIcon.Information)

            '仮設定
            TantouListColConfig_Cnt = 6
            ' The array holds indices 0 to 5, and each TantouCol_ variable is set to its position
            ' before that slot is filled.
            ReDim TantouListColConfig(0 To TantouListColConfig_Cnt - 1)
            TantouCol_No = 0
            With TantouListColConfig(TantouCol_No)
                .Number = 1 : .Value = "No" : .ColWidth = 28 : .ColName = "No" : .HideFlg = 0 : .Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            TantouCol_Name = 1
            With TantouListColConfig(TantouCol_Name)
                .Number = 2 : .Value = "TantouName" : .ColWidth = 90 : .ColName = "担当者一覧" : .HideFlg = 0 : .Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            TantouCol_Tel = 2
            With TantouListColConfig(TantouCol_Tel)
                .Number = 3 : .Value = "Tel" : .ColWidth = 70 : .ColName = "電話番号" : .HideFlg = 0 : .Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            TantouCol_Work1 = 3
            With TantouListColConfig(TantouCol_Work1)
                .Number = 4 : .Value = "Work1" : .ColWidth = 40 : .ColName = "日直" : .HideFlg = 0 : .Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            TantouCol_Work2 = 4
            With TantouListColConfig(TantouCol_Work2)
                .Number = 5 : .Value = "Work2" : .ColWidth = 40 : .ColName = "当直" : .HideFlg = 0 : .Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            TantouCol_Code = 5
            With TantouListColConfig(TantouCol_Code)
                .Number = 6 : .Value = "TantouCode" : .ColWidth = 50 : .ColName = "Code" : .HideFlg = 1 : .Alignment = DataGridViewContentAlignment.MiddleCenter
            End With

        Else
            ' If the select succeeds but returns no rows, ReDim 0 To -1 creates an empty array.
            ' The loop then never runs, every index stays -1, and the required-column message
            ' below is shown.
            TantouListColConfig_Cnt = cConfig.GetRecordCount
            ReDim TantouListColConfig(0 To TantouListColConfig_Cnt - 1)
            'インデックス番号の初期化
            TantouCol_No = -1
            TantouCol_Code = -1
            TantouCol_Name = -1
            TantouCol_Tel = -1
            TantouCol_Work1 = -1
            TantouCol_Work2 = -1
            With cConfig
                Dim KeyD_Config As DevClassLib.ClassConfig.TYPE_Config
                For idx As Integer = 0 To TantouListColConfig_Cnt - 1
                    KeyD_Config = .Get_Back_Config(idx)
                    With TantouListColConfig(idx)
                        .Number = Convert.ToInt32(KeyD_Config.M90_number)
                        .Value = KeyD_Config.M90_value.Trim
                        .ColWidth = Val(KeyD_Config.M90_yobi2)
                        .ColName = KeyD_Config.M90_yobi4.Trim
                        .HideFlg = Val(KeyD_Config.M90_yobi5)
                        ' Alignment is stored as the numeric value of
                        ' DataGridViewContentAlignment; for example, 32 is MiddleCenter. A blank
                        ' field gives Val 0, which is NotSet.
                        .Alignment = Val(KeyD_Config.M90_yobi9)
                        ' A column is matched by its Value text. If two rows use the same Value,
                        ' the later row's index wins, and rows with any other Value get no index
                        ' variable.
                        Select Case .Value
                            Case "No" : TantouCol_No = idx
                            Case "TantouCode" : TantouCol_Code = idx
                            Case "TantouName" : TantouCol_Name = idx
                            Case "Tel" : TantouCol_Tel = idx
                            Case "Work1" : TantouCol_Work1 = idx
                            Case "Work2" : TantouCol_Work2 = idx
                        End Select
                    End With
                Next
            End With
        End If
        ' The error is only reported; the method goes on with a negative index still stored in
        ' TantouCol_Code or TantouCol_Name.
        If TantouCol_Code < 0 OrElse TantouCol_Name < 0 Then
            MessageBox.Show("担当者一覧の列設定に誤りがあります。確認してください。" & vbCrLf & vbCrLf _
                            & "■設定名：" & "TantouListCol" & vbCrLf _
                            & "■Value：" & "TantouCode" & "、" & "TantouName" & " は必須項目です。", "設定読み込み", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        cConfig = Nothing
    End Sub

    ''' <summary>
    ''' メニュー共通のパラメータを読込
    ''' </summary>
    Private Sub Select_Config_MenuBtn()
        '読み込み済なら、そこから取得
        If cPersonWorkStart IsNot Nothing AndAlso cPersonWorkStart.MenuBtnConfig.M90_yobi1 IsNot Nothing Then
            ' A non-Nothing M90_yobi1 in the start screen's copy is taken to mean it has already
            ' been loaded, so the database is not queried again.
            MenuBtnConfig = cPersonWorkStart.MenuBtnConfig
        Else
            '未読込の場合はDBを読込
            'メニュー共通の読込
            Dim cConfig As New DevClassLib.ClassConfig
            cConfig.KeyD_Config.M90_configname = "MenuBtn"
            If cConfig.ConfigSelect(14, cConfig.KeyD_Config, "") = "NG" Then
                cConfig.ConfigClear(MenuBtnConfig)  'ボタンアイコン用設定は存在しない
            Else
                '正常に読み込まれた場合
                MenuBtnConfig = cConfig.Get_Back_Config(0)
            End If
            cConfig = Nothing
        End If

        ' The defaults are applied after either branch, so Button_Load always gets a non-blank
        ' icon file name for each of these five fields.
        With MenuBtnConfig
            If .M90_yobi6.Trim = "" Then .M90_yobi6 = "カレンダー方式(ワーク君).png"
            If .M90_yobi7.Trim = "" Then .M90_yobi7 = "一覧方式(ワーク君).png"
            If .M90_yobi8.Trim = "" Then .M90_yobi8 = "診療科自動設定(ワーク君).png"
            If .M90_yobi9.Trim = "" Then .M90_yobi9 = "日当直集計表(ワーク君).png"
            If .M90_yobi10.Trim = "" Then .M90_yobi10 = "Excel出力(ワーク君).png"
        End With
    End Sub

    ''' <summary>
    ''' ボタンの画像設定
    ''' </summary>
    Private Sub Button_Load()
        ''カレンダー or 一覧の表示
        Dim targetButton As Button
        ' Ini_InputMode 1 gives the button the calendar-style icon and caption. Any other value
        ' gives the date-list icon.
        If Ini_InputMode = 1 Then
            ' The button is passed ByRef through a local variable and then assigned back to the
            ' form field.
            targetButton = BtnChangeMode : Button_SetImage(targetButton, INI_IconPath & MenuBtnConfig.M90_yobi6, "カレンダー方式", "カレンダー" & vbCrLf & "方式") : BtnChangeMode = targetButton
        Else
            targetButton = BtnChangeMode : Button_SetImage(targetButton, INI_IconPath & MenuBtnConfig.M90_yobi7, "日付一覧方式", "日付一覧" & vbCrLf & "方式") : BtnChangeMode = targetButton
        End If

        targetButton = BtnAutoSet : Button_SetImage(targetButton, INI_IconPath & MenuBtnConfig.M90_yobi8, "診療科自動設定", "診療科" & vbCrLf & "自動設定") : BtnAutoSet = targetButton
        targetButton = BtnSummary : Button_SetImage(targetButton, INI_IconPath & MenuBtnConfig.M90_yobi9, "日当直集計表", "日当直" & vbCrLf & "集計表") : BtnSummary = targetButton

        '診療科自動設定
        ' グレー画像を生成する部分で Img_BtnAutoSet_Gray を使うので必要に応じて作成
        If BtnAutoSet.BackgroundImage IsNot Nothing Then
            Img_BtnAutoSet = BtnAutoSet.BackgroundImage
            Img_BtnAutoSet_Gray = DevClassLib.ClassCommon.CreateGrayscaleImage(Img_BtnAutoSet)
        End If

    End Sub

    ''' <summary>
    ''' Shows either an icon with a tooltip or plain text. When buttonText is omitted it falls back
    ''' to caption.
    ''' </summary>
    Private Sub Button_SetImage(ByRef targetButton As Button, imagePath As String _
                                                            , caption As String, Optional buttonText As String = "")
        If buttonText = "" Then buttonText = caption

        Try
            ' From Button_Load the path is always the icon folder joined to a non-blank file name,
            ' so the text-only branch here is reached through the Catch.
            If imagePath <> "" Then
                targetButton.BackgroundImage = CreateImage(imagePath)
                targetButton.BackgroundImageLayout = ImageLayout.Zoom
                Me.ToolTipBtn.SetToolTip(targetButton, caption)
                ' The text is cleared so the caption does not draw on top of the zoomed icon.
                targetButton.Text = "" '先にボタンの文字列を空にする
            Else
                targetButton.BackgroundImage = Nothing
                Me.ToolTipBtn.SetToolTip(targetButton, "")
                targetButton.Text = buttonText
            End If
        Catch ex As Exception
            targetButton.BackgroundImage = Nothing
            Me.ToolTipBtn.SetToolTip(targetButton, "")
            targetButton.Text = buttonText
        End Try

    End Sub

    ''' <summary>
    ''' 画像ファイルを読み込んで戻り値として返す
    ''' （Imageクラスでは常にファイルロックがかかっているため、Closeが必須）
    ''' </summary>
    ''' <param name="filename">読み込もうとしている画像ファイルの名前</param>
    ''' <returns>読み込んだ画像ファイル</returns>
    Public Shared Function CreateImage(ByVal filename As String) As Image
        Return PersonWorkStart.CreateImage(filename)
    End Function

    ''' <summary>
    ''' The holiday data is read before the assignment records, and both are read before
    ''' GridMain_Disp redraws the grid. GridMain_Disp is given an empty argument here.
    ''' </summary>
    Private Sub GridMain_ReDisp()
        ' The shared-PHS panel is hidden first so it does not stay over the redrawn grid.
        If PnlTel.Visible = True Then PnlTel.Hide() '共通PHS表示中なら、いったん消去する
        Cursor.Current = Cursors.WaitCursor

        '休み情報の検索
        PersonHoliday_Read()
        '誰が何をしているの検索
        PersonRec_Read()

        '幅狭、幅広に関わらず再設定
        GridMain_Disp("")

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' 担当者一覧（右側の追加・削除グリッド）をDBを読み込んだ上で再表示を行う
    ''' </summary>
    Private Sub GridSub_ReDisp()
        ' The person list has to be reloaded before PersonRec_ReadSummary and GridSub_Disp run,
        ' because the grid rows follow TantouList.
        If PnlTel.Visible = True Then PnlTel.Hide() '共通PHS表示中なら、いったん消去する
        Cursor.Current = Cursors.WaitCursor

        '担当者一覧の読込
        TantouList_Read()

        '現在の責任者のシフト表を取得
        PersonRec_ReadSummary()

        GridSub_Disp("")

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' 全担当者を読込んでキャッシュをセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TantouList_Read()
        ' The count is reset first, so if NameSelect does not return "OK", TantouList becomes an
        ' empty array (ReDim 0 To -1) instead of keeping the previous entries.
        TantouList_Cnt = 0

        '担当者を担当者一覧に表示
        Dim userDt As New DevClassLib.ClassName
        Dim cnt As Integer
        Dim idx As Integer
        Dim sRet As String
        cnt = 16
        '事業所別のユーザーの姓名を取得する
        userDt.KeyD_Name.M09_namedivision = "K03"
        ' Only K03 name records whose first link division equals the current R_ShiftCode are
        ' loaded.
        userDt.KeyD_Name.M09_linkdivision1 = R_ShiftCode
        sRet = userDt.NameSelect(cnt)
        If sRet = "OK" Then
            TantouList_Cnt = userDt.GetRecordCount
            ReDim TantouListRec(0 To TantouList_Cnt - 1)
            For idx = 0 To TantouList_Cnt - 1
                TantouListRec(idx) = userDt.Get_Back_Name(idx)
            Next
        End If

        '上記結果を TantouList_Type へ適用
        ReDim TantouList(0 To TantouList_Cnt - 1)
        For idx = 0 To TantouList_Cnt - 1
            With TantouList(idx)
                .Clear()
                .TantouCode = TantouListRec(idx).M09_namecode.Trim
                .TantouName = TantouListRec(idx).M09_namename.Trim
                .TelNo = TantouListRec(idx).M09_yobi3.Trim
                ' The phone number comes from M09_yobi3. If that is blank, M09_yobi4 is used
                ' instead.
                If .TelNo = "" Then .TelNo = TantouListRec(idx).M09_yobi4.Trim
                .ShortName1 = TantouListRec(idx).M09_shortname1.Trim
                .ShortName2 = TantouListRec(idx).M09_shortname2.Trim
                .ShortName3 = TantouListRec(idx).M09_shortname3.Trim
            End With
        Next
    End Sub

    ''' <summary>
    ''' 担当者一覧を追加する
    ''' </summary>
    ''' <remarks></remarks>
    Private Function TantouList_Add(targetRec As DevClassLib.ClassName.TYPE_Name, Optional mode As String = "Redisp") As Boolean
        'mode に "Redisp" を指定することで追加後にDBの再読込を行います
        Dim idx As Integer
        Dim msg As String
        ' Duplicates are found by matching the person code against the cached TantouList, not by
        ' querying the database.
        For idx = 0 To TantouList_Cnt - 1
            If TantouList(idx).TantouCode = targetRec.M09_namecode Then
                Try
                    ' The grid row with the same index is selected, since GridSub rows are built
                    ' in TantouList order. If that row does not exist, the exception is ignored.
                    GridSub.Rows(idx).Selected = True   '該当の担当者にフォーカス
                Catch ex As Exception

                End Try

                ' The message separates two cases: the same person was added again, or the code is
                ' already used by someone with a different name.
                If targetRec.M09_namename = TantouList(idx).TantouName Then
                    msg = "「" & targetRec.M09_namecode & "：" & targetRec.M09_namename & "」は既に追加されています。"
                Else
                    msg = "「" & targetRec.M09_namecode & "：" & targetRec.M09_namename & "」の担当者コードは、「" & TantouList(idx).TantouName & "」で既に使用されています。"
                End If
                MessageBox.Show(msg, "レコード追加", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        Next

        'DBへの書き込み
        Dim cClass As New DevClassLib.ClassName
        Cursor.Current = Cursors.WaitCursor
        Try
            With targetRec
                ' The fields are filled in to match the filter used by TantouList_Read (K03 and
                ' R_ShiftCode), so the new person appears on the next reload.
                .M09_namedivision = "K03"
                .M09_linkdivision1 = R_ShiftCode
                .M09_linkdivision2 = LblName.Text
                .M09_line = TantouList_GetLine()
                .M09_adddate = Now.ToString("yyyy/MM/dd HH:mm:ss")   'DB書込最終時刻
                .M09_addid = R_UserCode                                             'DB書込最終ID
                .M09_addterminal = Net.Dns.GetHostName()    'DB書込最終コンピュータ
                cClass.NameInsert(targetRec)
            End With
        Catch ex As Exception
            MessageBox.Show("担当者（" & targetRec.M09_namename & "）を追加できませんでした。" & vbCrLf & ex.Message, "レコード追加", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return False
        Finally
            cClass = Nothing
        End Try
        ' A caller adding several people can pass any other mode to skip the reload each time and
        ' refresh once at the end.
        If mode = "Redisp" Then
            GridSub_ReDisp()
        End If
        Cursor.Current = Cursors.Default
        Return True

    End Function

    ''' <summary>
    ''' 診療科名の略称を作成する
    ''' </summary>
    ''' <param name="srcName">名称（基本的に１行目の内容のみを指定）</param>
    ''' <param name="editType">略称作成方式　１：先頭２単語を連結（スペース削除）　２：１単語目の先頭２文字、３：１単語目の先頭１文字（漢字も含む）</param>
    ''' <returns>略称</returns>
    Private Function CreateShortName(srcName As String, editType As Integer) As String

        '全角スペースを半角スペースに変換する。スペースが連続している場合は、半角スペース一文字にする。
        Dim work As String = srcName.Trim.Replace("　", " ")
        work = System.Text.RegularExpressions.Regex.Replace(work, "\s+", " ")

        ' An empty name still splits into one empty element, so names0(0) always exists and an
        ' empty name returns "" for every type except Case Else, which returns work.
        Dim names0 As String() = work.Split(New Char() {" "c})
        '１キーワード目
        Dim sholt1 As String = names0(0)
        '２キーワード目
        Dim sholt2 As String = If(names0.Length >= 2, names0(1), "")

        ' Worked example for "内科 一般 外来": type 1 gives "内科一般", type 2 gives "内科", type 3 gives "内",
        ' and any other type returns the whole normalised string.
        Select Case editType
            Case 1
                ' 前二単語
                Return sholt1 & sholt2

            Case 2
                ' 語頭二文字
                If sholt1.Length <= 2 Then Return sholt1
                Return sholt1.Substring(0, 2)

            Case 3
                ' 語頭一文字（漢字込み）
                If sholt1.Length <= 1 Then Return sholt1
                Return sholt1.Substring(0, 1)

            Case Else
                Return work
        End Select


    End Function


End Class
