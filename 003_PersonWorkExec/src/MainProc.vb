Imports DevClassLib

''' <summary>
''' 画面のインスタンスと共通の値。プログラムは PersonWorkStart 画面から始まり、その Load が設定ファイルを
''' 読んだあと Main を呼ぶ。
''' </summary>
Module MainProc
    Public cPersonWorkStart As PersonWorkStart
    Public cPersonWorkDisp1D As PersonWorkDisp1D
    Public cPersonWorkDisp3D As PersonWorkDisp3D
    Public cPersonWorkDispM1 As PersonWorkDispM1
    Public cPersonWorkInput As PersonWorkInput
    Public cPersonWorkInput1D As PersonWorkInput1D
    Public cPersonWorkInput3D As PersonWorkInput3D
    Public cPersonWorkPersonEdit As PersonWorkPersonEdit
    ''' <summary>
    ''' This field and the next hold separate instances of the same form type, so each can be open
    ''' on its own.
    ''' </summary>
    Public cPersonWorkPersonEditU As PersonWorkPersonEdit
    Public cPersonWorkCommonTelEdit As PersonWorkPersonEdit
    Public cInputPhoneDialog As InputPhoneDialog
    Public cPersonWorkReport As PersonWorkReport
    Public cPersonWorkReportEdit As PersonWorkReportEdit
    Public cPwReportSearch As PwReportSearch
    Public cPwReportTemplate As PwReportTemplate
    Public cPersonWorkNameEdit As PersonWorkNameEdit
    Public cPersonWorkHolidayEdit As PersonWorkHolidayEdit
    Public cGridPreview As GridPreview
    Public cTemplateBuilder As TemplateBuilder
    Public cDevHelp As DevHelp

    Public Radio_CheckedFlg As String = ""  '表示中の画面（1Month / 3Day / 1Day）
    Public HxUserCode As String = ""        'コマンドラインで渡された利用者コード

    ''' <summary>
    ''' 設定ファイルのデータベースに接続できるか確かめる。接続できなければ（ClassDB が理由を表示済み）
    ''' プログラムを終了する。
    ''' </summary>
    Public Sub Main()
        Dim cnn As ADODB.Connection = Nothing
        Dim clsDB As New ClassDB
        ' The connection is only a test and is closed again at once. On failure, End stops the
        ' program before any form work continues.
        If clsDB.DB_Connect(cnn, "", "") = False Then
            End
        End If
        clsDB.DB_Disconnect(cnn)
    End Sub
End Module
