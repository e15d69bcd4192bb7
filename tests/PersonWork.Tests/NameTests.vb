Imports DevClassLib

''' <summary>
''' Library: names (M09_Name) through ClassName, which every job reads its shifts, staff and users with:
''' the modes the program uses, the no-row path and the two inserts.
''' </summary>
Public Class NameTests

    ''' <summary>
    ''' Joins, in index order and separated by "|", the namecode of each row the last NameSelect
    ''' left, so that a whole result order is checked in one assertion; with no rows it gives an
    ''' empty string.
    ''' </summary>
    Private Shared Function Codes(nm As ClassName) As String
        Return String.Join("|", Enumerable.Range(0, nm.GetRecordCount()).Select(Function(i) nm.Get_Back_Name(i).M09_namecode))
    End Function

    ' Rule: each NameSelect mode the program uses (12, 120, 13, 131, 16) and yobiTbl mirroring yobiN.
    <Fact>
    Public Sub NameSelect_ReadsTheRowsOfEachMode()
        Using place As New TestPlace
            place.Execute("UPDATE M09_Name SET line = 1 WHERE namedivision = 'K06' AND namecode = '6060'")
            Dim nm As New ClassName
            nm.KeyD_Name.M09_namedivision = "K06"
            Assert.Equal("OK", nm.NameSelect(12))
            Assert.Equal("6060|6010|6020|6030|6040|6050|6070|6080|6090|6100|6110|6120|6130|6140|6150|6160|6170|6180|60090", Codes(nm))
            ' The same row is read through yobiTbl(31) and M09_yobi31, which shows that the table
            ' slot mirrors the named field.
            Assert.Equal("Label151", nm.Get_Back_Name(1).yobiTbl(31))
            Assert.Equal("Label151", nm.Get_Back_Name(1).M09_yobi31)
            nm.NameSelect(120)
            Assert.Equal("60090|6010|6020|6030|6040|6050|6060|6070|6080|6090|6100|6110|6120|6130|6140|6150|6160|6170|6180", Codes(nm))
            nm.KeyD_Name.M09_namedivision = "K01"
            nm.KeyD_Name.M09_namecode = "1001"
            Assert.Equal("OK", nm.NameSelect(13))
            Assert.Equal("青空　太郎", nm.Back_Name(0).M09_namename)
            ' Mode 131 takes the divisions as a quoted, comma-separated list, and code 9001 is
            ' found under K61.
            nm.KeyD_Name.M09_namedivision = "'K06','K61'"
            nm.KeyD_Name.M09_namecode = "9001"
            Assert.Equal("OK", nm.NameSelect(131))
            Assert.Equal("K61", nm.Get_Back_Name(0).M09_namedivision)
            nm.KeyD_Name.M09_namedivision = "K03"
            ' Mode 16 reads the K03 rows whose linkdivision1 is shift 6030, which are that shift's
            ' three staff members.
            nm.KeyD_Name.M09_linkdivision1 = "6030"
            Assert.Equal("OK", nm.NameSelect(16))
            Assert.Equal("10001|10002|10003", Codes(nm))
            Assert.Equal(30030D, nm.Get_Back_Name(0).M09_line)
        End Using
    End Sub

    ' Error path: no row is NG with no rows.
    <Fact>
    Public Sub NameSelect_NoRow_GivesNGAndNoRows()
        Using place As New TestPlace
            Dim nm As New ClassName
            nm.KeyD_Name.M09_namedivision = "K01"
            nm.KeyD_Name.M09_namecode = "9999"
            ' An unknown code returns "NG" and leaves no rows behind, so Get_Back_Name has nothing
            ' to index.
            Assert.Equal("NG", nm.NameSelect(13))
            Assert.Equal(0, nm.GetRecordCount())
        End Using
    End Sub

    ' Rule: NameInsert writes the named yobi fields, NameInsert_T the yobiTbl slots.
    <Fact>
    Public Sub NameInsert_TakesNamedYobi_NameInsertT_TakesYobiTbl()
        Using place As New TestPlace
            Dim nm As New ClassName
            Dim rec As New ClassName.TYPE_Name
            ' NameClear resets the record before fields are set, because the same record is
            ' inserted twice.
            nm.NameClear(rec)
            rec.M09_namedivision = "K03"
            rec.M09_namecode = "50001"
            rec.M09_namename = "試験　太郎"
            rec.M09_linkdivision1 = "6040"
            rec.M09_line = 30200
            rec.M09_yobi1 = "外科"
            rec.M09_yobi31 = "Label999"
            rec.yobiTbl(1) = "表1"
            rec.yobiTbl(10) = "表10"
            nm.NameInsert(rec)
            rec.M09_namecode = "50002"
            nm.NameInsert_T(rec)

            nm.KeyD_Name.M09_namedivision = "K03"
            nm.KeyD_Name.M09_namecode = "50001"
            Assert.Equal("OK", nm.NameSelect(13))
            Dim got = nm.Get_Back_Name(0)
            Assert.Equal("試験　太郎", got.M09_namename)
            Assert.Equal(30200D, got.M09_line)
            ' The NameInsert row keeps the named yobi1 and yobi31, and yobiTbl(1) reads yobi1's
            ' value, not "表1".
            Assert.Equal({"外科", "外科", "表10", "Label999"}, {got.M09_yobi1, got.yobiTbl(1), got.yobiTbl(10), got.yobiTbl(31)})

            nm.KeyD_Name.M09_namecode = "50002"
            Assert.Equal("OK", nm.NameSelect(13))
            got = nm.Get_Back_Name(0)
            ' The NameInsert_T row takes the yobiTbl slots: yobi1 reads "表1", and yobi31 is empty
            ' because slot 31 was never set.
            Assert.Equal({"表1", "表1", "表10", ""}, {got.M09_yobi1, got.yobiTbl(1), got.yobiTbl(10), got.yobiTbl(31)})
        End Using
    End Sub
End Class
