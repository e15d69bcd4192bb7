' Opens and closes an ADODB connection whose backend is chosen by the DBNAME default: SQL Server
' through Ado_Connect, or an Access file through Mdb_Connect. DB_Connect reads its settings
' through ClassCommon.GetDefault and hands back the connection plus a per-backend pair of
' characters. It reports failure only through the Access path's status flag. Mdb_Connect retries,
' shows message boxes and logs failures through ErrLog. DB_Disconnect must see the same DBNAME
' value to close through the matching routine.
Imports System.IO
Imports System.Net.Dns
Imports System.Windows.Forms

Imports CSDevClassLib

Public Class ClassDB

    ''' <summary>
    ''' 設定マスタを読む検索モード（ClassConfig.ConfigSelect の R_Mode）
    ''' </summary>
    Public Enum DB_Kind
        DB_Kind_ExecPersonMDB = 14
    End Enum

    ''' <summary>
    ''' Returns False only when the MDB branch leaves rtnStatus as "ERR"; the SQLSV branch never
    ''' sets it, so there a failed Open surfaces as an exception from Ado_Connect.
    ''' </summary>
    Public Function DB_Connect(ByRef retCnn As ADODB.Connection, ByRef retHiKg As String,
                                 ByRef retHiKan As String, Optional mdbNameOption As String = "") As Boolean

        Dim noDefVal As String = ClassCommon.GetDefault("DBNAME")
        Dim rtnStatus As String = ""

        Select Case noDefVal.ToUpper
            Case "SQLSV"
                Dim aProv = ClassCommon.GetDefault("ConnecProvider")
                Dim aTyCmp = ClassCommon.GetDefault("ConnecDataTypeCompatibility")
                Dim aDtSrc = ClassCommon.GetDefault("ConnecDataSource")
                Dim aInCat = ClassCommon.GetDefault("ConnecInitialCatalog")
                Dim aUsrID = ClassCommon.GetDefault("ConnecUserID")
                Dim aPsswd = ClassCommon.GetDefault("ConnecPassword")

                Ado_Connect(aProv, aTyCmp, aDtSrc, aInCat, aUsrID, aPsswd, retCnn)

                ' The caller receives ' and - for SQLSV, and # and / for MDB.
                retHiKg = "'"
                retHiKan = "-"
            Case "MDB"
                Dim aMdbPath = ClassCommon.GetDefault("MdbPath")
                Dim aMdbName = ClassCommon.GetDefault("MdbName")
                ' "File:data.mdb" keeps MdbPath and uses data.mdb as the name, "Path:" text is
                ' used as the whole path because MdbPath is cleared, and any other text is looked
                ' up as a default key.
                If mdbNameOption <> "" Then
                    If mdbNameOption.StartsWith("File:") Then
                        aMdbName = mdbNameOption.Replace("File:", "")
                    ElseIf mdbNameOption.StartsWith("Path:") Then
                        aMdbName = mdbNameOption.Replace("Path:", "")
                        aMdbPath = ""
                    Else
                        aMdbName = ClassCommon.GetDefault(mdbNameOption)
                    End If
                End If
                Dim aACEOLEDB = ClassCommon.GetDefault("ACEOLEDB")

                ' Seeding "ERR" is required because Mdb_Connect makes no attempt when the flag
                ' arrives empty.
                rtnStatus = "ERR"
                Mdb_Connect(aMdbPath, aMdbName, retCnn, aACEOLEDB, rtnStatus)

                retHiKg = "#"
                retHiKan = "/"
            Case Else
        End Select

        If rtnStatus = "ERR" Then
            Return False
        Else
            Return True
        End If

    End Function


    Public Sub Mdb_Connect(MdbPath As String, MdbName As String, ByRef _cnn As ADODB.Connection, ACEOLEDB As String, Optional ByRef Mdb_ConnectFlg As String = "ERR")

        _cnn = New ADODB.Connection
        If _cnn Is Nothing Then
            _cnn = New ADODB.Connection
        End If

        Dim filePath As String = ""

        ' Path and name are joined with no separator, so a non-empty MdbPath must end with one.
        filePath = MdbPath & MdbName

        Dim dtStart As DateTime
        Dim waitMs As Double = 0
        ' The first distinct message overwrites the initial empty slot through ReDim Preserve at
        ' index 0, and later distinct messages grow the array, so repeats are logged once.
        Dim errMsgs() As String = {""}
        Dim ix As Integer = 0
        Dim fileNoFind As Boolean = False

        ' At most five attempts; after a success the flag is empty and the check at the top of the
        ' next pass ends the loop.
        For i As Integer = 0 To 4

            If i > 4 Or Mdb_ConnectFlg = "" Then Exit For

            dtStart = Now

            Try
                _cnn.ConnectionString = "Provider=Microsoft.JET.OLEDB.4.0;Data Source=" & filePath & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
                _cnn.Open()
                Mdb_ConnectFlg = ""
            Catch ex As Exception

                Mdb_ConnectFlg = "ERR"

                ' Only the time each failed Open took is added, not the 500 ms sleeps, so five
                ' 2-second failures log 10.000 seconds.
                waitMs += Now.Subtract(dtStart).TotalMilliseconds

                If Not errMsgs.Contains(ex.Message) Then
                    ReDim Preserve errMsgs(ix)
                    errMsgs(ix) = ex.Message
                    ix += 1
                End If

                ' A not-found message shows one error box, stops retrying and, through fileNoFind,
                ' suppresses the final congestion box.
                If ex.Message.Contains("見つかりません") Then
                    MessageBox.Show(ex.Message & vbNewLine & "INIファイルの設定を見直してください。プログラムを終了します。", "DB接続", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    fileNoFind = True
                    Exit For
                End If

                If i = 0 Then
                    MessageBox.Show("ネットワーク混雑により接続が失敗しました。数回リトライします。", "DB接続", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                System.Threading.Thread.Sleep(500)
                Application.DoEvents()

            End Try
        Next

        ' Reaching here with "ERR" means every attempt failed or the file was missing; the
        ' distinct messages are joined with | for the Connect log.
        If Mdb_ConnectFlg = "ERR" Then
            ErrLog(String.Join("|", errMsgs), "Connect", waitMs)
            If fileNoFind = False Then
                MessageBox.Show("ネットワーク混雑により現在接続できません。一旦プログラムを終了します。" & vbNewLine &
"しばらく待ってから再度実行してください。", "DB接続", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

    End Sub


    Public Function Ado_Connect(ConnectPROV As String, ConnectTYPE As String, ConnectHOST As String,
        ConnectDBSR As String, ConnectUSID As String, ConnectPASS As String, ByRef _cnn As ADODB.Connection) As Integer

        Dim ConnectSTRING As String = "Provider=" & ConnectPROV & "DataTypeCompatibility=" & ConnectTYPE
        ConnectSTRING = ConnectSTRING & "Data Source=" & ConnectHOST & "Initial Catalog=" & ConnectDBSR
        ConnectSTRING = ConnectSTRING & "User ID=" & ConnectUSID & "Password=" & ConnectPASS

        ' Always returns 0; a failed Open propagates as an exception.
        Ado_Connect = 0

        _cnn = New ADODB.Connection
        _cnn.ConnectionString = ConnectSTRING
        _cnn.Open()

    End Function


    ''' <summary>
    ''' ? の順に値を渡すコマンドを作る（文字列は adVarWChar、それ以外は adInteger）。
    ''' </summary>
    Public Function NewCommand(ByVal _cnn As ADODB.Connection, ByVal sql As String, ByVal ParamArray values() As Object) As ADODB.Command
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = _cnn
        cmd.CommandText = sql
        ' Values bind in order to the ? placeholders; a String gets a size of at least 1, so an
        ' empty string still has a positive size.
        For Each value As Object In values
            If TypeOf value Is String Then
                cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(value)), value))
            Else
                cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, value))
            End If
        Next
        Return cmd
    End Function


    Public Sub DB_Disconnect(ByRef _cnn As ADODB.Connection)

        ' For a DBNAME other than SQLSV or MDB nothing is closed.
        Dim noDefVal As String = ClassCommon.GetDefault("DBNAME").ToUpper

        Select Case noDefVal
            Case "SQLSV"
                Ado_Disconnect(_cnn)
            Case "MDB"
                Mdb_Disconnect(_cnn)
            Case Else
        End Select

    End Sub


    Public Sub Mdb_Disconnect(_cnn As ADODB.Connection)

        Try
            _cnn.Close()
        Catch ex As Exception
            ' Close failures are rethrown with the original exception as InnerException.
            Throw New Exception("Disconnect Error", ex)
        End Try

    End Sub


    Public Function Ado_Disconnect(_cnn As ADODB.Connection) As Integer

        _cnn.Close()
        _cnn = Nothing
        Ado_Disconnect = 0

    End Function


    ''' <summary>
    ''' Any failure while writing the log is swallowed, so logging never interrupts the connect
    ''' flow.
    ''' </summary>
    Private Sub ErrLog(errMsg As String, Optional mode As String = "", Optional optValue As Double = 0, Optional optData As String = "")

        Try
            Dim dtExe As DateTime = Now
            Dim fileDir As String = ClassCommon.GetDefault("資料先Path") & ClassCommon.GetDefault("ConfigPath") & "\ERR"
            ' The name combines mode, host and a timestamp to the second, so a second call with
            ' the same mode in the same second reuses the name and Output mode overwrites it.
            Dim fileName As String = fileDir & "\" & mode & "Error_" & GetHostName & "_" & dtExe.ToString("yyyyMMddHHmmss") & ".log"

            Directory.CreateDirectory(fileDir)

            Dim fn As Long
            fn = FreeFile()
            FileOpen(CInt(fn), fileName, OpenMode.Output)
            Print(CInt(fn), "エラー種別：" & mode & vbNewLine)
            Print(CInt(fn), "発生日時　：" & dtExe.ToString("yyyy/MM/dd HH:mm:ss") & vbNewLine)
            Print(CInt(fn), "端末名　　：" & GetHostName() & vbNewLine)
            Print(CInt(fn), "利用者ID　：" & System.Environment.UserName & vbNewLine)
            Print(CInt(fn), "メッセージ：" & errMsg & vbNewLine)
            ' Only mode connect, matched case-insensitively, adds the wait time converted from
            ' milliseconds: 1234 prints as 1.234.
            Select Case mode.ToLower
                Case "connect"
                    Print(CInt(fn), "待機時間　：" & (optValue / 1000).ToString("0.000") & "秒" & vbNewLine)
                Case Else
            End Select
            Print(CInt(fn), "")
            FileClose(CInt(fn))

        Catch ex As Exception
        End Try

    End Sub

End Class
