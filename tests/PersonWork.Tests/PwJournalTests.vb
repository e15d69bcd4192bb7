Imports DevClassLib

''' <summary>
''' Library: the roster journal (M20_PwJournal) through ClassPwJournal, which the inputs
''' journal each change with; JournalGetRows has no caller in the program.
''' </summary>
Public Class PwJournalTests

    Private Shared Function NewRecord(jnl As ClassPwJournal, key As String) As ClassPwJournal.Type_PwJournal
        Dim rec As New ClassPwJournal.Type_PwJournal
        jnl.JournalClear(rec)
        rec.M20_JnlRecordKey = key
        rec.M20_JnlDiv = "U"
        rec.M20_JnlDate = "2026/12/06"
        rec.M20_TargetTable = "PersonWork"
        rec.M20_RecordKey1 = "6040"
        rec.M20_RecordKey2 = "2026/12"
        rec.M20_RecordKey3 = "1"
        rec.M20_InputUser = "1001"
        rec.M20_InputType = "Plot"
        rec.M20_TargetField = "workday7"
        rec.M20_Value1 = "20002"
        rec.M20_Value2 = "朝日　五郎"
        rec.M20_Before1 = "20001"
        rec.M20_Yobi(2) = "予備3"
        rec.M20_AddDate = "2026/12/06 10:00:00"
        Return rec
    End Function

    ' JournalInsert with GetNewRecordKey's next key, read back by JournalGetRows (no caller in the program).
    <Fact>
    Public Sub JournalInsert_WithTheNextKey_IsReadBack()
        Using place As New TestPlace
            Dim jnl As New ClassPwJournal
            Dim key As String = jnl.GetNewRecordKey(8)
            Assert.Equal("00000003", key)
            jnl.JournalInsert(NewRecord(jnl, key))

            jnl.KeyD_Journal.M20_JnlRecordKey = key
            Assert.Equal("OK", jnl.JournalGetRows(2))
            Assert.Equal(1, jnl.GetRecordCount())
            Dim got = jnl.Get_Back_Journal(0)
            Assert.Equal({"6040", "2026/12", "1", "workday7", "20002", "朝日　五郎", "20001", "予備3", "2026/12/06 10:00:00"},
                         {got.M20_RecordKey1, got.M20_RecordKey2, got.M20_RecordKey3, got.M20_TargetField, got.M20_Value1,
                          got.M20_Value2, got.M20_Before1, got.M20_Yobi(2), got.M20_AddDate})
            Assert.Equal("00000004", jnl.GetNewRecordKey(8))
        End Using
    End Sub

    ' Rule: the first key of an empty journal is 00000001.
    <Fact>
    Public Sub GetNewRecordKey_EmptyTable_StartsAtOne()
        Using place As New TestPlace
            place.Execute("DELETE FROM M20_PwJournal")
            Assert.Equal("00000001", New ClassPwJournal().GetNewRecordKey(8))
        End Using
    End Sub
End Class
