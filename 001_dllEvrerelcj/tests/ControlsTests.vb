''' <summary>
''' Runs the grid and category-tree controls inside a shown form and checks what they build.
''' GridOfRecords lays out columns from a wj1b-style view, then binds, sorts and deletes selected
''' rows through FrashData and z_SelectedDel. CategoryTree builds a cjTreeEdit from a wj2 table of
''' category codes under two settings of its numeric arguments, then selects nodes by key. Each
''' control is added to a form that is shown before use, and the Using block disposes both.
''' </summary>
Public Class ControlsTests

    <Fact>
    Public Sub GridOfRecords()
        ' The third row, rqsj, does not become a grid column, as the count of 2 below shows.
        Dim oCols As DataView = TempDirTest.Wj1bView(
            New Object() {"WJ1_C1", "标题", 100, 0, 20},
            New Object() {"WJ1_I1", "数量", 75, 0, 4},
            New Object() {"rqsj", "rqsj", 50, 2, 8})
        Dim oData As New DataTable()
        oData.Columns.Add("WJ1_C1", GetType(String))
        oData.Columns.Add("WJ1_I1", GetType(Integer))
        oData.Columns.Add("rqsj", GetType(String))
        oData.Rows.Add("b'x", 2, "r1")
        oData.Rows.Add("a", 1, "r2")
        oData.Rows.Add("c", 3, "r3")

        Using oForm As New Form(), oGrid As New cjGridView()
            oForm.Controls.Add(oGrid)
            oForm.Show()
            ' The scale is raised only around FrashGridView and restored in Finally, so later code
            ' sees 100 again.
            shaSysSizeLarge = 110
            Try
                oGrid.FrashGridView(oCols)
            Finally
                shaSysSizeLarge = 100
            End Try
            Assert.Equal(2, oGrid.ColumnCount)
            Assert.Equal("标题", oGrid.Columns(0).HeaderText)
            Assert.Equal("WJ1_I1", oGrid.Columns(1).DataPropertyName)
            ' Widths scale by shaSysSizeLarge / 100: 100 becomes 110, and 75 becomes 82.5, which
            ' comes out as 82.
            Assert.Equal(110, oGrid.Columns(0).Width)
            Assert.Equal(82, oGrid.Columns(1).Width)
            Assert.Equal(9.0F, oGrid.Font.Size)

            ' "~,~1" asks for descending order, so WJ1_I1 runs 3, 2, 1 down the rows.
            oGrid.FrashData(oData.DefaultView, "WJ1_I1~,~1")
            Assert.Equal(3, oGrid.Rows(0).Cells(1).Value)
            Assert.Equal(1, oGrid.Rows(2).Cells(1).Value)
            ' An unknown sort column still binds all three rows instead of failing.
            oGrid.FrashData(oData.DefaultView, "nosuch~,~1")
            Assert.Equal(3, oGrid.Rows.Count)

            oGrid.ClearSelection()
            ' With nothing selected the result is Nothing, not an empty string.
            Assert.Null(oGrid.z_SelectedDel("WJ1_C1", TypeCode.String))
            oGrid.Rows(0).Selected = True
            oGrid.Rows(1).Selected = True
            Dim cOut As String = oGrid.z_SelectedDel("WJ1_C1", TypeCode.String)
            ' The values come back quoted, with inner quotes doubled, and comma-joined in no fixed
            ' order, so they are sorted before comparing.
            Assert.Equal(New String() {"'b''x'", "'c'"}, cOut.Split(","c).OrderBy(Function(c) c).ToArray())
            ' Mono's grid drops the rows but, unlike .NET's, leaves them in the bound table.
            Assert.Equal(1, oGrid.Rows.Count)
            oGrid.FrashData(oData.DefaultView, "WJ1_I1~,~0")
            oGrid.Rows(0).Selected = True
            ' Int32 values come back without quotes.
            Assert.Equal("1", oGrid.z_SelectedDel("WJ1_I1", TypeCode.Int32))
            oGrid.FrashGridView(oCols, 12)
            Assert.Equal(12.0F, oGrid.Font.Size)
            ' An empty sort string binds without error; ClearGridView then drops the data source.
            oGrid.FrashData(oData.DefaultView, "")
            oGrid.ClearGridView()
            Assert.Null(oGrid.DataSource)
        End Using
    End Sub

    Private Shared Function Wj2View() As DataView
        Dim oTable As New DataTable("wj2")
        oTable.Columns.Add("wjfl", GetType(String))
        oTable.Columns.Add("flsm", GetType(String))
        ' Codes grow by two characters per level under the "" root. The parent "03" of "0301" is
        ' absent, and the counts below show that row in neither top node.
        oTable.Rows.Add("", "全部")
        oTable.Rows.Add("01", "甲")
        oTable.Rows.Add("0101", "甲一")
        oTable.Rows.Add("010101", "甲一一")
        oTable.Rows.Add("02", "乙")
        oTable.Rows.Add("0301", "无父")
        oTable.Rows.Add("zzzzzz", "非指令")
        Return oTable.DefaultView
    End Function

    <Fact>
    Public Sub CategoryTree()
        Using oForm As New Form(), oTree As New cjTreeEdit()
            oForm.Controls.Add(oTree)
            oForm.Show()
            ' With 0, 0 there are two top nodes, FL and FLzzzzzz, and the third level is expanded.
            ' With 1, 1 only FL remains, and only FL is expanded.
            oTree.z_New(Wj2View(), 0, 0)
            Assert.Equal(2, oTree.Nodes.Count)
            Assert.Equal("非指令", oTree.Nodes("FLzzzzzz").Text)
            Dim oRoot As TreeNode = oTree.Nodes("FL")
            Assert.Equal(2, oRoot.Nodes.Count)
            Assert.True(oRoot.Nodes("FL01").Nodes("FL0101").IsExpanded)

            oTree.z_New(Wj2View(), 1, 1)
            Assert.Equal(1, oTree.Nodes.Count)
            Assert.True(oTree.Nodes("FL").IsExpanded)
            Assert.False(oTree.Nodes("FL").Nodes("FL01").IsExpanded)

            Assert.True(oTree.z_SetSeleNode("FL0101"))
            Assert.Equal("甲一", oTree.SelectedNode.Text)
            ' zc_wjfl is the selected key without its FL prefix, so selecting the root gives "".
            Assert.Equal("0101", oTree.zc_wjfl)
            Assert.True(oTree.z_SetSeleNode("FL"))
            Assert.Equal("", oTree.zc_wjfl)
            Assert.False(oTree.z_SetSeleNode("FL09"))

            ' A Nothing view empties the tree instead of throwing.
            oTree.z_New(Nothing, 0, 0)
            Assert.Equal(0, oTree.Nodes.Count)
        End Using
    End Sub
End Class
