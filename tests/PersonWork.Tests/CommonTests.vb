Imports System.IO
Imports DevClassLib

''' <summary>
''' ClassCommon: the settings file, the split helpers, window state, the key file and sign-in.
''' </summary>
Public Class CommonTests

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

    <Fact>
    Public Sub GetSplitData_ByIndexAndByKey()
        Assert.Equal("b", ClassCommon.GetSplitData(1, "a|b|c"))
        Assert.Equal("", ClassCommon.GetSplitData(3, "a|b|c"))
        Assert.Equal("", ClassCommon.GetSplitData(0, Nothing))
        Assert.Equal("120", ClassCommon.GetSplitData("ColWidth", "colwidth|120|X|1"))
        Assert.Equal("", ClassCommon.GetSplitData("X", "a|1|X"))
    End Sub

    <Fact>
    Public Sub MakeValidFileName_AndTranspose()
        Assert.Equal("2026_12　日当直表_a_b", ClassCommon.MakeValidFileName("2026/12　日当直表:a?b", "_"))
        Dim t = ClassCommon.Transpose({New String() {"1", "2", "3"}, New String() {"4"}})
        Assert.Equal(3, t.Length)
        Assert.Equal({"1", "4"}, t(0))
        Assert.Equal({"3", ""}, t(2))
    End Sub

    <Fact>
    Public Sub FormState_NothingSaved_ThenRoundTrip()
        Using place As New TestPlace
            Dim cc As New ClassCommon
            Using f As New Form With {.Name = "CommonTestForm"}
                cc.All_load(f, Nothing, "")
                Assert.Equal({-1, -1}, {f.Top, f.Left})
                f.SetBounds(30, 40, 500, 300)
                cc.All_UNload(f, "100|表示", "", "", 7, 0, 0, 0, 0, 0, "tag")
            End Using
            Using g As New Form With {.Name = "CommonTestForm"}
                Dim s4 As String = "", s13 As String = "", i7 As Integer = 0
                cc.All_load(g, Nothing, "", s4, "", "", i7, 0, 0, 0, 0, 0, s13)
                Assert.Equal(New Rectangle(30, 40, 500, 300), g.Bounds)
                Assert.Equal({"100|表示", "tag"}, {s4, s13})
                Assert.Equal(7, i7)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub GetKeyRead_MissingFile_GivesEmptyKeys()
        Using place As New TestPlace
            Dim cc As New ClassCommon
            cc.Get_Key_Read("..\..\..\..\PH-Key.ini")
            Assert.Equal("", cc.Get_Key("施設名"))
        End Using
    End Sub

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
