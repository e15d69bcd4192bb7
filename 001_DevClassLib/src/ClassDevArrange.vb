''' <summary>
''' 機器配置の1件（ラベル印刷 Excel_LabelPrint が読む項目）。
''' </summary>
Public Class ClassDevArrange

    Public Structure Type_DevArrange
        Dim M01_ArrangeCode As String
        Dim M01_DepartCode As String
        Dim M01_RoomCode As String
        Dim M01_DeviceCode As String
        Dim M01_DeviceName As String
        Dim M01_DeviceType As String
        Dim M01_DeviceSubtype As String
        Dim M01_IconTop As String
        Dim M01_IconLeft As String
        Dim M01_Assetno As String
        Dim M01_MacAddress As String
        Dim M01_mountingdate As String
        Dim M01_remarks As String
        Dim M01_other As String
        Dim M01_yobi() As String        '0～99
        Dim M01_adddate As String
        Dim M01_addid As String
        Dim M01_addterminal As String
        Dim M01_updatedate As String
        Dim M01_updateid As String
        Dim M01_updateterminal As String
    End Structure

End Class
