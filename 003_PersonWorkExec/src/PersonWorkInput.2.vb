' Holds the state of a schedule input form: display flags, grid column counts and widths, duty
' title strings, the screen working area size, and INI and timer settings. The constructor stores
' the launch arguments in the R_ fields. On Load, InitForm runs first, and then the journal table
' is checked for a JnlRecordKey field. If that field is missing, a warning is shown and LogActive
' is set False, but the form stays usable.
Option Strict Off
Imports DevClassLib
Imports DevClassLib.CommonConst
Imports PersonWorkExec.CommonConst
Imports PersonWorkExec.DbConst

Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form

    'フォーム表示済フラグ
    Private Flg_Shown As Boolean = False

    'グリッドのスケール
    Private Grid_Scale As Single = 1.0

    '前回のフォーム最大状態
    Private LastWindowsState As Integer = 0

    'ログ記録可否
    Private LogActive As Boolean = True

    '担当更新カウント
    Private TantouUpdate_Cnt As Integer = 0

    '更新行の色
    Private Color_Upd As Color = System.Drawing.Color.Red
    '通常文字列の色
    Private Color_Normal As Color = System.Drawing.Color.Black

    '月曜始まりフラグ
    '１週目開始が月曜の場合はTrueになる
    '２週目以降開始が月曜なら（＝日曜から）月曜始まりではない
    Private IsMondayStart As Boolean = False


    'メイングリッド列数（「登録単位コード」別）
    Private BodyCols01 As Integer = 14
    'メイングリッド表示幅
    Private ColWidth01() As Integer = {90, 90, 90, 90, 90, 90, _
                                       90, 90, 90, 90, 90, 90, _
                                       90, 90}
    '上記行が「-1」の場合の表示幅
    Private ColWidth01All As Integer = 90


    'メイングリッド列数（「作業」別）
    Private BodyCols03 As Integer = 14
    'メイングリッド表示幅
    Private ColWidth03All As Integer = 90

    'メイングリッド列数
    Private BodyCols02 As Integer = 18
    'メイングリッド表示幅
    Private ColWidth02() As Integer = {38, 46, 74, 46, 106, 106, 106, 106, 10, _
                                       38, 46, 74, 46, 106, 106, 106, 106, 10}
    'サブグリッド列数
    Private BodyColsSub As Integer = 6
    'サブグリッド表示幅
    Private ColWidthSub() As Integer = {28, 90, 40, 40, 50, 50}

    '人員数に合わせた表示情報配列の最大インデックス
    Private PersonDisp(2, 30) As PersonWorkDisp_Type

    '勤務表題名
    Private WorkTitle1 As String = "日直"
    Private WorkTitle2 As String = "当直"
    '勤務対象外文字列
    Private WorkTitleNonTarget As String = "-"

    '電話番入部が存在する画面かどうか
    Private HasPasteWithTel As Boolean = False


    '人員数に合わせた表示情報配列の最大インデックス
    Private PersonHoliday(2, 30) As PersonWorkHoliday_Type

    '作業領域寸法
    Private SagyouHeight As Integer = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
    ''' <summary>
    ''' Both dimensions are read once, when the form object is created, from the primary screen
    ''' only, so later display changes are not reflected.
    ''' </summary>
    Private SagyouWidth As Integer = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width

    '処理区分
    '勤務開始日
    '選択勤務帯コード
    '操作者コード
    'オプション（モード）
    'オプション（データ）

    '入力モード（INI用）
    Private Ini_InputMode As Integer = 0
    'カレンダー分割表示（INI用）
    Private Ini_CalendarSeparate As Integer = 0

    'ログレコードテーブル数
    Private LogRecTbl_Cnt As Integer = 0

    'タイマーの処理モード
    Private TimerMode As String = ""
    ''' <summary>
    ''' TimerMode and TimerData both start empty and hold the timer's processing mode and its data.
    ''' </summary>
    Private TimerData As String = ""


    ''' <summary>
    ''' The last two options default to empty strings, so callers that don't pass them get no
    ''' display option.
    ''' </summary>
    Public Sub New(ByVal proc As String, ByVal startDate As Date, ByVal shiftCode As String, ByVal userCode As String, Optional optMode As String = "", Optional optData As String = "")
        InitializeComponent()
        R_Proc = proc
        R_StartDate = startDate
        R_ShiftCode = shiftCode
        R_UserCode = userCode
        ' An empty user code falls back to the Windows logon name, so the operator code is never
        ' left blank by this constructor.
        If R_UserCode = "" Then
            R_UserCode = Environment.UserName
        End If
        R_DisplayOptionMode = optMode
        R_DisplayOptionData = optData
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The form is initialized before the database check, so the warning dialog appears after
        ' setup.
        InitForm()

        'ログ出力が可能かどうか
        Dim _classPwJournal As New ClassPwJournal
        ' The presence of one known column is used as the test that the journal table exists and
        ' has the expected layout.
        If Not _classPwJournal.ExistField("JnlRecordKey") Then
            'ログ用テーブル構造が不正の場合はメッセージを表示しログ出力を停止する
            MessageBox.Show(
                "ログ出力用テーブル「M20_PwJournal」が存在しないか、テーブルの形式が異なります。" & ControlChars.CrLf &
                "このまま続行できますが、ログデータは出力されません。", "DBチェック", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The form is not closed here, so work continues with only logging turned off.
            LogActive = False
        End If

    End Sub


End Class
