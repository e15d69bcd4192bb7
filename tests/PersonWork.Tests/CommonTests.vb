Imports System.IO
Imports DevClassLib

''' <summary>
''' ClassCommon (library): the settings file, the split helpers, the key file and sign-in. Window state
''' (All_load / All_UNload) is in WindowRestoreTests.
''' </summary>
Public Class CommonTests

    ' Rule: settings are key=value lines; a second read replaces them; a missing key is "", a missing file NG.
    <Fact>
    Public Sub Settings_AreReadFromTheIniFileAndReadAgain()
        Using place As New TestPlace
            Assert.Equal("PersonWork.mdb", ClassCommon.GetDefault("MdbName"))
            Assert.Equal("..\..\..\..\data\", ClassCommon.GetDefault("資料先Path"))
            Assert.Equal("", ClassCommon.GetDefault("ACEOLEDB"))
            File.WriteAllText(Path.Combine(place.Root, "OTHER.ini"), "; 別の設定" & vbLf & "MdbName=Other.mdb" & vbLf)
            Assert.Equal("OK", New ClassCommon().Get_Defalut_Read("..\..\..\..\OTHER.ini"))
            Assert.Equal("Other.mdb", ClassCommon.GetDefault("MdbName"))
            Assert.Equal("", ClassCommon.GetDefault("Title"))
            Assert.Equal("NG", New ClassCommon().Get_Defalut_Read("..\..\..\..\NONE.ini"))
        End Using
    End Sub

    ' Rule: GetSplitData by index and by key, out of range and Nothing give "".
    <Fact>
    Public Sub GetSplitData_ByIndexAndByKey()
        Assert.Equal("b", ClassCommon.GetSplitData(1, "a|b|c"))
        Assert.Equal("", ClassCommon.GetSplitData(3, "a|b|c"))
        Assert.Equal("", ClassCommon.GetSplitData(0, Nothing))
        Assert.Equal("120", ClassCommon.GetSplitData("ColWidth", "colwidth|120|X|1"))
        Assert.Equal("", ClassCommon.GetSplitData("X", "a|1|X"))
    End Sub

    ' Rules: sheet names lose the characters a file name cannot hold; the 横 paste transposes ragged rows.
    <Fact>
    Public Sub MakeValidFileName_AndTranspose()
        Assert.Equal("2026_12　日当直表_a_b", ClassCommon.MakeValidFileName("2026/12　日当直表:a?b", "_"))
        Dim t = ClassCommon.Transpose({New String() {"1", "2", "3"}, New String() {"4"}})
        Assert.Equal(3, t.Length)
        Assert.Equal({"1", "4"}, t(0))
        Assert.Equal({"3", ""}, t(2))
    End Sub

    ' Rule: no key file (PH-Key.ini) is no error, its keys are "".
    <Fact>
    Public Sub GetKeyRead_MissingFile_GivesEmptyKeys()
        Using place As New TestPlace
            Dim cc As New ClassCommon
            cc.Get_Key_Read("..\..\..\..\PH-Key.ini")
            Assert.Equal("", cc.Get_Key("施設名"))
        End Using
    End Sub

    ' Rule (sign-in): 0 ok, 1 unknown user, 2 wrong password, and the user's name.
    <Fact>
    Public Sub UserAuthorization_OkUnknownUserWrongPassword()
        Using place As New TestPlace
            Dim cc As New ClassCommon
            Dim name As String = ""
            Assert.Equal(0, cc.UserAuthorization("1001", "pw1001", "HX", name))
            Assert.Equal("青空　太郎", name)
            Assert.Equal(2, cc.UserAuthorization("1002", "pw1001", "HX", name))
            Assert.Equal("白雲　花子", name)
            Assert.Equal(1, cc.UserAuthorization("9999", "pw1001", "HX", name))
            Assert.Equal("", name)
        End Using
    End Sub
End Class
