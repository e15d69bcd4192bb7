Imports DevClassLib

''' <summary>
''' Library: config rows (M90_Config) through ClassConfig, which every job reads its settings with, and the
''' column settings read from them.
''' </summary>
Public Class ConfigTests

    Private Shared Function Values(cfg As ClassConfig) As String
        Return String.Join("|", Enumerable.Range(0, cfg.GetRecordCount()).Select(Function(i) cfg.Get_Back_Config(CShort(i)).M90_value))
    End Function

    ' Rule: each ConfigSelect mode the program uses (10, 14, 15, 16).
    <Fact>
    Public Sub ConfigSelect_ReadsTheRowsOfEachMode()
        Using place As New TestPlace
            Dim cfg As New ClassConfig
            ' 10: configname + number; the value of the row comes back
            cfg.KeyD_Config.M90_configname = "PersonWorkDisp"
            cfg.KeyD_Config.M90_number = 0
            Assert.Equal("日当直表", cfg.ConfigSelect(10, cfg.KeyD_Config))
            Assert.Equal("admin", cfg.Get_Back_Config(0).M90_yobi11)
            ' 14: configname in number order
            cfg.KeyD_Config.M90_configname = "DevIcon"
            cfg.ConfigSelect("14", cfg.KeyD_Config, "")
            Assert.Equal("日直|当直", Values(cfg))
            ' 15: configname + devicechange, in value order
            cfg.ConfigSelect(15, cfg.KeyD_Config, "1")
            Assert.Equal("当直|日直", Values(cfg))
            ' 16: configname prefix, in number order
            cfg.KeyD_Config.M90_configname = "DevArrange"
            cfg.ConfigSelect("16", cfg.KeyD_Config, "")
            Assert.Equal(3, cfg.GetConfig_Cnt())
            Assert.Equal("端末ラベル|配置コード|端末コード|端末名", Values(cfg))
        End Using
    End Sub

    ' Error path: no row is NG and leaves no rows of an earlier read.
    <Fact>
    Public Sub ConfigSelect_NoRow_GivesNGAndNoRows()
        Using place As New TestPlace
            Dim cfg As New ClassConfig
            cfg.KeyD_Config.M90_configname = "PersonWorkReport"
            cfg.ConfigSelect(14, cfg.KeyD_Config)
            cfg.KeyD_Config.M90_configname = "DevArrange"
            Assert.Equal("NG", cfg.ConfigSelect(14, cfg.KeyD_Config))
            Assert.Equal(0, cfg.GetRecordCount())
        End Using
    End Sub

    ' Rule: the column settings (Row_Config*) as the journal and the label print read them.
    <Fact>
    Public Sub RowConfig_ReadsTheReportColumnsAsPersonWorkReportDoes()
        Using place As New TestPlace
            Dim cfg As New ClassConfig
            cfg.KeyD_Config.M90_configname = "PersonWorkReport"
            Assert.NotEqual("NG", cfg.ConfigSelect(14, cfg.KeyD_Config))
            Dim cnt As Integer = cfg.GetConfig_Cnt()
            Dim rows(cnt) As ClassConfig.TYPE_Config
            For i As Integer = 0 To cnt
                rows(i) = cfg.Get_Back_Config(CShort(i))
            Next
            Dim num() As Integer = Nothing, pos() As Integer = Nothing, wid() As Integer = Nothing, use() As Integer = Nothing
            Dim inp() As Integer = Nothing, arr() As Integer = Nothing, ttl() As String = Nothing, val() As String = Nothing
            cfg.Row_ConfigInt("PersonWorkReport", cnt, rows, "No", num)
            cfg.Row_ConfigInt("PersonWorkReport", cnt, rows, "Col", pos)
            cfg.Row_ConfigInt("PersonWorkReport", cnt, rows, "Wd", wid)
            cfg.Row_ConfigInt("PersonWorkReport", cnt, rows, "使用", use)
            cfg.Row_ConfigStr("PersonWorkReport", cnt, rows, "Ttl", ttl, "-")
            cfg.Row_ConfigStr("PersonWorkReport", cnt, rows, "値", val)
            cfg.Row_ConfigIntCol("PersonWorkReport", cnt, rows, "入力", pos, inp)
            cfg.Row_ConfigInt("PersonWorkReport", cnt, rows, "配置", arr)
            Assert.Equal({0, 1, 0}, num)
            Assert.Equal({0, 1, 0}, pos)
            Assert.Equal({0, 330, 0}, wid)
            Assert.Equal({"-", "日誌", "-"}, ttl)
            Assert.Equal({"", "dayreport", ""}, val)
            Assert.Equal({0, 1, 0}, inp)
            Assert.Equal({0, 16, 0}, arr)
            Assert.Equal(1, cfg.Row_Count(use, pos, cnt))
        End Using
    End Sub
End Class
