' Lays out an Excel "icon legend" from configuration rows and either previews or prints it, and
' converts column numbers to Excel column letters. Excel_UsageGuidePrint reads the DevIcon and
' UsageGuidePrint settings and opens the template workbook through late-bound COM, which Option
' Strict Off allows. It then places each icon through Pf_Icon_InfSet and Pf_Icon_Set, and calls
' UsageGuidePrint_NewPage whenever a row passes the bottom of the current page. Placement state
' lives in class fields shared by these methods: Page, Stline, cnt, Col_Cnt, Icon1_Col..Icon5_Col
' and the obj* Excel references. UsageGuidePrint_NewPage must first be called with 0, because
' later pages copy rows from the second sheet that only that call creates. Icon_Add places a given
' icon list from a given row using the same header settings, but it does no paging.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal
Imports CSDevClassLib
Partial Public Class ClassExcel



    ''' <summary>
    ''' Converts a 1-based column number into letters, from the most significant letter down. Chr(64
    ''' + n) maps 1..26 to A..Z, and numbers up to 702 (ZZ) need at most two letters, so the leading
    ''' third letter is only computed above that.
    ''' </summary>
    Public Function ConToLet(ByVal ColIndex As Integer) As String
        Dim wNum, wKeta1, wKeta2, wKeta3 As Integer
        ConToLet = String.Empty
        Try
            If ColIndex > 702 Then
                ' This is the leading letter's value. For example, 703 gives Int((703 - 27) / 676)
                ' = 1, so the result starts with "A".
                wNum = CInt(Int(((ColIndex - 26) - 1) / 676))
            End If
            ' This is the middle letter, taken from what is left after removing the leading
            ' letter's 676-wide blocks. Subtracting 1 first moves an exact multiple of 26 into the
            ' previous block, so 52 gives Int(51 / 26) = 1 (A), not 2.
            wKeta2 = CInt(Int(((ColIndex - wNum * (26 * 26)) - 1) / 26))
            ' The last letter is the remainder in 1..26. For example, 28 gives 28 - 26 = 2, so the
            ' result is "AB", and 703 gives 703 - 676 - 26 = 1, so the result is "AAA".
            wKeta3 = CInt(ColIndex - wNum * (26 * 26) - wKeta2 * 26)
            ' Zero digits are left out, so 1..26 give one letter and 27..702 give two.
            If wNum > 0 Then ConToLet = Chr(64 + wNum)
            If wKeta2 > 0 Then ConToLet = ConToLet & Chr(64 + wKeta2)
            If wKeta3 > 0 Then ConToLet = ConToLet & Chr(64 + wKeta3)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Excel アイコン凡例_Add"
    '
    '   機能      : Excelテンプレート【アイコン凡例】にアイコン毎に印刷したい情報を出力する
    '
    '   返り値    : なし　
    '
    '   機能説明  : 
    '
    '   備考      : 
    '

    '----------------------------------------------------------------------------------
    '   Excel アイコン凡例_Add
    '----------------------------------------------------------------------------------
    Private Sub Icon_Add(ByVal TargetIcon As ClassConfig.TYPE_Config(), ByVal TargetIcon_cnt As Integer _
                               , ByVal PrintPos As Integer)
#Disable Warning IDE0090 ' 'New CSDevClassLib.ClassConfig()' は簡略化できます
        Dim iconConfig As New ClassConfig
#Enable Warning IDE0090 ' 'New CSDevClassLib.ClassConfig()' は簡略化できます
        Dim wSheet As Integer
        Dim wRetu As Integer
        Dim wIssueNo As String
        Dim wFontSize As Decimal
        Dim wStline As Integer
        Dim wR_Idx As Integer
        Dim wC_Idx As String
        Dim wTitle1 As String
        Dim wTitle2 As String
        Dim wTitle3 As String
        Dim wTitle4 As String
        Dim wTitle5 As String
        Dim wr_col() As String = Nothing
        Dim wCol() As String

        ' The shared title arrays are cleared first, so a failed config read leaves them Nothing
        ' rather than holding the previous run's values.
        Icon1_Col = Nothing
        Icon2_Col = Nothing
        Icon3_Col = Nothing
        Icon4_Col = Nothing
        Icon5_Col = Nothing

        ' The count is used as the last index, because arrays are sized and looped 0 To count. So
        ' -1 means no rows.
        wUsageGuidePrint_Cnt = -1
        iconConfig.KeyD_Config.M90_configname = "UsageGuidePrint"

        '----------------------------------------------------------------
        ' 設定データ(UsageGuidePrint)ヘッダー部の読込み
        '----------------------------------------------------------------
        If iconConfig.ConfigSelect("14", iconConfig.KeyD_Config, "") <> "NG" Then
            wUsageGuidePrint_Cnt = iconConfig.GetConfig_Cnt()
            ReDim wUsageGuidePrint(wUsageGuidePrint_Cnt)

            For w_idx As Integer = 0 To wUsageGuidePrint_Cnt
                wUsageGuidePrint(w_idx) = iconConfig.Get_Back_Config(w_idx)
            Next
        Else
            MsgBox("設定データ(UsageGuidePrint)がありません。処理を終了します。", MsgBoxStyle.OkOnly, "設定データエラー")
            iconConfig = Nothing
            Return
        End If

        ' Only row 0 is used, as the layout header. Its M90_yobi fields hold numbers as text, and
        ' Val turns empty or non-numeric text into 0.
        If wUsageGuidePrint_Cnt >= 0 Then
            wSheet = Val(wUsageGuidePrint(0).M90_yobi1)
            wRetu = Val(wUsageGuidePrint(0).M90_yobi2)
            wIssueNo = Trim(wUsageGuidePrint(0).M90_yobi3)
            wFontSize = Val(wUsageGuidePrint(0).M90_yobi4)
            wTitle1 = wUsageGuidePrint(0).M90_yobi5
            wTitle2 = wUsageGuidePrint(0).M90_yobi6
            wTitle3 = wUsageGuidePrint(0).M90_yobi7
            wTitle4 = wUsageGuidePrint(0).M90_yobi8
            wTitle5 = wUsageGuidePrint(0).M90_yobi9
            wStline = Val(wUsageGuidePrint(0).M90_yobi10)
            wR_Idx = Val(wUsageGuidePrint(0).M90_yobi11)
            wC_Idx = wUsageGuidePrint(0).M90_yobi12
            ' Col_Cnt is the shared number of icon slots per grid row. Excel_UsageGuidePrint sets
            ' and uses it too.
            Col_Cnt = Val(wUsageGuidePrint(0).M90_yobi13)

            ' Each title field holds entries separated by "|". Split turns each field into an
            ' array, which is stored in the class-level Icon1_Col..Icon5_Col fields.
            Icon1_Col = wTitle1.Split("|")
            Icon2_Col = wTitle2.Split("|")
            Icon3_Col = wTitle3.Split("|")
            Icon4_Col = wTitle4.Split("|")
            Icon5_Col = wTitle5.Split("|")
            wr_col = wC_Idx.Split("|")
        Else
            MsgBox("設定データ(UsageGuidePrint)がありません。処理を終了します。", MsgBoxStyle.OkOnly, "設定データエラー")
            iconConfig = Nothing
            Return
        End If
#Disable Warning IDE0059 ' 値の不必要な代入
        iconConfig = Nothing
#Enable Warning IDE0059 ' 値の不必要な代入

        ReDim wCol(UBound(Icon1_Col))

        ' icon_cnt is the 1-based slot within the current grid row, and r_idx is the sheet row,
        ' starting at PrintPos.
        Dim icon_cnt As Integer = 1
        Dim r_idx As Integer
        r_idx = PrintPos

        ' The upper bound is inclusive, so TargetIcon_cnt is the last index, not a count.
        ' wDeviceInf is set for each icon before the two helpers are called.
        For i As Integer = 0 To TargetIcon_cnt
            wDeviceInf = TargetIcon(i)
            Pf_Icon_InfSet(r_idx, icon_cnt, wDeviceInf)
            Pf_Icon_Set(r_idx, wr_col, wStline, wR_Idx)

            icon_cnt = icon_cnt + 1
            ' The row wraps after Col_Cnt slots. With Col_Cnt = 3 and PrintPos = 5, icons 0..2
            ' land on row 5 in slots 1..3, and icon 3 moves to row 6, slot 1. There is no
            ' page-bottom check here.
            If icon_cnt > Col_Cnt Then
                icon_cnt = 1
                r_idx += 1
            End If

        Next

    End Sub
#End Region

#Region "Excelデータ設定"
    '
    '   機能      : Excelテンプレート【アイコン凡例】にExcel置き換え項目を置き換えする
    '
    '   返り値    : String   -> OK/ NG　
    '
    '   機能説明  : 
    '
    '   備考      : 
    '

    '----------------------------------------------------------------------------------
    '    Excelデータ設定
    '----------------------------------------------------------------------------------
    Public Function Excel_UsageGuidePrint(ByVal Printer As String, ByVal DeviceChange As String) As String
        ' The result stays "NG" for missing settings, a user cancel or a missing template. It only
        ' becomes "OK" at the end, when no exception was caught.
        Excel_UsageGuidePrint = "NG"
#Disable Warning IDE0090 ' 'New CSDevClassLib.ClassConfig()' は簡略化できます
        Dim usageConfig As New ClassConfig
#Enable Warning IDE0090 ' 'New CSDevClassLib.ClassConfig()' は簡略化できます
        Dim ExecFlg As String
        Dim Target_FileName As String
        Dim Target_Path As String
        Dim FullPath As String
        Dim PasteFile As System.IO.FileInfo
        Dim wPasteFile As String
        Dim wColPos As Integer

        Dim wFontName As String = ""
        Dim wFontSize As Decimal
        Dim wRow As Integer
        Dim wRowHeight As Integer
        Dim wTitle1 As String
        Dim wTitle2 As String
        Dim wTitle3 As String
        Dim wTitle4 As String
        Dim wTitle5 As String
        Dim wStline As Integer
        Dim wR_Idx As Integer
        Dim wC_Idx As String

        Dim wColcnt As Short
        Dim wr_col As String() = Nothing
        Dim wCol As String()

        Dim wWork As String()
        Dim wR_Idx_Out As Integer
        Dim i As Integer
        Dim i_icon1 As Integer = 0
        Dim i_icon2 As Integer = 0
        Dim i_Colcnt As Integer = 0
        Dim wRow_org As Integer
        Dim Send_DeviceChange As String
        Dim wChangeFlg As Integer

        Icon1_Col = Nothing
        Icon2_Col = Nothing
        Icon3_Col = Nothing
        Icon4_Col = Nothing
        Icon5_Col = Nothing

        ' 設定データの取得
        wDeviceIcon_Cnt = -1
        wDeviceIcon2_Cnt = -1
        usageConfig.KeyD_Config.M90_configname = "DevIcon"

        ' DevIcon rows are split by M90_yobi1. "1" and "2" rows go to wDeviceIcon as grid icons,
        ' and each "2" row also records its M90_yobi3 in wWork as a group key. "3" rows go to
        ' wDeviceIcon2 as sub-list icons, and rows with any other value are dropped. All three
        ' arrays are sized for the full row count, so no partition can overflow.
        If usageConfig.ConfigSelect("16", usageConfig.KeyD_Config, "") <> "NG" Then
            wDeviceIcon_Cnt = usageConfig.GetConfig_Cnt()
            wDeviceIcon2_Cnt = usageConfig.GetConfig_Cnt()
            ReDim wDeviceIcon(wDeviceIcon_Cnt)
            ReDim wDeviceIcon2(wDeviceIcon2_Cnt)
            ReDim wWork(wDeviceIcon_Cnt)

            For w_idx As Integer = 0 To wDeviceIcon_Cnt
                Select Case usageConfig.Get_Back_Config(w_idx).M90_yobi1

                    Case "1"
                        wDeviceIcon(i_icon1) = usageConfig.Get_Back_Config(w_idx)
                        i_icon1 += 1

                    Case "2"
                        wDeviceIcon(i_icon1) = usageConfig.Get_Back_Config(w_idx)
                        wWork(i_Colcnt) = wDeviceIcon(i_icon1).M90_yobi3
                        i_icon1 += 1
                        i_Colcnt += 1

                    Case "3"

                        wDeviceIcon2(i_icon2) = usageConfig.Get_Back_Config(w_idx)
                        i_icon2 += 1

                End Select
            Next
            ' The counts are reset to the last filled index. For example, 10 rows with 6 of type
            ' 1/2 and 4 of type 3 give 5 and 3. Unfilled tail slots are never looped over.
            wDeviceIcon_Cnt = i_icon1 - 1
            wDeviceIcon2_Cnt = i_icon2 - 1

            ' wColcnt is the last index of the group keys. It is -1 when there are no "2" rows,
            ' which skips the sub-list loop.
            wColcnt = i_Colcnt - 1
        Else
            MsgBox("設定データ(DevIcon)がありません。処理を終了します。", MsgBoxStyle.OkOnly, "設定データエラー")
            usageConfig = Nothing
            GoTo Excel_Exit
        End If

        ' The same reader is reused for the layout header after the DevIcon rows have been copied
        ' out.
        wUsageGuidePrint_Cnt = -1
        usageConfig.KeyD_Config.M90_configname = "UsageGuidePrint"

        '----------------------------------------------------------------
        ' 設定データ(UsageGuidePrint)ヘッダー部の読込み
        '----------------------------------------------------------------
        If usageConfig.ConfigSelect("14", usageConfig.KeyD_Config, "") <> "NG" Then
            wUsageGuidePrint_Cnt = usageConfig.GetConfig_Cnt()
            ReDim wUsageGuidePrint(wUsageGuidePrint_Cnt)

            For w_idx As Integer = 0 To wUsageGuidePrint_Cnt
                wUsageGuidePrint(w_idx) = usageConfig.Get_Back_Config(w_idx)
            Next
        Else
            MsgBox("設定データ(UsageGuidePrint)がありません。処理を終了します。", MsgBoxStyle.OkOnly, "設定データエラー")
            usageConfig = Nothing
            GoTo Excel_Exit
        End If


        ' In this method M90_yobi1..4 are read as start row, row height, font name and font size.
        ' Icon_Add reads the same fields into differently named variables, while fields 5 to 13
        ' are read the same way in both.
        If wUsageGuidePrint_Cnt >= 0 Then
            wRow = Val(wUsageGuidePrint(0).M90_yobi1)
            wRowHeight = Val(wUsageGuidePrint(0).M90_yobi2)
            wFontName = Trim(wUsageGuidePrint(0).M90_yobi3)
            wFontSize = Val(wUsageGuidePrint(0).M90_yobi4)
            wTitle1 = wUsageGuidePrint(0).M90_yobi5
            wTitle2 = wUsageGuidePrint(0).M90_yobi6
            wTitle3 = wUsageGuidePrint(0).M90_yobi7
            wTitle4 = wUsageGuidePrint(0).M90_yobi8
            wTitle5 = wUsageGuidePrint(0).M90_yobi9
            wStline = Val(wUsageGuidePrint(0).M90_yobi10)
            wR_Idx = Val(wUsageGuidePrint(0).M90_yobi11)
            wC_Idx = wUsageGuidePrint(0).M90_yobi12

            Col_Cnt = Val(wUsageGuidePrint(0).M90_yobi13)

            Icon1_Col = wTitle1.Split("|")
            Icon2_Col = wTitle2.Split("|")
            Icon3_Col = wTitle3.Split("|")
            Icon4_Col = wTitle4.Split("|")
            Icon5_Col = wTitle5.Split("|")
            wr_col = wC_Idx.Split("|")
        Else
            MsgBox("設定データ(UsageGuidePrint)がありません。処理を終了します。", MsgBoxStyle.OkOnly, "設定データエラー")
            usageConfig = Nothing
            GoTo Excel_Exit
        End If
#Disable Warning IDE0059 ' 値の不必要な代入
        usageConfig = Nothing
#Enable Warning IDE0059 ' 値の不必要な代入

#Disable Warning IDE0090 ' 'New ClassCommon()' は簡略化できます
        Dim common As New ClassCommon
#Enable Warning IDE0090 ' 'New ClassCommon()' は簡略化できます

        '----------------------------------------------------------------
        '   Excelテンプレートファイル Open
        '----------------------------------------------------------------
        Target_FileName = "アイコン凡例.xlsx"
        ' Choosing Cancel skips to the end and returns "NG" without starting Excel.
        If MessageBox.Show("この処理「凡例Output」を行うと、" & vbCrLf & _
                           "Excelを起動して【" & Target_FileName & "】にデータを出力します。" & vbCrLf _
                           & vbCrLf _
                           & "", "処理確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.OK Then


            ExecFlg = "OK"
            wPasteFile = ""
            ' 資料フォルダ パスの取得
            Target_Path = ClassCommon.GetDefault("資料先Path") & ClassCommon.GetDefault("XslPath")
            '
            ' 対象ファイルの存在チェック
            '
            PasteFile = New System.IO.FileInfo(Target_Path & "\" & Target_FileName)
            FullPath = IO.Path.Combine(PasteFile.DirectoryName, PasteFile.Name)

            ' A missing template returns "NG" before Excel starts, so no COM cleanup is needed on
            ' this path.
            If PasteFile.Exists = False Then
                MsgBox("【" & Target_FileName & "】がありません。" & vbCrLf & "処理を中止します。", MsgBoxStyle.OkOnly, "処理結果")
                GoTo Excel_Exit
            End If
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ReDim wCol(UBound(Icon1_Col))
            Try
                ' Excel is kept hidden with alerts turned off so that no prompt blocks the
                ' automation. Its members are resolved at run time.
                objExcel = CreateObject("Excel.Application")
                wPasteFile = IO.Path.GetFullPath(FullPath)   ' 起動ファイル
                objExcel.Visible = False  'Excelを見せない
                objExcel.DisplayAlerts = False    '警告メッセージを出さない
                objWorkBooks = objExcel.Workbooks
                ' The template is opened in place. It is closed without saving in Finally, so the
                ' file on disk keeps its original contents.
                objWorkBook = objWorkBooks.Open(wPasteFile)   ' ワークブック操作

                objSheet = objWorkBook.Sheets(1)  '凡例シート
                objSheet.activate()              'シートをアクティブに
                '既にデータが入っていれば削除
                objWorkBook.Sheets(1).cells.ClearContents()

                ' 行の高さ設定
                objSheet.Rows.RowHeight = wRowHeight

                ' フォント設定
                objSheet.Cells.Font.Name = wFontName

                ' フォントサイズ設定
                objSheet.Cells.Font.Size = wFontSize

                ' Page = 0 means no page exists yet. The first UsageGuidePrint_NewPage(0) call
                ' creates the template copy and sets Page to 1, and Page > 0 later decides whether
                ' to preview or print.
                cnt = 0
                'ページ数
                Stline = 1
                Page = 0

                ' DeviceChange "0" outputs every group in order 1..5. Any other value outputs only
                ' the group equal to Val(DeviceChange), so "3" outputs group 3 only. Group 5
                ' passes this filter but has no branch below, so nothing is written for it.
                For int_devcng As Integer = 1 To 5
                    Select Case True
                        Case Trim(DeviceChange) = "0"
                            Send_DeviceChange = "OK"

                        Case Val(DeviceChange) = int_devcng
                            Send_DeviceChange = "OK"
                        Case Else
                            Send_DeviceChange = "NG"
                    End Select


                    If Send_DeviceChange = "OK" Then
                        ' wChangeFlg makes each group that has grid icons start a new page at its
                        ' first match.
                        wChangeFlg = 0
                        Select Case int_devcng
                            Case 1, 2, 3, 4

                                'アイコン名称と取得件数セット
                                'アイコンデータ読込み
                                For i = 0 To wDeviceIcon_Cnt
                                    If Val(wDeviceIcon(i).M90_devicechange) = int_devcng Then
                                        If wChangeFlg = 0 Then
                                            UsageGuidePrint_NewPage(Page)
                                            cnt = 0
                                            wRow_org = Stline
                                            wColPos = 1
                                            wChangeFlg = 1
                                        End If
                                        wDeviceInf = wDeviceIcon(i)
                                        ' A grid icon goes at row wRow_org + cnt, slot wColPos.
                                        ' After Col_Cnt slots the row advances, and a row past
                                        ' Page * 頁行 (the current page's last row) starts a new
                                        ' page, with cnt restarting at 0 from its first row
                                        ' Stline.
                                        Pf_Icon_InfSet(wRow_org + cnt, wColPos, wDeviceInf)
                                        Pf_Icon_Set(wRow_org + cnt, wr_col, wStline, wR_Idx)

                                        wColPos += 1
                                        If wColPos > Col_Cnt Then
                                            wColPos = 1
                                            cnt = cnt + 1
                                            ' For example, with 頁行 = 40 and Page = 1, row 41
                                            ' triggers page 2, whose first row Stline becomes 41.
                                            If wRow_org + cnt > (Page * 頁行) Then
                                                UsageGuidePrint_NewPage(Page)
                                                cnt = 0
                                                wRow_org = Stline
                                            End If
                                        End If
                                    End If

                                Next
                                ''今回はタイトル無し
                                ''アイコン2 タイトル
                                ''列情報セット

                                If wColPos = 1 Then
                                    cnt = cnt + 1
                                Else
                                    cnt = cnt + 2
                                End If

                                If wRow_org + cnt > (Page * 頁行) Then
                                    UsageGuidePrint_NewPage(Page)
                                    cnt = 0
                                    wRow_org = Stline
                                End If

                                wColPos = 1

                                ' wR_Idx_Out holds the row after the tallest column in the current
                                ' band of sub-list columns.
                                wR_Idx_Out = 0

                                ' For each group key, the type-3 icons of the same group whose
                                ' M90_value equals the key after RTrim are stacked downward in one
                                ' column, starting at wRow_org + cnt.
                                For i_icon1 = 0 To wColcnt

                                    wRow = wRow_org + cnt

                                    For i_icon2 = 0 To wDeviceIcon2_Cnt
                                        If Val(wDeviceIcon2(i_icon2).M90_devicechange) = int_devcng Then
                                            If RTrim(wWork(i_icon1)) = RTrim(wDeviceIcon2(i_icon2).M90_value) Then
                                                wDeviceInf = wDeviceIcon2(i_icon2)
                                                Pf_Icon_InfSet(wRow, wColPos, wDeviceInf)
                                                Pf_Icon_Set(wRow, wr_col, wStline, wR_Idx)
                                                wRow += 1
                                                ' If a column runs past the page bottom, a new page
                                                ' starts. Stacking continues from that page's first
                                                ' row in slot 1, and the band's height tracking
                                                ' starts over.
                                                If wRow > (Page * 頁行) Then
                                                    UsageGuidePrint_NewPage(Page)
                                                    wRow = Stline
                                                    wRow_org = Stline
                                                    cnt = 0
                                                    wColPos = 1
                                                    wR_Idx_Out = 0
                                                End If
                                            End If

                                        End If

                                    Next
                                    ' Only keys that produced at least one icon take a column
                                    ' slot, so empty keys leave no gap.
                                    If wRow > (wRow_org + cnt) Then
                                        If wR_Idx_Out < wRow Then
                                            wR_Idx_Out = wRow
                                        End If

                                        wColPos = wColPos + 1
                                        If wColPos > Col_Cnt Then
                                            wColPos = 1
                                            ' The next band starts one blank row below the tallest
                                            ' column. For example, wRow_org = 1 and cnt = 3 with
                                            ' columns ending at wRow 6 and 8 give wR_Idx_Out = 8
                                            ' and cnt = 8, so the next band starts at row 9 and
                                            ' row 8 stays blank.
                                            cnt = wR_Idx_Out - wRow_org + 1
                                            wR_Idx_Out = 0
                                            If wRow_org + cnt > (Page * 頁行) Then
                                                UsageGuidePrint_NewPage(Page)
                                                cnt = 0
                                                wRow_org = Stline
                                            End If
                                        End If

                                    End If
                                Next

                        End Select
                    End If

                Next

                ' Page is only raised by UsageGuidePrint_NewPage, so 0 here means no page was ever
                ' created.
                If Page > 0 Then

                    '印刷関連
                    With objSheet
                        ' An empty Printer shows Excel and opens a preview of the sheet, and "1"
                        ' prints it directly. Any other value does neither.
                        Select Case Printer
                            Case ""  'プレビュー
                                objExcel.Visible = True  'Excelを見せる

                                .PrintPreview()                      '現在のシートをプレビュー
                            Case "1"  '印刷
                                .PrintOut()
                        End Select
                    End With
                Else
                    MsgBox("印刷するデータがありません。", MsgBoxStyle.OkOnly, "凡例Output")
                End If


            Catch ex As Exception
                ' Any failure is shown to the user and makes the result non-OK. The Finally
                ' cleanup still runs.
                MsgBox(ex.Message)
                ExecFlg = "ERR"
            Finally

                ' Each COM reference held in a class field is released and set to Nothing,
                ' workbook first and application last, so the next call starts clean. Quit and
                ' GC.Collect let the Excel process end once no references remain.
                If Not IsNothing(objWorkBook) Then
                    'Workbookを閉じる
                    objWorkBook.Close(False)
                    If IsComObject(objWorkBook) Then ReleaseComObject(objWorkBook)
                    objWorkBook = Nothing
                End If

                If Not IsNothing(objWorkBooks) Then
                    If IsComObject(objWorkBooks) Then ReleaseComObject(objWorkBooks)
                    objWorkBooks = Nothing
                End If

                If Not IsNothing(objSheet) Then
                    If IsComObject(objSheet) Then ReleaseComObject(objSheet)
                    objSheet = Nothing
                End If

                If Not IsNothing(objShape) Then
                    If IsComObject(objShape) Then ReleaseComObject(objShape)
                    objShape = Nothing
                End If

                If Not IsNothing(objShapes) Then
                    If IsComObject(objShapes) Then ReleaseComObject(objShapes)
                    objShapes = Nothing
                End If

                If Not IsNothing(objRange) Then
                    If IsComObject(objRange) Then ReleaseComObject(objRange)
                    objRange = Nothing
                End If

                If Not IsNothing(objRows) Then
                    If IsComObject(objRows) Then ReleaseComObject(objRows)
                    objRows = Nothing
                End If

                If Not IsNothing(objExcel) Then
                    'Excelを終了する
                    objExcel.Quit()
                    If IsComObject(objExcel) Then ReleaseComObject(objExcel)
                    objExcel = Nothing
                End If

                'ガベージ コレクション
                GC.Collect()

            End Try
            '
            Cursor.Current = System.Windows.Forms.Cursors.Default
            ' "OK" also covers the case where no data was found and only a message was shown.
            If ExecFlg = "OK" Then
                Excel_UsageGuidePrint = "OK"
            End If
        End If
        '
Excel_Exit:
        '
    End Function
#End Region

#Region "【アイコン凡例】ワークシートコピー"
    '
    '   機能      : 【アイコン凡例】のワークシートをコピーしてを出力する
    '
    '   返り値    : なし
    '
    '   機能説明  : 
    '
    '   備考      : 
    '
    '----------------------------------------------------------------------------------
    '    【アイコン凡例】ワークシートコピー
    '----------------------------------------------------------------------------------
    Public Sub UsageGuidePrint_NewPage(ByVal ParaIdx As Integer)
        ' Call this with 0 once before any other value. It copies the cleared first sheet after
        ' itself, so Sheets(2) becomes the one-page template, and it sets Page to 1 without moving
        ' Stline.
        If ParaIdx = 0 Then
            '【アイコン凡例】ワークシートコピー
            objSheet = objWorkBook.Sheets(1)
            objSheet.copy(, objSheet)
            ' objSheet is pointed back at the first sheet, which receives all output.
            objSheet = objWorkBook.Sheets(1)
            Page = 1
        Else
            '先にコピーしているオリジナルのシート構成を作っている
            Stline = Stline + 頁行

            ' オリジナルシートの行コピー
            objRange = objSheet.Range("A" & Stline)
            ' A page break is placed at the new page's first row, so each block prints on its own
            ' page.
            objRange.PageBreak = 垂直改頁


            objSheet = objWorkBook.Sheets(2)
            ' シート②にコピー元をコピー
            objRows = objSheet.Rows("1:" & 頁行)
            objRows.Copy()

            objSheet = objWorkBook.Sheets(1)
            ' オリジナルシート行の貼り付け
            objRange = objSheet.Range("A" & Stline)
            objSheet.Paste(objRange)

            ' 印刷範囲の無効化
            objSheet.PageSetup.PrintArea = ""

            ' Page * 頁行 is now the last row of the new page, which is the bound the callers test
            ' against.
            Page = Page + 1
        End If

    End Sub

#End Region

End Class
