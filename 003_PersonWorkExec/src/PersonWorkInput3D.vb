' Designer-generated half of a Windows Forms form, holding its disposal logic and the private
' state shared by the rest of the class. That state includes per-day label arrays, several config
' records and colours, and column positions for a person list. It also holds calendar values for
' the displayed month, grid and form sizing values, and the parameters the form receives. Dispose
' releases the designer's component container before handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PersonWorkInput3D
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit dispose (disposing True), and the
            ' container can be Nothing when the designer created no components.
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
    ''' WithEvents lets event handlers attach to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents PnlTel As Panel
    Friend WithEvents LblTelGuide As Label
    Friend WithEvents LblTelClose As Label
    Friend WithEvents GridTel As DataGridView

    '定数定義
    Private HiKg As String
    Private HiKan As String

    'DB定義
    Private Cnn As ADODB.Connection

    'フラグ類

    'その他
    ''' <summary>
    ''' These arrays group the designer labels by day so per-day code can loop over them instead of
    ''' naming each control.
    ''' </summary>
    Private LabelTable() As Label               '勤務名ラベルの配列
    Private DayLabelTable() As Label            '日付ラベルの配列
    Private FlagLabelTable() As Label           '稼働フラグラベルの配列
    Private WeekLabelTable() As Label           '曜日名ラベルの配列

    Private SecondEmgTable() As Label           '第２緊急時ラベルの配列

    'config関連
    Private PersonWorkInput3DConfig As DevClassLib.ClassConfig.TYPE_Config
    ''' <summary>
    ''' There are three separate config records of the same type, so each must be loaded and read on
    ''' its own.
    ''' </summary>
    Private PersonWorkConfig As DevClassLib.ClassConfig.TYPE_Config
    Private PersonWork1dConfig As DevClassLib.ClassConfig.TYPE_Config

    '色関連
    Private Color_Back1 As Color
    Private Color_Back2 As Color
    Private Color_Fore1 As Color
    Private Color_Fore2 As Color

    '担当表関連
    Private TantouListColConfig() As ColumnConfig_Type      '項目の設定情報(基本設定&Shift設定）
    ''' <summary>
    ''' The count is held apart from the array, so loops should run up to this count rather than
    ''' relying on the array bounds.
    ''' </summary>
    Private TantouListColConfig_Cnt As Integer
    ''' <summary>
    ''' These column indices are held in fields instead of constants, so every grid access should go
    ''' through them to stay correct if the column order changes.
    ''' </summary>
    Private TantouCol_No As Integer                         '項目位置を特定するための数字（表示件数）
    Private TantouCol_Code As Integer                       '項目位置を特定するための数字（コード）
    Private TantouCol_Name As Integer                       '項目位置を特定するための数字（氏名）
    Private TantouCol_Tel As Integer                        '項目位置を特定するための数字（内線）
    Private TantouCol_Work1 As Integer                      '項目位置を特定するための数字（当直）
    Private TantouCol_Work2 As Integer                      '項目位置を特定するための数字（緊急）
    Private TantouCol_RecIdx As Integer                     '項目位置を特定するための数字（レコード番号）

    '担当者マスタ関連（表示用）
    Private TantouListRec() As DevClassLib.ClassName.TYPE_Name
    '                        0：コード（煩雑なのでTantouCol_番号ステートで特定）
    '                        1：氏名（煩雑なのでTantouCol_番号ステートで特定）
    '                        2：内線（煩雑なのでTantouCol_番号ステートで特定）
    '                        3：当直（当直当番Workの場合に必要、煩雑なのでTantouCol_番号ステートで特定）
    '                        4：緊急（緊急電話Workの場合に必要、煩雑なのでTantouCol_番号ステートで特定）
    '                        5：レコード番号（煩雑なのでTantouCol_番号ステートで特定）
    '                       ・コード並び（１～４は内部処理用、５は明細フィールド用）
    '                       ・優先フィールド（先に当直者、次に緊急者、次に氏名５０音順）

    '担当者マスタ関連（更新用）
    Private TantouList() As TantouList_Type
    ''' <summary>
    ''' This is the number of used entries in TantouList.
    ''' </summary>
    Private TantouList_Cnt As Integer

    'カレンダ関連（表示系）
    Private CalendarSelectedDate As Date    'クリックされた日付
    Private CalendarYear As Integer         '指定日の年
    Private CalendarMonth As Integer        '指定日の月
    Private CalendarFirstWeek As Integer    '指定月の初日の曜日
    Private CalendarDayCount                '指定月の末日
    Private CalendarStartDay As Date        '指定月の初日の日付
    ''' <summary>
    ''' Six weeks of seven days covers any month, e.g. a 31-day month starting on Saturday fills 1
    ''' day in row one, then four full rows of 7 (28 days), then 2 days in row six.
    ''' </summary>
    Private Const CalendarBoxCount As Integer = 42 'テーブル内の枠数（７日ｘ６週）

    '表示中のTop日付
    Private TargetDate As Date                               '対象年月の先頭日付

    '表示中のロジカル情報
    Private TargetDate2 As Date                              'ロジカル情報を記録している最初の日付
    Private ShiftName() As DevClassLib.ClassName.TYPE_Name  'シフト名称情報
    ''' <summary>
    ''' This is the number of used entries in ShiftName.
    ''' </summary>
    Private ShiftName_Cnt As Integer
    Private TargetShiftName As DevClassLib.ClassName.TYPE_Name '処理対象のシフト名称

    '対象期間内のロジカル情報

    '●主画面
    'サイズ関連


    'グリッド関連
    Private Grid_RowHeight As Integer
    Private Grid_FontName As String
    Private Grid_FontSize As Decimal
    ''' <summary>
    ''' This second font name and size pair is kept separate from the first, so two text styles can
    ''' be configured independently.
    ''' </summary>
    Private Grid_FontName2 As String
    Private Grid_FontSize2 As Decimal

    'フォーム最大最小制限
    Private Form_MinHeight As Integer
    Private Form_MinWidth As Integer

    ''' <summary>
    ''' The start size is kept separately from the minimum size enforced on the form.
    ''' </summary>
    Private Form_StartHeight As Integer
    Private Form_StartWidth As Integer


    '渡されたパラメータ
    Private R_StartDate As Date
    Private R_ShiftCode As String
    Private R_CommonTel As String
    Private CommonTel() As String
    ''' <summary>
    ''' This is the number of used entries in CommonTel.
    ''' </summary>
    Private CommonTel_Cnt As Integer
    Private R_SelectedCommonTel As String
    Private R_UserCode As String

    '初期起動用パラメータ

    '内線アドレス関連
    Private TelSetInfo As TelSet_Type

End Class
