Imports DevClassLib

''' <summary>
''' Library: the change log (ChangeLog) through ClassChangeLog, whose calls have no caller in the program.
''' </summary>
Public Class ChangeLogTests

    ' ChangeLogInsert (no caller in the program), read back by its record key.
    <Fact>
    Public Sub ChangeLogInsert_IsReadBackByRecordKey()
        Using place As New TestPlace
            Dim log As New ClassChangeLog
            Dim rec As New ClassChangeLog.Type_ChangeLog
            log.ChangeLogClear(rec)
            rec.RecordKey = "3"
            rec.ChangeDate = "2026/12/03 09:00:00"
            rec.ShiftCode = "異動"
            rec.ChargePost = "小児科"
            rec.NoonAndNight = "当直"
            rec.JCode = "30001"
            rec.NewString = "1002"
            log.ChangeLogInsert(rec)

            log.KeyD_ChangeLog.RecordKey = "3"
            Assert.Equal("OK", log.ChangeLogGetRows(1))
            Assert.Equal(1, log.GetRecordCount())
            Dim got = log.Get_Back_ChangeLog(0)
            Assert.Equal({"3", "2026/12/03 09:00:00", "異動", "小児科", "当直", "30001", "1002"},
                         {got.RecordKey, got.ChangeDate, got.ShiftCode, got.ChargePost, got.NoonAndNight, got.JCode, got.NewString})
        End Using
    End Sub

    ' Error path: a record key that is not a number reads nothing.
    <Fact>
    Public Sub ChangeLogGetRows_NonNumericKey_GivesNG()
        Using place As New TestPlace
            Dim log As New ClassChangeLog
            log.KeyD_ChangeLog.RecordKey = "1 OR 1=1"
            Assert.Equal("NG", log.ChangeLogGetRows(1))
            Assert.Equal(0, log.GetRecordCount())
        End Using
    End Sub
End Class
