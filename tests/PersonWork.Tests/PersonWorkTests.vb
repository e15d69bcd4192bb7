Imports DevClassLib

''' <summary>
''' Library: the roster (M01_PersonWork) through ClassPersonWork's Insert (the inputs make a missing
''' month with it) and Update calls (no caller in the program: the inputs update with their own SQL).
''' </summary>
Public Class PersonWorkTests

    ' An inserted month row is read back field by field; an update writes the opened row only.
    <Fact>
    Public Sub PersonWorkInsertIsReadBackAndUpdateWritesTheOpenedRow()
        Using place As New TestPlace
            Dim pw As New ClassPersonWork
            Dim rec As New ClassPersonWork.Type_PersonWork
            pw.PersonWorkClear(rec)
            rec.M01_DelFlg = "0"
            rec.M01_shiftCode = "6040"
            rec.M01_startdate = "2027/01"
            rec.M01_linkdivision = "2"
            rec.M01_workday(0) = "20001|冬木　四郎|7201|||"
            rec.M01_workday(30) = "20003|夕月　六郎|7203|||"
            rec.M01_Yobi(0) = New String("0"c, 124)
            rec.M01_Yobi(19) = "予備20"
            rec.M01_adddate = "2026/12/20 09:00:00"
            pw.PersonWorkInsert(rec)

            pw.KeyD_PersonWork.M01_shiftCode = "6040"
            pw.KeyD_PersonWork.M01_startdate = "2027/01"
            Assert.Equal("OK", pw.PersonWorkGetRows(11))
            Assert.Equal(1, pw.GetRecordCount())
            Dim got = pw.Get_Back_PersonWork(0)
            Assert.Equal({"2", "20001|冬木　四郎|7201|||", "20003|夕月　六郎|7203|||", New String("0"c, 124), "予備20", "2026/12/20 09:00:00"},
                         {got.M01_linkdivision, got.M01_workday(0), got.M01_workday(30), got.M01_Yobi(0), got.M01_Yobi(19), got.M01_adddate})

            ' December 2026 has a 日直 (1) and a 当直 (2) row: only the opened 日直 row changes.
            pw.KeyD_PersonWork.M01_startdate = "2026/12"
            Assert.Equal("OK", pw.PersonWorkGetRows(11))
            Dim upd As New ClassPersonWork.Type_PersonWork
            pw.PersonWorkCopy(pw.Back_PersonWork(0), upd)
            upd.M01_workday(4) = "20001|冬木　四郎|7201|||"
            upd.M01_updateid = "1001"
            Dim rs As New ADODB.Recordset
            Assert.Equal("OK", pw.PersonWorkUpdate_Open("6040", "2026/12", "1", rs))
            pw.PersonWorkUpdate(upd, rs)

            Assert.Equal("OK", pw.PersonWorkGetRows(11))
            Assert.Equal(2, pw.GetRecordCount())
            Assert.Equal({"20001|冬木　四郎|7201|||", "20003|夕月　六郎|7203|||", "1001"},
                         {pw.Back_PersonWork(0).M01_workday(4), pw.Back_PersonWork(0).M01_workday(5), pw.Back_PersonWork(0).M01_updateid})
            Assert.Equal("20003|夕月　六郎|7203|||", pw.Back_PersonWork(1).M01_workday(4))
        End Using
    End Sub

    ' Error path: opening a row that does not exist for update is NG.
    <Fact>
    Public Sub PersonWorkUpdateOpen_NoRow_GivesNG()
        Using place As New TestPlace
            Assert.Equal("NG", New ClassPersonWork().PersonWorkUpdate_Open("6040", "2027/01", "1", New ADODB.Recordset))
        End Using
    End Sub
End Class
