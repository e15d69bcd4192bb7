' Builds a data-entry form at run time from template master records, one tab page per template
' ReportForm1 to ReportForm5, and turns the active tab's values into report text for the report
' edit form. Load runs in a fixed order: window restore, menu-button config and button image, form
' config, control building, then size clamping to the working area. Building fills the Ht_ tables,
' which map a control name to its link target, and tabIndexInfo, which holds each tab-stop
' TextBox's order, page and colour. TextLink, the file-button handler, the focus helpers and
' LostFocus read them later. CreateReportData runs as Clear, then Add for each control, then
' GetAll, sharing InputLines.
Imports DevClassLib

''' <summary>
''' Every control that carries report data is created in code from template records, not in the
''' designer. FormClosed clears the MainProc.cPwReportTemplate reference to this form.
''' </summary>
Public Class PwReportTemplate
    ''' <summary>
    ''' 外部連携先の参照データ
    ''' </summary>
    Public ResultMode As String

    ''' <summary>
    ''' 部品定義情報を集約してフォームを作成する
    ''' </summary>
    Private Structure InputLine_Type
        ''' <summary>項目区分</summary>
        Public LineType As String
        ''' <summary>項目数</summary>
        Public ItemCount As Integer
        ''' <summary>項目種別</summary>
        Public ItemType() As String
        ''' <summary>項目テキスト</summary>
        Public ItemText() As String
        ''' <summary>項目後続文字列</summary>
        Public ItemSuffix() As String
        ''' <summary>項目オプション</summary>
        Public ItemOption() As String
        ''' <summary>項目名称</summary>
        Public ItemCtrlName() As String
        ''' <summary>行表示テキスト</summary>
        Public LineText As String
    End Structure

    ''' <summary>
    ''' TAB/バックタブの順番
    ''' </summary>
    Private Structure TabIndexInfo_Type
        ''' <summary>TabIndex</summary>
        Public Index As Integer
        ''' <summary>Name</summary>
        Public Name As String
        ''' <summary>Page</summary>
        Public Page As Integer
        ''' <summary>テキストの色</summary>
        Public BackColor As Color
    End Structure

    Private HiKg As String
    Private HiKan As String

    Private cnn As ADODB.Connection
    ''' <summary>
    ''' Keys are TextBox names and values are the PictureBox name from template column 22. TextLink
    ''' resolves the value with Controls.Find, so it must match the name of a control on the form.
    ''' </summary>
    Private Ht_Pic As New Hashtable   '連携先ペアテーブル(TextBox-PictureBox)
    Private Ht_Web As New Hashtable   '連携先ペアテーブル(TextBox-WebBrowzer)
    ''' <summary>
    ''' Keyed by the button name rather than a TextBox name: the value names the TextBox that
    ''' receives the chosen file path.
    ''' </summary>
    Private Ht_File As New Hashtable  '連携先ペアテーブル(FileSearch-TextBox)
    ''' <summary>
    ''' The value may take the form "labelName,param". TextLink keeps only the part before the first
    ''' comma as the name of the target Label.
    ''' </summary>
    Private Ht_GetName As New Hashtable '連携先ペアテーブル(TextBox-ComboBox)
    ''' <summary>
    ''' The value is column 22 of a 連携:ペア record, read by CreateReportData GetAll as
    ''' "trigger|replacement|destination control name". With fewer than three "|" parts, no pair
    ''' rule applies to that control.
    ''' </summary>
    Private Ht_Option As New Hashtable '項目の文末条件

    ''' <summary>
    ''' Holds one entry per enabled, dynamically created TextBox across all tabs, appended in build
    ''' order. Only the first tabIndexInfo_Cnt entries count, because InitTemplateInfo resets the
    ''' array to a single slot with a count of 0 before building.
    ''' </summary>
    Private tabIndexInfo() As TabIndexInfo_Type
    Private tabIndexInfo_Cnt As Integer

    ''' <summary>
    ''' M90_yobi14 holds the image file name for the transfer button, relative to INI_IconPath.
    ''' </summary>
    Private MenuBtnConfig As ClassConfig.TYPE_Config '実行メニューボタン情報
    Private INI_IconPath As String
    ''' <summary>
    ''' Holds only the records of the template currently being built. Each GetTemplateMaster call
    ''' replaces them, and TemplateRec_Cnt gives the valid count.
    ''' </summary>
    Private TemplateRec() As ClassTemplate.TYPE_Template
    Private TemplateRec_Cnt As Integer = 0

    ''' <summary>
    ''' Column 1 holds the form height, column 2 the width and column 9 the flag that keeps or
    ''' disables the transfer button. Select_Config fills in defaults for all three.
    ''' </summary>
    Private PwReportTemplate_Config As ClassTemplate.TYPE_Template
    ''' <summary>
    ''' The index is the report line number minus 1. The table is rebuilt from control Tags on every
    ''' transfer.
    ''' </summary>
    Private InputLines() As InputLine_Type
    Private InputLines_Cnt As Integer
    ''' <summary>
    ''' The configured form size, which Me_Load clamps to the working area before applying it.
    ''' </summary>
    Private Form_Height As Integer
    Private Form_Width As Integer
    '作業可能領域(スタートメニュー以外の領域)
    Private Sagyou_height As Integer = Screen.PrimaryScreen.WorkingArea.Height
    ''' <summary>
    ''' Both working-area values are measured once, when the form object is created. They are used
    ''' to clamp the configured size and to place an unpositioned form in the bottom-right corner.
    ''' </summary>
    Private Sagyou_width As Integer = Screen.PrimaryScreen.WorkingArea.Width
    ''' <summary>編集モード</summary>
    Private R_EditMode As String = ""
    ''' <summary>表示制御オプション</summary>
    Private R_DisplayOptionMode As String = ""
    ''' <summary>表示制御オプション</summary>
    Private R_DisplayOptionData As String = ""

    ''' <summary>パスワード（マネージャー）</summary>
    Private R_ManagerPassword As String = ""

    ''' <summary>
    ''' editMode is stored lower-cased. optData is the "|" separated source from which labels marked
    ''' 連携:引数 take their text while the form is built.
    ''' </summary>
    Public Sub New(Optional ByVal editMode As String = "add",
                   Optional ByVal optMode As String = "",
                   Optional ByVal optData As String = "")

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        R_EditMode = editMode.ToLower()
        R_DisplayOptionMode = optMode
        R_DisplayOptionData = optData

    End Sub

    ''' <summary>
    ''' The calls below depend on their order. The menu-button config and INI_IconPath must exist
    ''' before Button_Load loads the button image. Select_Config must run before Form_Init, which
    ''' reads its column 9. InitTemplateInfo must run before the final sizing, because the sizing
    ''' uses the Form_Height and Form_Width set by Select_Config.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '起動時点の画面サイズを取得　※コントロールの相対位置調整の為
        Dim InitMe_Width As Integer = Me.Width
        Dim InitMe_Height As Integer = Me.Height
        '環境.iniからコントロール情報を取得,ｺﾝﾄﾛｰﾙをセット
        Dim ClsCom As New ClassCommon
        Call ClsCom.All_load(Me, Nothing, "", "100", "", "", 0, 0, 0, 0, 0, 0, "")

        ' Top and Left both -1 mean there is no stored position. The form is then placed flush
        ' with the bottom-right of the working area, using its size at this point: a working
        ' height of 1040 and a form height of 400 give a Top of 640.
        If Me.Top = -1 And Me.Left = -1 Then
            Me.Top = Sagyou_height - Me.Height
            Me.Left = Sagyou_width - Me.Width
        End If
        Me.Width = InitMe_Width
        Me.Height = InitMe_Height

        '画像の格納場所を取得する
        INI_IconPath = ClassCommon.GetDefault("資料先Path") + ClassCommon.GetDefault("IconPath")
        ' The path is joined from two settings and given a trailing backslash, so file names from
        ' the config can be appended directly.
        If INI_IconPath.EndsWith("\") = False Then
            INI_IconPath += "\"
        End If

        Call Select_Config_MenuBtn() '実行メニューボタン情報
        '★[環境再設定]ボタン関連
        'リボン関連Object設定
        Call Button_Load()

        Call Select_Config() 'Config取得
        'ｺﾝﾄﾛｰﾙの生成
        Call InitTemplateInfo()
        Call Form_Init()

        ' The size is clamped before it is applied: a configured height of 1200 on a working area
        ' 1040 pixels high gives a 1040-pixel form, while 664 is used as it is.
        If Form_Height > Sagyou_height Then Form_Height = Sagyou_height
        If Form_Width > Sagyou_width Then Form_Width = Sagyou_width
        Me.Height = Form_Height
        Me.Width = Form_Width

        ''画面表示データの設定
        Call DspRecordInfo()

        '初期設定を結果に格納
        Me.ResultMode = ""
    End Sub

    ''' <summary>
    ''' Form.Shownイベントプロシージャ
    ''' </summary>
    Private Sub PwReportTemplate_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'レイアウト設定後のフォーカス制御
        Call Control_ForcusTop()
    End Sub

    '-----------------------------------------------------------
    ' フォームがクローズしようとしている
    '------------------------------------------------------------
    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call Local_Unload() '環境関連   
        ' Clears the shared reference, so code going through MainProc no longer reaches this
        ' closed instance.
        MainProc.cPwReportTemplate = Nothing
    End Sub
    '-----------------------------------------------------------
    'フォームのクローズ処理
    '------------------------------------------------------------
    Public Sub Local_Unload()
        Dim cls As New ClassCommon
        ' A Left slightly off screen, between -99 and -1, is snapped to 0 before All_UNload runs.
        ' A value of -100 or lower is left unchanged.
        If Me.Left < 0 And Me.Left > -100 Then
            Me.Left = 0
        End If
        Call cls.All_UNload(Me, "Close", "", "", 0, 0, 0, 0, 0, 0, "")  '終了
    End Sub

    '----------------------------------------------------------------------------
    '     Config情報取得
    '----------------------------------------------------------------------------
    Private Sub Select_Config()

        ' Reads the "ReportForm" config record. On "NG" the record is cleared, so the default
        ' rules below still produce a usable size and flag.
        Dim ClsConfig As New ClassTemplate

        ClsConfig.KeyD_Template.M91_configname = "ReportForm"
        Dim ReturnCode As String = ClsConfig.TemplateSelect(14, ClsConfig.KeyD_Template, "")
        If ReturnCode = "NG" Then
            Call ClsConfig.TemplateClear(PwReportTemplate_Config)
        Else
            PwReportTemplate_Config = ClsConfig.Get_Back_Template(0)
        End If

        ' Non-numeric or too-small sizes fall back to defaults. A height of "250" becomes "664"
        ' and a width of "400" becomes "1170", while "700" and "900" are kept.
        If IsNumeric(PwReportTemplate_Config.M91_Yobi(1)) = False OrElse Val(PwReportTemplate_Config.M91_Yobi(1)) < 300 Then PwReportTemplate_Config.M91_Yobi(1) = "664"
        If IsNumeric(PwReportTemplate_Config.M91_Yobi(2)) = False OrElse Val(PwReportTemplate_Config.M91_Yobi(2)) < 500 Then PwReportTemplate_Config.M91_Yobi(2) = "1170"
        ' A blank flag defaults to "1", which leaves the transfer button enabled.
        If PwReportTemplate_Config.M91_Yobi(9).Trim = "" Then PwReportTemplate_Config.M91_Yobi(9) = "1"

        Form_Height = Val(PwReportTemplate_Config.M91_Yobi(1))         'フォーム（高さ）
        Form_Width = Val(PwReportTemplate_Config.M91_Yobi(2))          'フォーム（幅）

    End Sub

    ''' <summary>
    ''' Form初期設定
    ''' </summary>
    Private Sub Form_Init()
        ' Only "0" disables the transfer button. "1" and any other value leave it as the designer
        ' set it.
        Dim ChkSpace As String = PwReportTemplate_Config.M91_Yobi(9).Trim
        Select Case ChkSpace
            Case "1"    '連携可能
            Case "0"    '連携不可
                Me.BtnOk.Enabled = False
            Case Else
        End Select
    End Sub

    '-----------------------------------------------------------------
    '   メニューボタン情報設定
    '-----------------------------------------------------------------
    Private Sub Select_Config_MenuBtn()
        ' Reuses the start form's loaded menu-button config when that form exists and its
        ' M90_yobi1 is set. Otherwise the "MenuBtn" config is read directly, and a failed read
        ' leaves a cleared record.
        If MainProc.cPersonWorkStart IsNot Nothing AndAlso _
            MainProc.cPersonWorkStart.MenuBtnConfig.M90_yobi1 IsNot Nothing Then
            MenuBtnConfig = MainProc.cPersonWorkStart.MenuBtnConfig
        Else
            Dim ClsConfig As New ClassConfig
            ClsConfig.KeyD_Config.M90_configname = "MenuBtn"
            Dim ReturnCode As String = ClsConfig.ConfigSelect(14, ClsConfig.KeyD_Config, "")
            If ReturnCode = "NG" Then
                Call ClsConfig.ConfigClear(MenuBtnConfig)
            Else
                MenuBtnConfig = ClsConfig.Get_Back_Config(0)
            End If
            ClsConfig = Nothing
        End If
        ' A blank image name falls back to the built-in default file name, so Button_Load always
        ' has a file to try.
        With MenuBtnConfig
            If .M90_yobi14.Trim = "" Then
                .M90_yobi14 = "転送(ワーク君).png"
            End If
        End With
    End Sub

    '--------------------------------------------------------------------------
    '   ツールバーに表示するボタンの設定
    '       文言"転送"
    '--------------------------------------------------------------------------
    Private Sub Button_Load()
        'ボタン生成
        Button_SetImage(BtnOk, INI_IconPath + MenuBtnConfig.M90_yobi14, "転送")
    End Sub

    ''' <summary>ボタンをイメージ表示</summary>
    ''' <param name="targetButton">表示先ボタン</param>
    ''' <param name="imagePath">イメージパス</param>
    ''' <param name="caption">表題</param>
    ''' <remarks></remarks>
    Private Sub Button_SetImage(ByRef targetButton As Button,
                   ByVal imagePath As String, ByVal caption As String, Optional ByVal buttonText As String = "")
        ' With an image, the button shows only the picture and carries caption as its tooltip.
        ' With no path, or when loading the image throws, it shows buttonText (which defaults to
        ' caption) and the tooltip is cleared, so a missing icon file still leaves a usable
        ' labelled button.
        If buttonText = "" Then buttonText = caption
        Try
            If imagePath <> "" Then
                targetButton.BackgroundImage = CreateImage(imagePath)
                targetButton.BackgroundImageLayout = ImageLayout.Zoom
                ToolTipBtn.SetToolTip(targetButton, caption)
                targetButton.Text = ""
            Else
                targetButton.BackgroundImage = Nothing
                ToolTipBtn.SetToolTip(targetButton, "")
                targetButton.Text = buttonText
            End If
        Catch ex As Exception
            targetButton.BackgroundImage = Nothing
            ToolTipBtn.SetToolTip(targetButton, "")
            targetButton.Text = buttonText
        End Try
    End Sub
    '----------------------------------------------------------------------------
    ' メニュー画像ファイルを呼び出すためのメソッド
    '----------------------------------------------------------------------------
    Public Shared Function CreateImage(ByVal filename As String) As Image
        ' Delegates to PersonWorkStart.CreateImage. Exceptions pass to the caller, which is why
        ' Button_SetImage and TextLink wrap their calls in Try.
        Return PersonWorkStart.CreateImage(filename)
    End Function

    '----------------------------------------------
    '   画面レコード情報の取得
    '----------------------------------------------
    Private Sub GetRecordInfo()

    End Sub

    '----------------------------------------------
    '   画面レコード情報のクリア
    '----------------------------------------------
    Private Sub ClearRecordInfo()
        ' CtlName tracks the control being cleared, so the error message can name it.
        Dim CtlName As String = ""
        Try
            ' Only direct children of each tab page are visited, which matches how
            ' InitTemplateInfoMain adds controls.
            For Each pg As TabPage In Me.TabControl1.TabPages
                For Each Itm As Control In pg.Controls
                    CtlName = "コントロール名:" & Itm.Name
                    If TypeOf Itm Is TextBox Then
                        CType(Itm, TextBox).Text = ""
                        ' TextLink runs after the box is emptied, so a linked picture, browser or
                        ' name label follows the cleared value.
                        TextLink(CType(Itm, TextBox))  'コントロール連携
                    ElseIf TypeOf Itm Is CheckBox Then
                        CType(Itm, CheckBox).Checked = False
                    ElseIf TypeOf Itm Is ComboBox Then
                        CType(Itm, ComboBox).SelectedIndex = -1
                    End If

                Next Itm
            Next pg
        Catch ex As Exception
            MessageBox.Show("データクリア中にエラーが発生しました。" + vbCrLf +
                       CtlName + vbCrLf +
                       ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '----------------------------------------------
    '   画面レコード情報の表示
    '----------------------------------------------
    Private Sub DspRecordInfo()

    End Sub

    Private Function Check_RecordInfo() As Boolean
        'チェックの結果、問題があればFalseを返す
        Return True
    End Function

    '----------------------------------------------------------------
    '   テンプレート情報の初期設定
    '----------------------------------------------------------------
    Private Sub InitTemplateInfo()
        ' The link tables and tab-order data are emptied first, so a rebuild does not keep links
        ' to controls from an earlier build.
        Ht_Pic.Clear()
        Ht_Web.Clear()
        Ht_File.Clear()
        Ht_GetName.Clear()
        Ht_Option.Clear()
        ReDim tabIndexInfo(0)
        tabIndexInfo_Cnt = 0 'クリア処理

        ' Tab n is built from template "ReportFormn"; for example, tab 3 comes from ReportForm3. A
        ' template with no records leaves its tab page without controls.
        For tabIdx As Integer = 1 To 5
            InitTemplateInfoMain(tabIdx, "ReportForm" & tabIdx.ToString)
        Next

        'タブで使われていないものを削除する
        For Each tabPg As TabPage In TabControl1.TabPages
            If tabPg.Controls.Count = 0 Then
                Dim pIdx As Integer = TabControl1.TabPages.IndexOf(tabPg)
                TabControl1.TabPages.Remove(tabPg)
                For ptr As Integer = 0 To tabIndexInfo_Cnt - 1
                    If tabIndexInfo(ptr).Page > pIdx Then tabIndexInfo(ptr).Page -= 1
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds one tab page's controls from the records of templateName. Any exception stops the rest
    ''' of that tab and is reported together with the record being processed.
    ''' </summary>
    Private Sub InitTemplateInfoMain(tabIdx As Integer, templateName As String)
        Dim CtlName As String = ""
        Dim WorkString As String = ""
        Try
            WorkString = templateName
            Call GetTemplateMaster(WorkString)
            ' Pages are added as needed, so a page exists for tabIdx even when the designer
            ' provides fewer pages.
            If TabControl1.TabCount < tabIdx Then
                TabControl1.TabPages.Add("")
            End If
            Dim tabPage1 As TabPage = TabControl1.TabPages(tabIdx - 1)
            ' Without records the page gets no controls, so InitTemplateInfo removes it
            ' afterwards.
            If TemplateRec_Cnt <= 0 Then
                tabPage1.Text = "" 'テンプレートが無い場合はタブを非表示
                Exit Sub
            End If

            Dim LineLabel As Label
            Dim LineTextbox As TextBox
            Dim LineCheckbox As CheckBox
            Dim LineCombobox As ComboBox
            Dim LinePicturebox As PictureBox
            Dim LineBrowser As WebBrowser
            Dim LineBtn As Button

            Dim TmpString As String = ""
            Dim FontName As String = ""
            Dim FontSize As Single = 9
            ' The automatic tab order starts at 0 for each page and advances only for controls
            ' without an explicit order.
            Dim tabIndex As Integer = 0

            ' Records are handled in the order the select returns them, and controls are added to
            ' the page in that same order.
            For i As Integer = 0 To TemplateRec_Cnt - 1
                'テンプレートマスタ共通領域
                '0：参照されない項目定義
                '1：テンプレートマスタ№
                '2：固定項目定義

                '必須項目定義　　(以下のコントロールについては必ず生成されること)
                '3：ラベル色（項目の区分（テキスト、テキストボックスなど）に当てはまらない場合に生成。基本使わない）

                '項目定義は可変とする
                'テンプレート可変領域
                '10：ラベル名
                '11：ラベル色
                '12：ラベル背景色（指定無しの場合は透過背景）
                '13：フォント名
                '14：フォントサイズ
                '15：配置
                '16：非表示オプション
                '17：数値・文字・日付型
                '18：データ書式（ﾊﾟﾗﾒｰﾀｾｯﾄID）
                '19：必須入力
                '20：読み取り専用
                '21：初期値
                '        ①':の後に２桁のパラメータセットID
                '           マスタテーブル”ParameterSet”のM95_ParameterSetDataの対応する値を取得　②参照
                '        ②"today"のとき、当日の年月日
                '22：リクエストバック/コントロール連携
                '        ①コントロール名リスト（カンマ区切り）
                '         Form内の開いているコントロールの値をリクエストとして、
                '         リクエストバックを行う
                '         コントロール名が”連携”で始まっている場合コントロール連携扱い
                '           ”連携:”の後にコントロール名
                '              ”連携:”の後に”GETNAME"を指定すると、”GETNAME"と後ろのパラメータで設定。
                '              パラメータはGroupCode,ToukyokubuCodeをカンマ区切りでセット
                ' 以下のクエリを発行、返り値の名称を取得して自身のラベルに表示
                '            	 		[SELECT Position_name FROM Person WHERE Group_code = @GroupCode AND ToukyokubuCode = @ToukyokubuCode]
                '           ”連携「:」”の後に”連携:FILESEARCH＊と指定すると、ファイル選択ダイアログから項目を選択　連携:FILESERACH続きにコントロールを連携
                '          "連携:ペア" それぞれのコントロールに表示された文字列の末尾条件と一致する場合、同じ行のペア相手のコントロールに表示文字列を移動する
                '23:タブオーダー
                '        タブオーダー指定が無い場合、0～からコントロール追加順で自動設定
                '24～:予備

                CtlName = WorkString + ",処理項目:" + i.ToString
                ' Records whose column 1 is "9" are skipped entirely, before the number and type
                ' are looked at.
                With TemplateRec(i)
                    '0：一旦スキップ
                    If .M91_Yobi(1) = "9" Then Continue For
                    ' Record number 0 describes the tab itself: its value becomes the page caption
                    ' and its column 12 the page background colour.
                    If .M91_number = 0 Then
                        'ラベルテキスト
                        tabPage1.Text = .M91_value
                        TmpString = .M91_Yobi(12).Trim
                        If TmpString <> "" Then tabPage1.BackColor = ColorTranslator.FromHtml(TmpString)
                        Continue For
                    End If
                    CtlName += ",Type:" + .M91_Yobi(2)
                    ' Control records use fixed columns: 3 name; 4 text or initial content; 5 to 8
                    ' Left, Top, Width and Height read through Val, where a non-numeric value
                    ' gives 0; 10 option keywords; 11 and 12 fore and back colours as HTML colour
                    ' strings; 13 font name; 14 font size; 16 "FALSE" or "0" to disable; 21 link
                    ' kind; 22 link target; 23 explicit tab order.
                    Select Case .M91_Yobi(2).ToUpper.Trim
                        Case "LABEL"
                            LineLabel = New Label
                            LineLabel.Name = .M91_Yobi(3)
                            LineLabel.Text = .M91_Yobi(4)
                            LineLabel.Left = Val(.M91_Yobi(5))
                            LineLabel.Top = Val(.M91_Yobi(6))
                            LineLabel.Width = Val(.M91_Yobi(7))
                            LineLabel.Height = Val(.M91_Yobi(8))
                            ' Column 10 keywords are matched as substrings, so one column can hold
                            ' several of them at once, for example right alignment together with
                            ' 非表示.
                            If .M91_Yobi(10).ToLower.Contains("右寄せ") = True Then LineLabel.TextAlign = ContentAlignment.MiddleRight
                            TmpString = .M91_Yobi(11).Trim
                            ' An invalid colour string makes ColorTranslator.FromHtml throw, which
                            ' ends building for the rest of this tab through the outer Catch.
                            If TmpString <> "" Then LineLabel.ForeColor = ColorTranslator.FromHtml(TmpString)                   'フォント色
                            TmpString = .M91_Yobi(12).Trim
                            If TmpString <> "" Then LineLabel.BackColor = ColorTranslator.FromHtml(TmpString)                   'フォント背景色
                            FontName = .M91_Yobi(13).Trim : FontName = If(FontName = "", "ＭＳ ゴシック", FontName)             'フォント
                            ' A non-numeric or blank size such as "abc" gives 11.25 points, and a
                            ' blank font name gives the font named in the code.
                            TmpString = .M91_Yobi(14).Trim : FontSize = If(IsNumeric(TmpString), CSng(TmpString), 11.25)        'フォントサイズ
                            LineLabel.Font = New Font(FontName, FontSize, FontStyle.Regular)
                            If .M91_Yobi(10).Contains("非表示") = True Then LineLabel.Hide()
                            TmpString = .M91_Yobi(16).Trim.ToUpper
                            If TmpString = "FALSE" Or TmpString = "0" Then LineLabel.Enabled = False
                            ' The Tag carries the record value. CreateReportData later parses it
                            ' as "line|item|suffix" or "line|br" to place the control's text in
                            ' the report.
                            LineLabel.Tag = .M91_value

                            tabPage1.Controls.Add(LineLabel)
                            TmpString = .M91_Yobi(21).Trim.ToUpper
                            ' For 連携:引数, the label text is replaced by the result of
                            ' ClassCommon.GetSplitData applied to column 22 and the constructor's
                            ' optData, with "|" as the separator.
                            If TmpString = "連携:引数" Then
                                LineLabel.Text = ClassCommon.GetSplitData(.M91_Yobi(22).Trim, R_DisplayOptionData, "|")
                            End If

                        Case "TEXTBOX"
                            LineTextbox = New TextBox
                            LineTextbox.Name = .M91_Yobi(3)
                            LineTextbox.Text = .M91_Yobi(4)
                            LineTextbox.Left = Val(.M91_Yobi(5))
                            LineTextbox.Top = Val(.M91_Yobi(6))
                            LineTextbox.Width = Val(.M91_Yobi(7))
                            LineTextbox.Height = Val(.M91_Yobi(8))
                            ' Column 9 sets the maximum length only when it is numeric.
                            If IsNumeric(.M91_Yobi(9)) = True Then LineTextbox.MaxLength = .M91_Yobi(9)  '文字数
                            ' These are lower-cased substring checks. When both "imeon" and
                            ' "imeoff" appear, the later assignment wins and ImeMode ends up Off.
                            If .M91_Yobi(10).ToLower.Contains("multi") Then LineTextbox.Multiline = True
                            If .M91_Yobi(10).ToLower.Contains("readonly") Then LineTextbox.ReadOnly = True
                            If .M91_Yobi(10).ToLower.Contains("imeon") Then LineTextbox.ImeMode = ImeMode.On
                            If .M91_Yobi(10).ToLower.Contains("imeoff") Then LineTextbox.ImeMode = ImeMode.Off

                            TmpString = .M91_Yobi(11).Trim
                            If TmpString <> "" Then LineTextbox.ForeColor = ColorTranslator.FromHtml(TmpString)                   'フォント色
                            TmpString = .M91_Yobi(12).Trim
                            If TmpString <> "" Then LineTextbox.BackColor = ColorTranslator.FromHtml(TmpString)                   'フォント背景色
                            FontName = .M91_Yobi(13).Trim : FontName = If(FontName = "", "ＭＳ ゴシック", FontName)               'フォント
                            TmpString = .M91_Yobi(14).Trim : FontSize = If(IsNumeric(TmpString), CSng(TmpString), 11.25)        'フォントサイズ
                            LineTextbox.Font = New Font(FontName, FontSize, FontStyle.Regular)
                            If .M91_Yobi(10).Contains("非表示") = True Then LineTextbox.Hide()

                            TmpString = .M91_Yobi(16).Trim.ToUpper
                            If TmpString = "FALSE" Or TmpString = "0" Then LineTextbox.Enabled = False

                            ' A numeric column 23 sets the order directly; otherwise the page
                            ' counter is used and then advanced. Explicit and automatic values
                            ' share one range, so records in the order auto, explicit 5, auto give
                            ' the tab indexes 0, 5 and 1.
                            TmpString = .M91_Yobi(23).Trim
                            If IsNumeric(TmpString) = True Then
                                LineTextbox.TabIndex = .M91_Yobi(23)
                            Else
                                LineTextbox.TabIndex = tabIndex
                                tabIndex += 1
                            End If
                            ' A disabled box gets no tab stop and is not recorded, so the Enter,
                            ' Up and Down navigation skips it.
                            LineTextbox.TabStop = LineTextbox.Enabled  '操作不能の場合はそもそもTABに割り当てない
                            If LineTextbox.TabStop = True Then
                                ' The entry keeps the configured back colour, so TextBox_LostFocus
                                ' can restore it after the yellow focus highlight. Page is the
                                ' zero-based tab index, which InitTemplateInfo adjusts if empty
                                ' pages are removed.
                                ReDim Preserve tabIndexInfo(tabIndexInfo_Cnt)
                                tabIndexInfo(tabIndexInfo_Cnt).Index = LineTextbox.TabIndex
                                tabIndexInfo(tabIndexInfo_Cnt).Name = LineTextbox.Name
                                tabIndexInfo(tabIndexInfo_Cnt).Page = tabIdx - 1
                                tabIndexInfo(tabIndexInfo_Cnt).BackColor = LineTextbox.BackColor
                                tabIndexInfo_Cnt += 1
                            End If

                            LineTextbox.Tag = .M91_value
                            ''ﾌｫｰｶｽ設定イベント追加
                            AddHandler LineTextbox.KeyDown, AddressOf TextBox_KeyDown
                            ' With the KeyDown handler above, these give focus highlighting,
                            ' colour restore and Enter, Up and Down navigation. Only TextBoxes are
                            ' subscribed here.
                            AddHandler LineTextbox.GotFocus, AddressOf TextBox_GotFocus
                            AddHandler LineTextbox.LostFocus, AddressOf TextBox_LostFocus

                            tabPage1.Controls.Add(LineTextbox)
                            TmpString = .M91_Yobi(21).Trim.ToUpper
                            ' The link kind in column 21 picks the table that records column 22.
                            ' The Contains check keeps the first entry when two records share a
                            ' control name.
                            Select Case TmpString
                                Case "連携:PICTUREBOX"
                                    'コントロール連携先を記録
                                    If Ht_Pic.Contains(LineTextbox.Name) = False Then
                                        Ht_Pic.Add(LineTextbox.Name, .M91_Yobi(22))
                                    End If
                                Case "連携:WEBBROWSER"
                                    If Ht_Web.Contains(LineTextbox.Name) = False Then
                                        Ht_Web.Add(LineTextbox.Name, .M91_Yobi(22))
                                    End If
                                Case "連携:GETNAME"
                                    If Ht_GetName.Contains(LineTextbox.Name) = False Then
                                        Ht_GetName.Add(LineTextbox.Name, .M91_Yobi(22))
                                    End If
                                Case "連携:ペア"
                                    If Ht_Option.Contains(LineTextbox.Name) = False Then
                                        Ht_Option.Add(LineTextbox.Name, .M91_Yobi(22))
                                    End If

                            End Select

                        ' Check boxes get a tab order but are not recorded in tabIndexInfo, so the
                        ' Enter, Up and Down helpers never move to them.
                        Case "CHECKBOX"
                            LineCheckbox = New CheckBox
                            LineCheckbox.Name = .M91_Yobi(3)
                            LineCheckbox.Text = .M91_Yobi(4)
                            LineCheckbox.Left = Val(.M91_Yobi(5))
                            LineCheckbox.Top = Val(.M91_Yobi(6))
                            LineCheckbox.Width = Val(.M91_Yobi(7))
                            LineCheckbox.Height = Val(.M91_Yobi(8))

                            TmpString = .M91_Yobi(11).Trim
                            If TmpString <> "" Then LineCheckbox.ForeColor = ColorTranslator.FromHtml(TmpString)                   'フォント色
                            TmpString = .M91_Yobi(12).Trim
                            If TmpString <> "" Then LineCheckbox.BackColor = ColorTranslator.FromHtml(TmpString)                   'フォント背景色
                            FontName = .M91_Yobi(13).Trim : FontName = If(FontName = "", "ＭＳ ゴシック", FontName)               'フォント
                            TmpString = .M91_Yobi(14).Trim : FontSize = If(IsNumeric(TmpString), CSng(TmpString), 11.25)        'フォントサイズ
                            LineCheckbox.Font = New Font(FontName, FontSize, FontStyle.Regular)
                            If .M91_Yobi(10).Contains("非表示") = True Then LineCheckbox.Hide()
                            TmpString = .M91_Yobi(16).Trim.ToUpper
                            If TmpString = "FALSE" Or TmpString = "0" Then LineCheckbox.Enabled = False

                            TmpString = .M91_Yobi(23).Trim
                            If IsNumeric(TmpString) = True Then
                                LineCheckbox.TabIndex = .M91_Yobi(23)
                            Else
                                LineCheckbox.TabIndex = tabIndex
                                tabIndex += 1
                            End If
                            LineCheckbox.TabStop = LineCheckbox.Enabled

                            LineCheckbox.Tag = .M91_value

                            tabPage1.Controls.Add(LineCheckbox)

                        Case "COMBOBOX"
                            LineCombobox = New ComboBox
                            LineCombobox.Name = .M91_Yobi(3)
                            ' DropDownList limits input to the list entries; the "editable"
                            ' keyword in column 10 switches the box to free text.
                            LineCombobox.DropDownStyle = ComboBoxStyle.DropDownList '選択のみの入力にする
                            LineCombobox.Left = Val(.M91_Yobi(5))
                            LineCombobox.Top = Val(.M91_Yobi(6))
                            LineCombobox.Width = Val(.M91_Yobi(7))
                            LineCombobox.Height = Val(.M91_Yobi(8))
                            If .M91_Yobi(10).ToLower.Contains("editable") Then LineCombobox.DropDownStyle = ComboBoxStyle.DropDown   '入力可能な場合

                            TmpString = .M91_Yobi(11).Trim
                            If TmpString <> "" Then LineCombobox.ForeColor = ColorTranslator.FromHtml(TmpString)                   'フォント色
                            TmpString = .M91_Yobi(12).Trim
                            If TmpString <> "" Then LineCombobox.BackColor = ColorTranslator.FromHtml(TmpString)                   'フォント背景色
                            FontName = .M91_Yobi(13).Trim : FontName = If(FontName = "", "ＭＳ ゴシック", FontName)               'フォント
                            TmpString = .M91_Yobi(14).Trim : FontSize = If(IsNumeric(TmpString), CSng(TmpString), 11.25)        'フォントサイズ
                            LineCombobox.Font = New Font(FontName, FontSize, FontStyle.Regular)
                            If .M91_Yobi(10).Contains("非表示") = True Then LineCombobox.Hide()

                            ' Column 4 supplies the list entries for a combo box rather than its
                            ' text.
                            Call MakeListItems(LineCombobox, TemplateRec(i))

                            TmpString = .M91_Yobi(16).Trim.ToUpper
                            If TmpString = "FALSE" Or TmpString = "0" Then LineCombobox.Enabled = False

                            TmpString = .M91_Yobi(23).Trim
                            If IsNumeric(TmpString) = True Then
                                LineCombobox.TabIndex = .M91_Yobi(23)
                            Else
                                LineCombobox.TabIndex = tabIndex
                                tabIndex += 1
                            End If
                            LineCombobox.TabStop = LineCombobox.Enabled  '操作不能の場合はそもそもTABに割り当てない

                            LineCombobox.Tag = .M91_value
                            tabPage1.Controls.Add(LineCombobox)
                            TmpString = .M91_Yobi(21).Trim.ToUpper
                            ' Only the pair rule applies to combo boxes. It lets a selected value
                            ' be exchanged for other text during the transfer.
                            If TmpString = "連携:ペア" Then
                                If Ht_Option.Contains(LineCombobox.Name) = False Then
                                    Ht_Option.Add(LineCombobox.Name, .M91_Yobi(22))
                                End If
                            End If

                        Case "PICTUREBOX"
                            LinePicturebox = New PictureBox
                            LinePicturebox.Name = .M91_Yobi(3)
                            LinePicturebox.SizeMode = PictureBoxSizeMode.Zoom   '自動fit
                            LinePicturebox.BorderStyle = BorderStyle.FixedSingle

                            ' Column 4 names an initial image. If CreateImage throws, the outer
                            ' Catch ends building for the rest of this tab.
                            TmpString = .M91_Yobi(4).Trim
                            If TmpString <> "" Then
                                LinePicturebox.BackgroundImage = CreateImage(TmpString)
                                LinePicturebox.BackgroundImageLayout = ImageLayout.Zoom
                            End If

                            LinePicturebox.Left = Val(.M91_Yobi(5))
                            LinePicturebox.Top = Val(.M91_Yobi(6))
                            LinePicturebox.Width = Val(.M91_Yobi(7))
                            LinePicturebox.Height = Val(.M91_Yobi(8))
                            TmpString = .M91_Yobi(12).Trim
                            If TmpString <> "" Then LinePicturebox.BackColor = ColorTranslator.FromHtml(TmpString)                   'フォント背景色
                            If .M91_Yobi(10).Contains("非表示") = True Then LinePicturebox.Hide()
                            TmpString = .M91_Yobi(16).Trim.ToUpper
                            If TmpString = "FALSE" Or TmpString = "0" Then LinePicturebox.Enabled = False
                            tabPage1.Controls.Add(LinePicturebox)

                        Case "WEBBROWSER"
                            LineBrowser = New WebBrowser
                            LineBrowser.Name = .M91_Yobi(3)
                            LineBrowser.Left = Val(.M91_Yobi(5))
                            LineBrowser.Top = Val(.M91_Yobi(6))
                            LineBrowser.Width = Val(.M91_Yobi(7))
                            LineBrowser.Height = Val(.M91_Yobi(8))
                            If .M91_Yobi(10).Contains("非表示") = True Then LineBrowser.Hide()
                            TmpString = .M91_Yobi(16).Trim.ToUpper
                            If TmpString = "FALSE" Or TmpString = "0" Then LineBrowser.Enabled = False
                            LineBrowser.ScriptErrorsSuppressed = True 'がんばってもブラウザのバージョンアップをかけないと"_blank"制御ができない為
                            tabPage1.Controls.Add(LineBrowser)

                        Case "BUTTON"
                            LineBtn = New Button
                            LineBtn.Name = .M91_Yobi(3)
                            LineBtn.Text = .M91_Yobi(4)
                            LineBtn.Left = Val(.M91_Yobi(5))
                            LineBtn.Top = Val(.M91_Yobi(6))
                            LineBtn.Width = Val(.M91_Yobi(7))
                            LineBtn.Height = Val(.M91_Yobi(8))
                            TmpString = .M91_Yobi(11).Trim
                            If TmpString <> "" Then LineBtn.ForeColor = ColorTranslator.FromHtml(TmpString)                   'フォント色
                            TmpString = .M91_Yobi(12).Trim
                            If TmpString <> "" Then LineBtn.BackColor = ColorTranslator.FromHtml(TmpString)                   'フォント背景色
                            FontName = .M91_Yobi(13).Trim : FontName = If(FontName = "", "ＭＳ ゴシック", FontName)               'フォント
                            TmpString = .M91_Yobi(14).Trim : FontSize = If(IsNumeric(TmpString), CSng(TmpString), 11.25)        'フォントサイズ
                            LineBtn.Font = New Font(FontName, FontSize, FontStyle.Regular)
                            If .M91_Yobi(10).Contains("非表示") = True Then LineBtn.Hide()
                            TmpString = .M91_Yobi(16).Trim.ToUpper
                            If TmpString = "FALSE" Or TmpString = "0" Then LineBtn.Enabled = False

                            TmpString = .M91_Yobi(23).Trim
                            If IsNumeric(TmpString) = True Then
                                LineBtn.TabIndex = .M91_Yobi(23)
                            Else
                                LineBtn.TabIndex = tabIndex
                                tabIndex += 1
                            End If
                            LineBtn.TabStop = LineBtn.Enabled  '操作不能の場合はそもそもTABに割り当てない
                            ' Every generated button opens the file dialog when clicked. Only
                            ' buttons with a 連携:FILESEARCH record have a target TextBox to receive
                            ' the chosen path.
                            AddHandler LineBtn.Click, AddressOf Pf_FileSearch_Click

                            tabPage1.Controls.Add(LineBtn)
                            TmpString = .M91_Yobi(21).Trim.ToUpper
                            If TmpString = "連携:FILESEARCH" Then
                                'コントロール連携先を記録
                                If Ht_File.Contains(LineBtn.Name) = False Then
                                    Ht_File.Add(LineBtn.Name, .M91_Yobi(22))
                                End If
                            End If

                        ' An empty type is ignored without a message. An unknown type shows a
                        ' message, and building continues with the next record.
                        Case ""
                        Case Else
                            MessageBox.Show("未対応のコントロールです。マスタ設定を確認して下さい。" & vbCrLf &
                                            WorkString & "(" & TemplateRec(i).M91_number & ") " &
                                            "種別:" & TemplateRec(i).M91_Yobi(2),
                             "入力画面作成", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Select
                End With
            Next i

        Catch ex As Exception
            ' CtlName holds the template name, the record index and, once known, the type, which
            ' identifies the record that failed.
            MessageBox.Show("入力画面作成中にエラーが発生しました。マスタ設定を確認して下さい。" + vbCrLf +
                       CtlName + vbCrLf +
                       ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' フォーカスを取得したときにカーソル位置を変更するイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TextBox_GotFocus(sender As Object, e As EventArgs)
        ' Highlights the focused box in yellow. A combo box is highlighted only when it is
        ' editable (DropDown), and the exact-type check leaves out subclasses.
        Dim ctrlName As String = ""
        Dim ctrl As Control
        If sender.GetType.Equals(GetType(TextBox)) Then
            ctrl = CType(sender, Control)
        ElseIf sender.GetType.Equals(GetType(ComboBox)) Then
            If CType(sender, ComboBox).DropDownStyle <> ComboBoxStyle.DropDown Then Exit Sub
            ctrl = CType(sender, Control)
        Else
            Exit Sub
        End If

        Try
            ctrlName = ctrl.Name
            ctrl.BackColor = Color.Yellow

        Catch ex As Exception
            MessageBox.Show("GotFocus処理中にエラーが発生しました。マスタ設定を確認して下さい。" + vbCrLf +
                       ctrlName + vbCrLf +
                       ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' フォーカスを失った時処理実行イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TextBox_LostFocus(sender As Object, e As EventArgs)
        ' Restores the colour recorded for this control on the current tab. A control not found
        ' there gets the standard window colour.
        Dim ctrlName As String = ""
        Dim ctrl As Control
        If sender.GetType.Equals(GetType(TextBox)) Then
            ctrl = CType(sender, Control)
        ElseIf sender.GetType.Equals(GetType(ComboBox)) Then
            If CType(sender, ComboBox).DropDownStyle <> ComboBoxStyle.DropDown Then Exit Sub
            ctrl = CType(sender, Control)
        Else
            Exit Sub
        End If

        Try
            Dim color As Color = SystemColors.Window
            Dim cTabIdx As Integer = Me.TabControl1.SelectedIndex
            Dim cname As String = ctrl.Name
            ctrlName = cname
            For ptr As Integer = 0 To tabIndexInfo_Cnt - 1
                If tabIndexInfo(ptr).Page = cTabIdx And
                        tabIndexInfo(ptr).Name = cname Then
                    color = tabIndexInfo(ptr).BackColor
                    Exit For
                End If
            Next
            ctrl.BackColor = color

        Catch ex As Exception
            MessageBox.Show("LostFocus処理中にエラーが発生しました。マスタ設定を確認して下さい。" + vbCrLf +
                       ctrlName + vbCrLf +
                       ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Enter completes the edit: TextLink refreshes linked controls, a value starting with "http"
    ''' is opened through Process.Start, and focus moves on unless the box is multi-line. Up and
    ''' Down move between TextBoxes only.
    ''' </summary>
    Private Sub TextBox_KeyDown(sender As Object, e As KeyEventArgs)
        Dim ctrl As Control
        Dim ctrlType As String = "TextBox"
        If sender.GetType.Equals(GetType(TextBox)) Then
            ctrl = CType(sender, Control)
        ElseIf sender.GetType.Equals(GetType(ComboBox)) Then
            ctrl = CType(sender, Control)
            If CType(sender, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then
                ctrlType = "ComboBox"
            Else
                ctrlType = "DropDownList"
            End If
        Else
            Exit Sub
        End If
        Select Case e.KeyCode
            Case Keys.Enter  'エンターキーが押された時点で編集完了とし、コントロールの値を更新
                If ctrlType = "TextBox" Then  '改行なしテキストボックスの場合のコントロール連携処理
                    Call TextLink(CType(ctrl, TextBox))  'コントロール連携
                End If
                If ctrl.Text.ToLower.StartsWith("http") Then
                    Diagnostics.Process.Start(ctrl.Text)
                End If

                If ctrlType = "TextBox" Then
                    If CType(ctrl, TextBox).Multiline Then
                    Else
                        ' A multi-line box keeps Enter for new lines, so the focus stays where it
                        ' is.
                        Call TextBox_ForcusNext(ctrl.TabIndex)
                    End If
                Else
                    Call TextBox_ForcusNext(ctrl.TabIndex)  'コンボボックスはテキストボックスとみなして良い
                End If
            Case Keys.Up 'Upキー
                If ctrlType = "TextBox" Then  '改行なしテキストボックスの場合のコントロール連携処理
                    Call TextBox_ForcusPrevious(ctrl.TabIndex)
                End If
            Case Keys.Down 'Downキー
                If ctrlType = "TextBox" Then  '改行なしテキストボックスの場合のコントロール連携処理
                    Call TextBox_ForcusNext(ctrl.TabIndex)
                End If
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Chooses the recorded control on the current tab with the largest index below
    ''' currentTabIndex; if there is none, it wraps to the largest index on the tab. With indexes 0,
    ''' 2 and 5, moving back from 2 reaches 0, and moving back from 0 reaches 5.
    ''' </summary>
    Private Sub TextBox_ForcusPrevious(ByVal currentTabIndex As Integer)

        Dim CtrlName As String = ""
        Try
            Dim foundName As String = ""
            Dim tabIndex As Integer = -1
            Dim cTabIdx As Integer = Me.TabControl1.SelectedIndex
            For ptr As Integer = 0 To tabIndexInfo_Cnt - 1
                If tabIndexInfo(ptr).Page = cTabIdx And
                        tabIndexInfo(ptr).Index < currentTabIndex Then
                    If tabIndex < tabIndexInfo(ptr).Index Then
                        tabIndex = tabIndexInfo(ptr).Index
                        foundName = tabIndexInfo(ptr).Name
                    End If
                End If
            Next
            If foundName = "" Then
                '見つからなかった場合先頭へ
                tabIndex = -1
                For ptr As Integer = 0 To tabIndexInfo_Cnt - 1
                    If tabIndexInfo(ptr).Page = cTabIdx Then
                        If tabIndex < tabIndexInfo(ptr).Index Then
                            tabIndex = tabIndexInfo(ptr).Index
                            foundName = tabIndexInfo(ptr).Name
                        End If
                    End If
                Next
            End If
            CtrlName = foundName
            ' Controls.Find searches the whole form recursively, and the first match is focused.
            ' Its text is selected so that typing replaces it.
            Dim ctrls As Control() = Me.Controls.Find(foundName, True)
            If ctrls.Length > 0 Then
                If TypeOf ctrls(0) Is TextBox Then
                    Dim ctl As TextBox = CType(ctrls(0), TextBox)
                    ctl.Focus()
                    ctl.SelectAll()
                ElseIf TypeOf ctrls(0) Is ComboBox Then
                    Dim ctl As ComboBox = CType(ctrls(0), ComboBox)
                    ctl.Focus()
                    ctl.SelectAll()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("フォーカス移動中にエラーが発生しました。マスタ設定を確認して下さい。" + vbCrLf +
                       CtrlName + vbCrLf +
                       ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Works the other way from TextBox_ForcusPrevious: it takes the smallest index above
    ''' currentTabIndex and wraps to the smallest on the tab. With indexes 0, 2 and 5, moving on
    ''' from 2 reaches 5, and moving on from 5 returns to 0.
    ''' </summary>
    Private Sub TextBox_ForcusNext(ByVal currentTabIndex As Integer)
        Dim CtrlName As String = ""
        Try
            Dim foundName As String = ""
            Dim tabIndex As Integer = Integer.MaxValue
            Dim cTabIdx As Integer = Me.TabControl1.SelectedIndex
            For ptr As Integer = 0 To tabIndexInfo_Cnt - 1
                If tabIndexInfo(ptr).Page = cTabIdx And
                        tabIndexInfo(ptr).Index > currentTabIndex Then
                    If tabIndex > tabIndexInfo(ptr).Index Then
                        tabIndex = tabIndexInfo(ptr).Index
                        foundName = tabIndexInfo(ptr).Name
                    End If
                End If
            Next
            If foundName = "" Then
                '見つからなかった場合先頭へ
                tabIndex = Integer.MaxValue
                For ptr As Integer = 0 To tabIndexInfo_Cnt - 1
                    If tabIndexInfo(ptr).Page = cTabIdx AndAlso
                            tabIndex > tabIndexInfo(ptr).Index Then
                        tabIndex = tabIndexInfo(ptr).Index
                        foundName = tabIndexInfo(ptr).Name
                    End If
                Next
            End If
            CtrlName = foundName
            Dim ctrls As Control() = Me.Controls.Find(foundName, True)
            If ctrls.Length > 0 Then
                If TypeOf ctrls(0) Is TextBox Then
                    Dim ctl As TextBox = CType(ctrls(0), TextBox)
                    ctl.Focus()
                    ctl.SelectAll()
                ElseIf TypeOf ctrls(0) Is ComboBox Then
                    Dim ctl As ComboBox = CType(ctrls(0), ComboBox)
                    ctl.Focus()
                    ctl.SelectAll()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("フォーカス移動中にエラーが発生しました。マスタ設定を確認して下さい。" + vbCrLf +
                       CtrlName + vbCrLf +
                       ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' フォーム表示直後にカーソルを一番上に配置
    ''' </summary>
    Private Sub Control_ForcusTop()
        ' Works from the controls actually on the selected page rather than from tabIndexInfo, so
        ' any visible, enabled tab-stop control qualifies except a read-only TextBox. The lowest
        ' TabIndex wins. Errors, such as no page being selected, are ignored.
        Try
            Dim tgtCtl As Control = Nothing
            Dim tabIndex As Integer = Integer.MaxValue
            Dim cTabIdx As Integer = Me.TabControl1.SelectedIndex
            For Each ctl As Control In TabControl1.TabPages(cTabIdx).Controls
                If ctl.Visible = True AndAlso ctl.Enabled = True AndAlso ctl.TabStop = True Then
                    If TypeOf ctl Is TextBox AndAlso
                        CType(ctl, TextBox).ReadOnly = True Then Continue For
                    If tabIndex > ctl.TabIndex Then
                        tabIndex = ctl.TabIndex
                        tgtCtl = ctl
                    End If
                End If
            Next
            If tgtCtl IsNot Nothing Then
                tgtCtl.Focus()
                If TypeOf tgtCtl Is TextBox Then
                    CType(tgtCtl, TextBox).SelectAll()
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Focuses the recorded TextBox with the lowest index on the current tab. The direct cast holds
    ''' because only TextBoxes are recorded.
    ''' </summary>
    Private Sub TextBox_ForcusTop()
        Dim CtrlName As String = ""
        Try
            Dim foundName As String = ""
            Dim tabIndex As Integer = Integer.MaxValue
            Dim cTabIdx As Integer = Me.TabControl1.SelectedIndex
            For ptr As Integer = 0 To tabIndexInfo_Cnt - 1
                If tabIndexInfo(ptr).Page = cTabIdx AndAlso
                        tabIndex > tabIndexInfo(ptr).Index Then
                    tabIndex = tabIndexInfo(ptr).Index
                    foundName = tabIndexInfo(ptr).Name
                End If
            Next
            If foundName <> "" Then
                CtrlName = foundName
                Dim ctrls As Control() = Me.Controls.Find(foundName, True)
                If ctrls.Length > 0 Then
                    Dim ctl As TextBox = CType(ctrls(0), TextBox)
                    ctl.Focus()
                    ctl.SelectAll()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("フォーカス移動中にエラーが発生しました。マスタ設定を確認して下さい。" + vbCrLf +
                       CtrlName + vbCrLf +
                       ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' テキストボックス連携機能
    ''' </summary>
    ''' <param name="ParaTextBox"></param>
    Private Sub TextLink(ByVal ParaTextBox As TextBox)
        ' Pushes a TextBox's value to whatever its name is linked to: an image path into a
        ' PictureBox, an address into a WebBrowser, or a name label for GETNAME links. The text
        ' box may be linked to more than one of these at once.
        Dim LinkPic As String = ""
        Dim LinkWeb As String = ""
        Dim LinkGetName As String = ""

        '連携先コントロールのオブジェクト取得
        If Ht_Pic.Contains(ParaTextBox.Name) = True Then LinkPic = Ht_Pic.Item(ParaTextBox.Name)
        If Ht_Web.Contains(ParaTextBox.Name) = True Then LinkWeb = Ht_Web.Item(ParaTextBox.Name)
        If Ht_GetName.Contains(ParaTextBox.Name) = True Then LinkGetName = Ht_GetName.Item(ParaTextBox.Name)

        ' An image that cannot be created clears the picture instead of raising an error.
        If LinkPic <> "" Then
            Dim cts As Control() = Me.Controls.Find(LinkPic, True)
            If cts.Length > 0 Then
                Try
                    CType(cts(0), PictureBox).BackgroundImage = CreateImage(ParaTextBox.Text)
                Catch ex As Exception
                    CType(cts(0), PictureBox).BackgroundImage = Nothing
                End Try
                CType(cts(0), PictureBox).BackgroundImageLayout = ImageLayout.Zoom
            End If
        End If

        If LinkWeb <> "" Then
            Dim cts As Control() = Me.Controls.Find(LinkWeb, True)
            If cts.Length > 0 Then
                Dim urlString As String = ParaTextBox.Text
                ' PDF addresses get a fragment that asks the viewer to hide its toolbar and
                ' navigation pane, so "C:\doc\a.pdf" becomes "C:\doc\a.pdf#toolbar=0&navpanes=0".
                If urlString.ToUpper.EndsWith(".PDF") Then '"#toolbar=0&navpanes=0"
                    urlString += "#toolbar=0&navpanes=0"
                End If
                CType(cts(0), WebBrowser).Navigate(urlString)
            End If
        End If

        ' Only the label name before the first comma is used. The target must be a Label, or the
        ' cast throws back to the caller.
        If LinkGetName <> "" Then
            Dim cParam As String() = LinkGetName.Split(","c)
            LinkGetName = cParam(0)
            If cParam.Length > 1 Then
                Dim Param As String = cParam(1)
            End If

            Dim cts As Control() = Me.Controls.Find(LinkGetName, True)
            If cts.Length > 0 Then
                Dim label As Label = CType(cts(0), Label)
                Dim cTextBox As String = ParaTextBox.Text

                ' A blank or whitespace-only TextBox value clears the linked label.
                If cTextBox.Trim = "" Then
                    label.Text = ""
                Else
                    '現状定義無し
                    'cTextBoxの値を元にラベル表示、他のコントロールの連結、その他の項目を設定可能

                    Dim Tag As String = StrNVL(ParaTextBox.Tag)
                    MessageBox.Show("テキスト連携の定義に誤りがあります。マスタ設定を確認して下さい。" + vbCrLf +
                     StrNVL(ParaTextBox.Tag) + "は未対応です",
                    "名称取得", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' ファイルを選択し、テキストに設定する
    ''' </summary>
    Private Sub Pf_FileSearch_Click(sender As Object, e As EventArgs)
        ' Only Button senders are handled, and the dialog opens even when no target is recorded.
        If sender.GetType.Equals(GetType(Button)) Then
        Else
            Exit Sub
        End If
        Dim lbl As Button = sender
        Dim linkName As String = ""

        '連携先コントロールのオブジェクト取得
        If Ht_File.Contains(lbl.Name) = True Then linkName = Ht_File.Item(lbl.Name)

        OpenFileDialog1.Title = "ファイルを選択してください"
        OpenFileDialog1.FileName = ""
        ' A button name containing 画像 or Pic opens the dialog in the Pictures folder with a JPEG
        ' filter. Any other name opens it in Documents with PDF and HTML filters.
        If lbl.Name.IndexOf("画像") >= 0 Or lbl.Name.IndexOf("Pic") >= 0 Then
            OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
            OpenFileDialog1.Filter = "JPEGファイル(*.jpg;*.jpeg)|*.jpg;*.jpeg|すべてのファイル(*.*)|*.*"
        Else
            OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            OpenFileDialog1.Filter = "PDFファイル(*.pdf)|*.pdf|HTMLファイル(*.html;*.htm)|*.html;*.htm|" _
                                    + "すべてのファイル(*.*)|*.*"
        End If
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Cursor = Cursors.WaitCursor
            ' Without a target name the array is empty and nothing is written. Otherwise the path
            ' goes into the TextBox, and TextLink updates its linked picture or browser at once.
            Dim cts As Control() = If(linkName = "", New Control() {}, Me.Controls.Find(linkName, True))
            If cts.Length > 0 Then
                CType(cts(0), TextBox).Text = OpenFileDialog1.FileName
                Call TextLink(CType(cts(0), TextBox))

            End If
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' 選択リストの処理
    ''' </summary>
    ''' <param name="cmbCtrl"></param>
    ''' <param name="templateRec"></param>
    Private Sub MakeListItems(ByRef cmbCtrl As ComboBox, templateRec As ClassTemplate.TYPE_Template)
        ' Fills a combo box from column 4 in one of two forms: a plain comma list such as "A,B,C",
        ' or "#YOBIstart,count", which copies count consecutive template columns beginning at
        ' start.
        Try
            Dim line As String
            Dim parts As String()

            cmbCtrl.Items.Clear()
            If templateRec.M91_Yobi(4).ToUpper.StartsWith("#YOBI") Then
                '値を予備データから取得
                Dim chk As Boolean = True
                Dim st As Integer = 0
                Dim ed As Integer = 0
                ' The five-character prefix is dropped, so "#YOBI24,3" gives start 24 and count 3
                ' and adds columns 24, 25 and 26.
                line = templateRec.M91_Yobi(4).Trim.Substring(5)
                parts = line.Split(","c)
                If parts.Length < 2 Then chk = False
                If chk Then     '開始位置
                    If IsNumeric(parts(0)) Then
                        st = CInt(parts(0))
                    Else
                        chk = False
                    End If
                End If
                If chk Then     '文字数
                    If IsNumeric(parts(1)) Then
                        ed = CInt(parts(1))
                    Else
                        chk = False
                    End If
                End If
                If chk Then
                    ' The allowed range is a start of at least 24, a count of at least 1 and a
                    ' last column (start + count - 1) of at most 50. "#YOBI40,12" ends at column
                    ' 51, so it is rejected with a message and leaves an empty list.
                    If st < 24 OrElse ed < 1 OrElse (st + ed - 1) > 50 Then
                        chk = False
                    End If
                End If
                If chk = False Then
                    MessageBox.Show("リスト定義に誤りがあります。マスタ設定を確認して下さい。" + vbCrLf +
                        templateRec.M91_configname + "(" & templateRec.M91_number & ") " & templateRec.M91_Yobi(4), "リスト作成", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    For ptr As Integer = 0 To ed - 1
                        line = templateRec.M91_Yobi(st + ptr)
                        cmbCtrl.Items.Add(line)
                    Next
                End If
            Else
                parts = templateRec.M91_Yobi(4).Split(","c)
                cmbCtrl.Items.AddRange(parts)
            End If
        Catch ex As Exception
            MessageBox.Show("リスト作成中にエラーが発生しました。マスタ設定を確認して下さい。" + vbCrLf +
                        templateRec.M91_configname + "(" & templateRec.M91_number & ") " + vbCrLf +
                        ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>テンプレートマスタ読込</summary>
    ''' <param name="templateName"></param>
    ''' <remarks></remarks>
    Private Sub GetTemplateMaster(ByVal templateName As String)
        ' TemplateRec_Cnt is reset first, so an "NG" select leaves it at 0 and the caller treats
        ' the tab as empty. A successful select with zero rows gives an empty array.
        Dim ClsTmp As New ClassTemplate
        Dim ReturnCode As String = ""

        ClsTmp.KeyD_Template.M91_configname = templateName
        TemplateRec_Cnt = 0
        ReturnCode = ClsTmp.TemplateSelect(14, ClsTmp.KeyD_Template, "")
        If ReturnCode <> "NG" Then
            TemplateRec_Cnt = ClsTmp.GetRecordCount() 'レコード数取得
            ReDim TemplateRec(TemplateRec_Cnt - 1)
            For ptr As Integer = 0 To TemplateRec_Cnt - 1
                TemplateRec(ptr) = ClsTmp.Get_Back_Template(ptr)
            Next

        End If
    End Sub
    '==========[キャンセル]ボタン==========
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MessageBox.Show("変更を破棄し、レコード読込時の状態に戻します。",
                           "処理確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.OK Then
            Call DspRecordInfo()
        End If
    End Sub

    ''' <summary>
    ''' Form.TabControl1.SelectedIndexChangedイベントプロシージャ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        'タブ切替え後のフォーカス制御
        Call Control_ForcusTop()
    End Sub

    '==========[OK]ボタン==========
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Call ReportText_Transfer()
    End Sub

    ''' <summary>
    ''' [転送]
    ''' </summary>
    Private Sub ReportText_Transfer()
        ' Only the direct controls of the selected tab are collected, and a control whose Add
        ' throws is skipped. An empty result returns without closing. Otherwise the text is sent
        ' if the report edit form exists, and this form closes either way.
        Dim ret As String
        Dim ActiveTab As Integer

        Try
            ActiveTab = TabControl1.SelectedIndex
            Call CreateReportData("Clear", Nothing)
            For Each ctl As Control In TabControl1.TabPages(ActiveTab).Controls
                Try
                    Call CreateReportData("Add", ctl)
                Catch ex As Exception

                End Try
            Next
            ret = CreateReportData("GetAll", Nothing)
            If ret.Trim = "" Then Exit Sub

            '日誌記入画面への転送処理
            If MainProc.cPersonWorkReportEdit Is Nothing Then
                MessageBox.Show("日誌入力画面が表示されていません。",
                    "転送", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' Passes this form's name, the action "Transfer" and the assembled text, then
                ' brings the report edit form to the front.
                Call MainProc.cPersonWorkReportEdit.NotifyProcess(Me.Name, "Transfer", -1, "", ret)
                MainProc.cPersonWorkReportEdit.Activate()
            End If

            Me.Close()
        Catch ex As Exception
            MessageBox.Show("転送できませんでした。" + vbCrLf +
                       ex.Message,
                        "転送", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Mode "Clear" empties InputLines. "Add" records one control from its Tag and returns "NG" or
    ''' "" when the control is rejected or skipped, which the caller ignores. "GetAll" applies the
    ''' pair rules and joins the lines into the returned text.
    ''' </summary>
    Private Function CreateReportData(ByVal mode As String, ByRef ctrl As Control) As String
        Dim ret As String = ""

        Select Case mode
            Case "Clear"
                InputLines = Nothing
                InputLines_Cnt = 0
            Case "Add"
                If ctrl Is Nothing Then
                    Return "NG"
                End If
                ' A control whose Tag is missing or blank contributes nothing.
                Dim s As String = StrNVL(ctrl.Tag)
                If s.Trim = "" Then
                    Return ""
                End If
                Dim arr As String() = s.Split("|"c)
                Dim lineNo As Integer
                Dim itemNo As Integer
                Dim suffix As String
                If arr.Length < 2 Then Return "NG"
                Select Case arr(1).ToLower
                    ' "n|br" turns line n into a break line with one empty item. It replaces
                    ' whatever was already recorded for that line number, so items added to the
                    ' same line before it are lost.
                    Case "br"
                        If arr.Length < 2 Then Return "NG"
                        If IsNumeric(arr(0)) = False Then Return "NG"
                        lineNo = arr(0)
                        If InputLines_Cnt < lineNo Then
                            InputLines_Cnt = lineNo
                            ReDim Preserve InputLines(InputLines_Cnt - 1)
                        End If
                        With InputLines(lineNo - 1)
                            Dim itemCnt As Integer = .ItemCount
                            .LineType = "BR"
                            .ItemCount = 1
                            .ItemType = {""}
                            .ItemText = {""}
                            .ItemSuffix = {""}
                            .ItemOption = {""}
                            .ItemCtrlName = {""}
                            .LineText = ""
                        End With
                        '改行チェックを全行チェック時に追加
                        Exit Select
                    Case Else
                        If arr.Length < 2 Then Return "NG"
                        ' Line and item numbers are both 1-based. A 0 makes an index negative, and
                        ' the resulting exception is swallowed by the caller's per-control Try.
                        If IsNumeric(arr(0)) = False OrElse IsNumeric(arr(1)) = False Then Return "NG"
                        lineNo = CInt(arr(0))
                        itemNo = CInt(arr(1))
                        If arr.Length >= 3 Then
                            Select Case arr(2).ToLower
                                Case "spz"
                                    suffix = ChrW(&H3000)
                                Case "sp"
                                    suffix = " "
                                Case Else
                                    suffix = arr(2)
                            End Select
                        Else
                            suffix = ""
                        End If
                        ' The table grows to the highest line number seen. Lines in between keep
                        ' an ItemCount of 0 and produce no text.
                        If InputLines_Cnt < lineNo Then
                            InputLines_Cnt = lineNo
                            ReDim Preserve InputLines(InputLines_Cnt - 1)
                        End If
                        With InputLines(lineNo - 1)
                            ' A new line gets one-element arrays, which are grown to itemNo below.
                            If .ItemCount = 0 Then
                                .LineType = ""
                                .ItemType = {""}
                                .ItemText = {""}
                                .ItemSuffix = {""}
                                .ItemOption = {""}
                                .ItemCtrlName = {""}
                                .LineText = ""
                            End If
                            ' The item arrays grow to the highest item number seen. Skipped item
                            ' numbers stay Nothing and add nothing when the line is joined.
                            If .ItemCount < itemNo Then
                                .ItemCount = itemNo
                                ReDim Preserve .ItemType(.ItemCount - 1)
                                ReDim Preserve .ItemText(.ItemCount - 1)
                                ReDim Preserve .ItemSuffix(.ItemCount - 1)
                                ReDim Preserve .ItemOption(.ItemCount - 1)
                                ReDim Preserve .ItemCtrlName(.ItemCount - 1)
                            End If

                            Dim sType As String = ""
                            If TypeOf ctrl Is TextBox Then
                                sType = "TextBox"
                            ElseIf TypeOf ctrl Is Label Then
                                sType = "Label"
                            ElseIf TypeOf ctrl Is ComboBox Then
                                sType = "ComboBox"
                            Else
                                sType = "Other"
                            End If
                            .ItemType(itemNo - 1) = sType
                            ' The text is the control's Text: for a combo box the entry shown, for
                            ' a check box its caption.
                            .ItemText(itemNo - 1) = ctrl.Text
                            .ItemSuffix(itemNo - 1) = suffix
                            .ItemOption(itemNo - 1) = ""
                            .ItemCtrlName(itemNo - 1) = ctrl.Name
                        End With
                End Select
            Case "GetAll"
                'ComboBoxについては値をセットする
                Try
                    ' In the pair pass, an item's text is compared with the trigger through Val.
                    ' With the rule "1|Done|Note" and the text "1", the item's text becomes "Done"
                    ' and the item for control Note is emptied. Because Val turns non-numeric text
                    ' into 0, any text of that kind matches a trigger of "0".
                    For line = 0 To InputLines_Cnt - 1
                        For item = 0 To InputLines(line).ItemCount - 1
                            If InputLines(line).ItemCtrlName(item) IsNot Nothing AndAlso
                                Ht_Option.Contains(InputLines(line).ItemCtrlName(item)) Then
                                InputLines(line).ItemOption(item) = Ht_Option(InputLines(line).ItemCtrlName(item)).ToString
                                Dim parts As String() = InputLines(line).ItemOption(item).Split("|"c)
                                If parts.Length >= 3 AndAlso
                                    Val(InputLines(line).ItemText(item)) = Val(parts(0)) Then
                                    Dim destName As String = parts(2)
                                    Dim itemFound As Boolean = False
                                    Dim searchLine As Integer
                                    Dim searchItem As Integer
                                    ' The next item on the same line is tried first; only if it is
                                    ' not the destination is every line searched in order.
                                    If InputLines(line).ItemCount > item + 1 AndAlso
                                        InputLines(line).ItemCtrlName(item + 1) = destName Then
                                        'そのまま次の項目が該当する場合はサーチしない
                                        searchLine = line
                                        searchItem = item + 1
                                        itemFound = True
                                    Else
                                        For searchLine = 0 To InputLines_Cnt - 1
                                            For searchItem = 0 To InputLines(searchLine).ItemCount - 1
                                                If InputLines(searchLine).ItemCtrlName(searchItem) = destName Then
                                                    itemFound = True
                                                    Exit For
                                                End If
                                            Next
                                            If itemFound = True Then Exit For
                                        Next
                                    End If
                                    If itemFound = True Then
                                        InputLines(line).ItemText(item) = parts(1)
                                        InputLines(searchLine).ItemText(searchItem) = ""
                                    End If
                                End If
                            End If
                        Next
                    Next

                Catch ex As Exception
                    MessageBox.Show("日誌の変換中にエラーが発生しました。ペア設定に間違いがないかテンプレートビルダーで確認してください。" + vbCrLf +
                       ex.Message,
                        Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                Try
                    ' In the join pass, each line becomes its items' text plus suffix. A non-blank
                    ' line is added with a line break in front of it unless it is the first text,
                    ' and a BR line adds one line break.
                    For line = 0 To InputLines_Cnt - 1  'それぞれの行について
                        Dim outFlg As Boolean = False '改行による空行の制御
                        If InputLines(line).ItemCount > 0 Then
                            outFlg = True
                        End If
                        InputLines(line).LineText = ""
                        For item = 0 To InputLines(line).ItemCount - 1
                            InputLines(line).LineText += InputLines(line).ItemText(item) +
                                                         InputLines(line).ItemSuffix(item)
                        Next
                        If InputLines(line).LineText.Trim <> "" Then
                            If outFlg AndAlso ret <> "" Then
                                ret += vbCrLf
                            End If
                            ret += InputLines(line).LineText
                        End If
                        If InputLines(line).LineType = "BR" Then   'BR指定の行については仕切線を引く
                            ret += vbCrLf
                        End If
                    Next
                    ' Runs of three or more breaks shrink to two, so at most one blank line
                    ' separates text. The lines "A", BR, BR, "B" first give A, three breaks, B,
                    ' which is reduced to one blank line between them.
                    While ret.Contains(vbCrLf + vbCrLf + vbCrLf) '「改行１行」指定欄に「改行２行」以上入っている場合は１行に置き換える
                        ret = ret.Replace(vbCrLf + vbCrLf + vbCrLf, vbCrLf + vbCrLf)
                    End While
                    ' Only trailing breaks and spaces are removed; leading breaks from an early BR
                    ' line remain.
                    ret = ret.TrimEnd()

                Catch ex As Exception
                    MessageBox.Show("日誌の組み立て中にエラーが発生しました。レイアウト設定に間違いがないかテンプレートビルダーで確認してください。" + vbCrLf +
                       ex.Message,
                        Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
        End Select
        Return ret

    End Function

    ''' <summary>
    ''' パスワードを入力する
    ''' </summary>
    ''' <param name="prompt"></param>
    ''' <param name="title"></param>
    ''' <param name="posX"></param>
    ''' <param name="posY"></param>
    ''' <returns></returns>
    Private Function InputPassword(Optional ByVal prompt As String = "パスワードを入力してください。",
                                   Optional ByVal title As String = "パスワード認証",
                                   Optional ByVal posX As Integer = -1,
                                   Optional ByVal posY As Integer = -1,
                                   Optional ByVal mode As String = "",
                                   Optional ByVal optData As String = "") As Boolean
        '入力パスワード
        If posX = -1 AndAlso posY = -1 Then
            ' When both positions are -1, the dialog opens at the mouse cursor.
            posX = Cursor.Position.X
            posY = Cursor.Position.Y
        End If
        '認証パスワード
        Dim pw As String
        ' Mode "User" checks against optData; every other mode checks against R_ManagerPassword.
        Select Case mode.Trim
            Case "User"
                pw = optData
            Case Else
                pw = R_ManagerPassword
        End Select

        Dim inputDialog As New InputDialog(prompt, title, "", posX, posY, "Pass", "", "", "")
        inputDialog.ShowDialog()
        ' Cancel returns False without a message. A mismatch with the trimmed input shows a
        ' message and also returns False.
        If inputDialog.Result <> "OK" Then
            inputDialog.Dispose()
            Return False
        End If
        Dim text As String = inputDialog.ResponseText.Trim
        Dim optUser As String = inputDialog.ResponseUser.Trim
        inputDialog.Dispose()
        If text <> pw Then
            MessageBox.Show("パスワードが違います",
                    title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Turns any object into text, returning "" for Nothing or when ToString throws. This lets Tag
    ''' values be compared without null checks.
    ''' </summary>
    Private Function StrNVL(src As Object) As String
        Try
            If src Is Nothing Then
                Return ""
            Else
                Return src.ToString
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Class
