''' <summary>
''' 設定マスタ（M90_Config）クラス。ClassTemplate（M91_Template）と同じ形で、読込のたびに Back_Config を
''' 詰め直し、Config_Cnt に最後の添字を置く（-1 は 0 件）。呼出しごとに接続を開いて閉じる。
''' </summary>
Public Class ClassConfig
    Private lstrSQL As String
    Private lobjConfig As ADODB.Recordset

    Private cnn As ADODB.Connection
    Private HiKg As String
    Private HiKan As String

    Public Structure TYPE_Config
        Dim M90_configname As String    '設定ファイル名
        Dim M90_number As String        '設定項目No
        Dim M90_value As String         '設定値
        Dim M90_remarks As String       '備考
        Dim M90_devicechange As String
        Dim M90_yobi1 As String
        Dim M90_yobi2 As String
        Dim M90_yobi3 As String
        Dim M90_yobi4 As String
        Dim M90_yobi5 As String
        Dim M90_yobi6 As String
        Dim M90_yobi7 As String
        Dim M90_yobi8 As String
        Dim M90_yobi9 As String
        Dim M90_yobi10 As String
        Dim M90_yobi11 As String
        Dim M90_yobi12 As String
        Dim M90_yobi13 As String
        Dim M90_yobi14 As String
        Dim M90_yobi15 As String
        Dim M90_yobi16 As String
        Dim M90_yobi17 As String
        Dim M90_yobi18 As String
        Dim M90_yobi19 As String
        Dim M90_yobi20 As String
        Dim M90_yobi21 As String
        Dim M90_yobi22 As String
        Dim M90_yobi23 As String
        Dim M90_yobi24 As String
        Dim M90_yobi25 As String
        Dim M90_yobi26 As String
        Dim M90_yobi27 As String
        Dim M90_yobi28 As String
        Dim M90_yobi29 As String
        Dim M90_yobi30 As String
        Dim M90_yobi31 As String
        Dim M90_yobi32 As String
        Dim M90_yobi33 As String
        Dim M90_yobi34 As String
        Dim M90_yobi35 As String
        Dim M90_yobi36 As String
        Dim M90_yobi37 As String
        Dim M90_yobi38 As String
        Dim M90_yobi39 As String
        Dim M90_yobi40 As String
        Dim M90_yobi41 As String
        Dim M90_yobi42 As String
        Dim M90_yobi43 As String
        Dim M90_yobi44 As String
        Dim M90_yobi45 As String
    End Structure
    Private Back_Config() As TYPE_Config
    Public KeyD_Config As TYPE_Config
    Private Config_Cnt As Short  '件数

    '設定Arrayの並び：configname, number, value, remarks, devicechange, yobi1～yobi45
    Private Const ps_Yobi1 As Integer = 5
    Private 設定Field() As Object

    Sub New()
        lobjConfig = New ADODB.Recordset
        ReDim 設定Field(ps_Yobi1 + 44)
        設定Field(0) = "configname"
        設定Field(1) = "number"
        設定Field(2) = "value"
        設定Field(3) = "remarks"
        設定Field(4) = "devicechange"
        For icnt As Integer = 1 To 45
            設定Field(ps_Yobi1 + icnt - 1) = "yobi" & icnt
        Next
    End Sub
    Public Function GetConfig_Cnt() As Short
        Return (Config_Cnt)
    End Function
    Public Function GetRecordCount() As Integer
        Return (Config_Cnt + 1)
    End Function
    Public Function Get_Back_Config(Optional ByVal i As Short = 0) As TYPE_Config
        Return (Back_Config(i))
    End Function

    ''' <summary>
    ''' "NG" when no row is found or the read fails; otherwise the value of the last row read.
    ''' </summary>
    Public Function ConfigSelect(ByVal R_Mode As String, ByVal KeyD_Config As TYPE_Config, Optional ByVal w_deviceChange As String = "") As String
        Dim w_cnt As Short
        Dim 設定Array(,) As Object
        Dim clsDB As ClassDB = New ClassDB
        Call clsDB.DB_Connect(cnn, HiKg, HiKan) '設定マスタオープン

        ConfigSelect = "NG"
        Erase Back_Config
        Config_Cnt = -1

        Dim w_params As New List(Of Object)
        lstrSQL = "select * from M90_Config "
        Select Case R_Mode
            Case "10"   'configname ,numberが完全一致
                lstrSQL &= " Where configname = ? AND number = ?"
                w_params.Add(KeyD_Config.M90_configname)
                w_params.Add(Val(KeyD_Config.M90_number))
            Case "14"   'configname 指定 number順
                lstrSQL &= " Where configname = ? Order by number"
                w_params.Add(KeyD_Config.M90_configname)
            Case "15"   'デバイス名指定
                lstrSQL &= " Where configname = ?"
                w_params.Add(KeyD_Config.M90_configname)
                If (w_deviceChange <> "") Then
                    lstrSQL &= " and devicechange = ?"
                    w_params.Add(w_deviceChange)
                End If
                lstrSQL &= " Order by value ,number"
            Case "16"   'configname 前方一致
                lstrSQL &= " Where configname LIKE ? Order by number ,line"
                w_params.Add(KeyD_Config.M90_configname & "%")
        End Select

        Try
            lobjConfig.Open(clsDB.NewCommand(cnn, lstrSQL, w_params.ToArray), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If lobjConfig.EOF Then
                lobjConfig.Close()
                GoTo EndProc        'return は使わない
            End If
            設定Array = lobjConfig.GetRows(-1, , 設定Field)
            lobjConfig.Close()
        Catch ex As Exception
            MsgBox("設定マスタが参照できません。" & vbCrLf &
                   "設定マスタを確認して下さい。")
            GoTo EndProc        'return は使わない
        End Try

        For w_cnt = 0 To UBound(設定Array, 2)
            ReDim Preserve Back_Config(w_cnt)
            With Back_Config(w_cnt)
                .M90_configname = Type_Null(設定Array(0, w_cnt))
                .M90_number = Type_Null(設定Array(1, w_cnt))
                .M90_value = Type_Null(設定Array(2, w_cnt))
                .M90_remarks = Type_Null(設定Array(3, w_cnt))
                .M90_devicechange = Type_Null(設定Array(4, w_cnt))
                .M90_yobi1 = Type_Null(設定Array(ps_Yobi1 + 0, w_cnt))
                .M90_yobi2 = Type_Null(設定Array(ps_Yobi1 + 1, w_cnt))
                .M90_yobi3 = Type_Null(設定Array(ps_Yobi1 + 2, w_cnt))
                .M90_yobi4 = Type_Null(設定Array(ps_Yobi1 + 3, w_cnt))
                .M90_yobi5 = Type_Null(設定Array(ps_Yobi1 + 4, w_cnt))
                .M90_yobi6 = Type_Null(設定Array(ps_Yobi1 + 5, w_cnt))
                .M90_yobi7 = Type_Null(設定Array(ps_Yobi1 + 6, w_cnt))
                .M90_yobi8 = Type_Null(設定Array(ps_Yobi1 + 7, w_cnt))
                .M90_yobi9 = Type_Null(設定Array(ps_Yobi1 + 8, w_cnt))
                .M90_yobi10 = Type_Null(設定Array(ps_Yobi1 + 9, w_cnt))
                .M90_yobi11 = Type_Null(設定Array(ps_Yobi1 + 10, w_cnt))
                .M90_yobi12 = Type_Null(設定Array(ps_Yobi1 + 11, w_cnt))
                .M90_yobi13 = Type_Null(設定Array(ps_Yobi1 + 12, w_cnt))
                .M90_yobi14 = Type_Null(設定Array(ps_Yobi1 + 13, w_cnt))
                .M90_yobi15 = Type_Null(設定Array(ps_Yobi1 + 14, w_cnt))
                .M90_yobi16 = Type_Null(設定Array(ps_Yobi1 + 15, w_cnt))
                .M90_yobi17 = Type_Null(設定Array(ps_Yobi1 + 16, w_cnt))
                .M90_yobi18 = Type_Null(設定Array(ps_Yobi1 + 17, w_cnt))
                .M90_yobi19 = Type_Null(設定Array(ps_Yobi1 + 18, w_cnt))
                .M90_yobi20 = Type_Null(設定Array(ps_Yobi1 + 19, w_cnt))
                .M90_yobi21 = Type_Null(設定Array(ps_Yobi1 + 20, w_cnt))
                .M90_yobi22 = Type_Null(設定Array(ps_Yobi1 + 21, w_cnt))
                .M90_yobi23 = Type_Null(設定Array(ps_Yobi1 + 22, w_cnt))
                .M90_yobi24 = Type_Null(設定Array(ps_Yobi1 + 23, w_cnt))
                .M90_yobi25 = Type_Null(設定Array(ps_Yobi1 + 24, w_cnt))
                .M90_yobi26 = Type_Null(設定Array(ps_Yobi1 + 25, w_cnt))
                .M90_yobi27 = Type_Null(設定Array(ps_Yobi1 + 26, w_cnt))
                .M90_yobi28 = Type_Null(設定Array(ps_Yobi1 + 27, w_cnt))
                .M90_yobi29 = Type_Null(設定Array(ps_Yobi1 + 28, w_cnt))
                .M90_yobi30 = Type_Null(設定Array(ps_Yobi1 + 29, w_cnt))
                .M90_yobi31 = Type_Null(設定Array(ps_Yobi1 + 30, w_cnt))
                .M90_yobi32 = Type_Null(設定Array(ps_Yobi1 + 31, w_cnt))
                .M90_yobi33 = Type_Null(設定Array(ps_Yobi1 + 32, w_cnt))
                .M90_yobi34 = Type_Null(設定Array(ps_Yobi1 + 33, w_cnt))
                .M90_yobi35 = Type_Null(設定Array(ps_Yobi1 + 34, w_cnt))
                .M90_yobi36 = Type_Null(設定Array(ps_Yobi1 + 35, w_cnt))
                .M90_yobi37 = Type_Null(設定Array(ps_Yobi1 + 36, w_cnt))
                .M90_yobi38 = Type_Null(設定Array(ps_Yobi1 + 37, w_cnt))
                .M90_yobi39 = Type_Null(設定Array(ps_Yobi1 + 38, w_cnt))
                .M90_yobi40 = Type_Null(設定Array(ps_Yobi1 + 39, w_cnt))
                .M90_yobi41 = Type_Null(設定Array(ps_Yobi1 + 40, w_cnt))
                .M90_yobi42 = Type_Null(設定Array(ps_Yobi1 + 41, w_cnt))
                .M90_yobi43 = Type_Null(設定Array(ps_Yobi1 + 42, w_cnt))
                .M90_yobi44 = Type_Null(設定Array(ps_Yobi1 + 43, w_cnt))
                .M90_yobi45 = Type_Null(設定Array(ps_Yobi1 + 44, w_cnt))
                ConfigSelect = .M90_value
            End With
        Next
        Config_Cnt = w_cnt - 1

EndProc:
        Call clsDB.DB_Disconnect(cnn) '切断
        clsDB = Nothing

    End Function

    ''' <summary>
    ''' すべての項目を "" にする。
    ''' </summary>
    Public Sub ConfigClear(ByRef DataName As TYPE_Config)
        DataName.M90_configname = ""
        DataName.M90_number = ""
        DataName.M90_value = ""
        DataName.M90_remarks = ""
        DataName.M90_devicechange = ""
        DataName.M90_yobi1 = ""
        DataName.M90_yobi2 = ""
        DataName.M90_yobi3 = ""
        DataName.M90_yobi4 = ""
        DataName.M90_yobi5 = ""
        DataName.M90_yobi6 = ""
        DataName.M90_yobi7 = ""
        DataName.M90_yobi8 = ""
        DataName.M90_yobi9 = ""
        DataName.M90_yobi10 = ""
        DataName.M90_yobi11 = ""
        DataName.M90_yobi12 = ""
        DataName.M90_yobi13 = ""
        DataName.M90_yobi14 = ""
        DataName.M90_yobi15 = ""
        DataName.M90_yobi16 = ""
        DataName.M90_yobi17 = ""
        DataName.M90_yobi18 = ""
        DataName.M90_yobi19 = ""
        DataName.M90_yobi20 = ""
        DataName.M90_yobi21 = ""
        DataName.M90_yobi22 = ""
        DataName.M90_yobi23 = ""
        DataName.M90_yobi24 = ""
        DataName.M90_yobi25 = ""
        DataName.M90_yobi26 = ""
        DataName.M90_yobi27 = ""
        DataName.M90_yobi28 = ""
        DataName.M90_yobi29 = ""
        DataName.M90_yobi30 = ""
        DataName.M90_yobi31 = ""
        DataName.M90_yobi32 = ""
        DataName.M90_yobi33 = ""
        DataName.M90_yobi34 = ""
        DataName.M90_yobi35 = ""
        DataName.M90_yobi36 = ""
        DataName.M90_yobi37 = ""
        DataName.M90_yobi38 = ""
        DataName.M90_yobi39 = ""
        DataName.M90_yobi40 = ""
        DataName.M90_yobi41 = ""
        DataName.M90_yobi42 = ""
        DataName.M90_yobi43 = ""
        DataName.M90_yobi44 = ""
        DataName.M90_yobi45 = ""
    End Sub

    ''' <summary>
    ''' 列設定の読出し。0 行目は全体の設定で、1～rowCnt 行目が 1 列ずつの設定になっている。
    ''' result(i) に i 行目の itemName の値を入れる（result(0) と result(rowCnt + 1) は空）。
    ''' 項目名と列："No"→number、"Col"→yobi1、"Wd"→yobi2、"使用"→yobi3、"Ttl"→yobi4、"値"→yobi5、
    ''' "入力"→yobi6、"配置"→yobi7。
    ''' </summary>
    Public Sub Row_ConfigStr(ByVal configName As String, ByVal rowCnt As Integer, ByVal rows() As TYPE_Config,
                             ByVal itemName As String, ByRef result() As String, Optional ByVal blankValue As String = "")
        ReDim result(rowCnt + 1)
        For i As Integer = 0 To rowCnt + 1
            result(i) = blankValue
        Next
        For i As Integer = 1 To rowCnt
            Dim w_value As String = ""
            Select Case itemName
                Case "No" : w_value = rows(i).M90_number
                Case "Col" : w_value = rows(i).M90_yobi1
                Case "Wd" : w_value = rows(i).M90_yobi2
                Case "使用" : w_value = rows(i).M90_yobi3
                Case "Ttl" : w_value = rows(i).M90_yobi4
                Case "値" : w_value = rows(i).M90_yobi5
                Case "入力" : w_value = rows(i).M90_yobi6
                Case "配置" : w_value = rows(i).M90_yobi7
            End Select
            If w_value.Trim <> "" Then result(i) = w_value
        Next
    End Sub

    ''' <summary>
    ''' Row_ConfigStr と同じ値を整数で返す。空欄は blankValue。
    ''' </summary>
    Public Sub Row_ConfigInt(ByVal configName As String, ByVal rowCnt As Integer, ByVal rows() As TYPE_Config,
                             ByVal itemName As String, ByRef result() As Integer, Optional ByVal blankValue As Integer = 0)
        Dim w_str() As String = Nothing
        Row_ConfigStr(configName, rowCnt, rows, itemName, w_str, CStr(blankValue))
        ReDim result(rowCnt + 1)
        For i As Integer = 0 To rowCnt + 1
            result(i) = CInt(Val(w_str(i)))
        Next
    End Sub

    ''' <summary>
    ''' Row_ConfigInt の値を、行番号ではなく各行の列位置（positions(i)）の添字に置いて返す。
    ''' </summary>
    Public Sub Row_ConfigIntCol(ByVal configName As String, ByVal rowCnt As Integer, ByVal rows() As TYPE_Config,
                                ByVal itemName As String, ByVal positions() As Integer, ByRef result() As Integer)
        Dim w_int() As Integer = Nothing
        Row_ConfigInt(configName, rowCnt, rows, itemName, w_int)
        ReDim result(Math.Max(rowCnt + 1, positions.Max))
        For i As Integer = 1 To rowCnt
            If positions(i) >= 0 Then result(positions(i)) = w_int(i)
        Next
    End Sub

    ''' <summary>
    ''' 使用（uses(i) = 1）の列の数を返す。
    ''' </summary>
    Public Function Row_Count(ByVal uses() As Integer, ByVal positions() As Integer, ByVal rowCnt As Integer) As Integer
        Row_Count = 0
        For i As Integer = 1 To rowCnt + 1
            If uses(i) = 1 Then Row_Count += 1
        Next
    End Function

    Private Function Type_Null(ByVal item As Object) As String
        If IsDBNull(item) Then Return ""
        Return CStr(item)
    End Function
End Class
