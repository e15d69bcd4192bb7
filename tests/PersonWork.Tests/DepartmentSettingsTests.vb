Imports PersonWorkExec

''' <summary>
''' 部署直設定 (PersonWorkNameEdit over the K06 rows of M09_Name), opened as the admin button
''' Btn_PersonWork does: names and display orders edited in the grid, colours through ColorDialog2,
''' the display order previewed in GridPreview, the standby label colours kept in M90_Config.
''' </summary>
Public Class DepartmentSettingsTests

    ' Job: names and orders saved at the end of an edit, colours, preview, standby label colours.
    <Fact>
    Public Sub EditedNamesColoursAndOrdersAreSavedAndPreviewed()
        Using place As New TestPlace, replies As New Replies
            MainProc.cPersonWorkNameEdit = New PersonWorkNameEdit("部署直", "1001", "", "")
            Dim edit As PersonWorkNameEdit = MainProc.cPersonWorkNameEdit
            Try
                edit.Show()
                Dim grid As DataGridView = edit.GridMain
                Assert.Equal({"6010", "6020", "6030", "6040", "6050", "6060", "6070", "6080", "6090", "6100", "6110", "6120", "6130", "6140", "6150", "6160", "6170", "6180", "60090"},
                             grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))

                Type(grid, 1, 2, "内科当直（新）")               ' 名称 of 6030
                Type(grid, 9, 0, "20")                           ' 表示順1 of 6010: last
                replies.Handlers("ColorDialog2") = Sub(f) PickColors(f, "Khaki", "Maroon")
                edit.MenuMain.Tag = "7|3"                        ' 色設定 on 背景色 of 6040
                CallHandler(edit, "GridMain_ColorSelect")
                Assert.Equal({"6010|日直|20|LightPink|Black", "6030|内科当直（新）|02|LightBlue|Black", "6040|外科当直|03|Khaki|Maroon", "6060|小児科当直|04|Moccasin|Black"},
                             place.Query("SELECT namecode || '|' || namename || '|' || yobi1 || '|' || shortname3 FROM M09_Name WHERE namedivision = 'K06' AND namecode IN ('6010', '6030', '6040', '6060') ORDER BY namecode").Cast(Of String))
                Assert.Equal(Color.Khaki, grid(1, 3).Style.BackColor)

                edit.MenuMain.Tag = "9|0"                        ' プレビュー of 表示順1
                CallHandler(edit, "GridMain_Preview")
                Assert.Equal({"内科当直（新）", "外科当直", "小児科当直", "ICU当直", "循環器当直", "整形外科当直", "救急外来", "産婦人科当直", "脳外科当直", "NICU当直",
                              "看護師長当直", "薬剤科当直", "検査科当直", "麻酔科待機", "放射線科待機", "手術室待機", "臨床工学待機", "小児科待機", "日直"},
                             MainProc.cGridPreview.GridMain.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))

                replies.Handlers("ColorDialog2") = Sub(f) PickColors(f, "NavajoWhite", "Maroon")
                edit.BtnTaikiColor.PerformClick()                ' 待機用ラベル色設定
                Assert.Equal("NavajoWhite|Maroon", place.Query("SELECT yobi35 FROM M90_Config WHERE configname = 'PersonWorkDisp1day'")(0))
            Finally
                MainProc.cGridPreview?.Close()
                edit.Close()
            End Try
            Assert.Null(MainProc.cPersonWorkNameEdit)
        End Using
    End Sub

    ' Rule (GridPreview): order 0-654 as typed; blank or invalid orders are left out.
    <Fact>
    Public Sub PreviewOrdersByNumberAndLeavesOutBlankOrInvalidOrders()
        Using place As New TestPlace
            Dim edit As New PersonWorkNameEdit("部署直", "1001")
            Try
                edit.Show()
                Dim grid As DataGridView = edit.GridMain
                ' 表示順2 as typed but not saved: 0 to 654 are listed, anything else is dropped.
                For Each cell In {(0, "654"), (1, "0"), (2, "abc"), (3, "655")}
                    grid(10, cell.Item1).Value = cell.Item2
                Next
                edit.MenuMain.Tag = "10|3"
                CallHandler(edit, "GridMain_Preview")
                ' (rows 0-3 are 6010 日直, 6020 ICU当直, 6030 内科当直, 6040 外科当直; the other rows keep their orders)
                Assert.Equal({"ICU当直", "小児科当直", "循環器当直", "整形外科当直", "救急外来", "産婦人科当直", "脳外科当直", "NICU当直", "看護師長当直", "薬剤科当直",
                              "検査科当直", "麻酔科待機", "放射線科待機", "手術室待機", "臨床工学待機", "小児科待機", "日直"},
                             MainProc.cGridPreview.GridMain.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
                Assert.Equal({"01", "05", "02", "03"}, place.Query("SELECT yobi2 FROM M09_Name WHERE namedivision = 'K06' AND namecode IN ('6010', '6020', '6030', '6040') ORDER BY namecode").Cast(Of String))
            Finally
                MainProc.cGridPreview?.Close()
                edit.Close()
            End Try
        End Using
    End Sub

    ' A menu action on a cell left in edit mode (Mono, after a left then a right click) stays when
    ' the edit ends; コピー copies the cell (Mono ignores Ctrl+C), so 貼り付け writes it.
    <Fact>
    Public Sub MenuActionsOnACellBeingEditedStayAndCopyCopiesTheCell()
        Using place As New TestPlace, replies As New Replies
            Dim edit As New PersonWorkNameEdit("部署直", "1001")
            Try
                edit.Show()
                Dim grid As DataGridView = edit.GridMain
                replies.Handlers("ColorDialog2") = Sub(f) PickColors(f, "Aqua", "Black")
                ' 色設定 on 背景色 of 6070 (row 6), 削除 of 表示順1 of 6160 (row 15); then another cell is clicked.
                For Each act In {(7, 6, "色設定"), (9, 15, "削除")}
                    grid.CurrentCell = grid(act.Item1, act.Item2)
                    grid.BeginEdit(True)
                    edit.MenuMain.Tag = act.Item1 & "|" & act.Item2
                    RunMenu(edit, "MenuMain", act.Item3)
                    grid.CurrentCell = grid(1, 0)
                Next
                ' コピー of 背景色 of 6150 (row 14, Gold), 貼り付け on 背景色 of 6170 (row 16).
                Clipboard.SetText("Red")
                grid.CurrentCell = grid(7, 14)
                RunMenu(edit, "MenuMain", "コピー")
                grid.CurrentCell = grid(7, 16)
                RunMenu(edit, "MenuMain", "貼り付け")
                Assert.Equal({"6070|Aqua|Black|07", "6150|Gold|Black|15", "6160|Silver|Black|", "6170|Gold|Black|17"},
                             place.Query("SELECT namecode || '|' || shortname3 || '|' || yobi1 FROM M09_Name WHERE namedivision = 'K06' AND namecode IN ('6070', '6150', '6160', '6170') ORDER BY namecode").Cast(Of String))
            Finally
                edit.Close()
            End Try
        End Using
    End Sub

    ''' <summary>Edits a cell as the user does (F2, type, Enter).</summary>
    Private Shared Sub Type(grid As DataGridView, col As Integer, row As Integer, text As String)
        grid.CurrentCell = grid(col, row)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
    End Sub
End Class
