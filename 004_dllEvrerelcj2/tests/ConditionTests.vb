''' <summary>
''' Checks one cjSCondition on a shown form: which fields its list offers, how the relation list,
''' the Not box and the second value box follow the chosen field, how a condition is written into a
''' condition row and read back, and what an unknown field does on load.
''' </summary>
Public Class ConditionTests

    <Fact>
    Public Sub OneConditionFollowsItsField()
        Dim oWj1b As New DataTable()
        oWj1b.Columns.Add("sx_zd", GetType(String))
        oWj1b.Columns.Add("sx_mc", GetType(String))
        ' The rows are given out of kind order; wjzy must be dropped and the others kept in their
        ' given order.
        For Each aRow As String() In {({"WJ1_T1", "日期"}), ({"WJ1MTIME", "修改"}), ({"RQSJ_P", "编号"}), ({"wjzy", "摘要"}), ({"WJ1_C1", "标题"})}
            oWj1b.Rows.Add(aRow)
        Next
        Dim oView As DataView = CreaSCondiView()
        AddSCondiTable(oView.Table)
        Assert.Equal({0, "", 0, "", ""}, oView(0).Row.ItemArray)

        Using oForm As New Form(), oCondi As New cjSCondition()
            oForm.Controls.Add(oCondi)
            oForm.Show()
            Dim combJsgx As ComboBox = oCondi.Controls("combJsgx"), txtJsnr1 As TextBox = oCondi.Controls("txtJsnr1")
            Dim txtJsnr2 As TextBox = oCondi.Controls("txtJsnr2"), chkNot As CheckBox = oCondi.Controls("chkNot")
            ' nWjdjAllow is 0 here, so 文件等级 is not offered.
            oCondi.z_FrashWjSx(oWj1b.DefaultView, "001", 0, 0, 1, "", 0)
            Assert.Equal({"全文", "日期", "修改", "编号", "标题"}, oCondi.CjComboBox1.Items.Cast(Of String).ToArray())
            Assert.Equal({"全部", "标题", "内容"}, combJsgx.Items.Cast(Of String).ToArray())
            Assert.True(chkNot.Visible)

            oCondi.CjComboBox1.SelectedItem = "编号"
            Assert.Equal({"等于"}, combJsgx.Items.Cast(Of String).ToArray())
            Assert.False(chkNot.Visible)
            oCondi.CjComboBox1.SelectedItem = "日期"
            ' A WJ1_T field gets the seven comparison relations, and the second box stays hidden
            ' until 介于 is chosen.
            Assert.Equal(7, combJsgx.Items.Count)
            Assert.False(txtJsnr2.Visible)
            combJsgx.SelectedItem = "介于"
            Assert.True(txtJsnr2.Visible)

            oCondi.CjComboBox1.SelectedItem = "标题"
            combJsgx.SelectedItem = "等于"
            txtJsnr1.Text = "ab"
            oCondi.z_FrashSCondiRow(oView(0))
            ' Worked example: 等于 is index 1 for a text field, so it is stored as 121, and jsnr2
            ' records the unchecked Not box as "False".
            Assert.Equal({0, "WJ1_C1", 121, "ab", "False"}, oView(0).Row.ItemArray)

            oCondi.z_New(0)
            Assert.Equal(0, oCondi.CjComboBox1.Items.Count)
            ' Reloading with a level count of 2 adds 文件等级, whose value box then suggests only the
            ' first two level names.
            oCondi.z_FrashWjSx(oWj1b.DefaultView, "001", 1, 2, 1, "", 0)
            oCondi.z_LoadVal(oView(0), Nothing, 1, "001", "")
            Assert.Equal({"标题", "等于", "ab"}, {oCondi.CjComboBox1.Text, combJsgx.Text, txtJsnr1.Text})
            oCondi.CjComboBox1.SelectedItem = "文件等级"
            Assert.Equal({"普通", "重要"}, txtJsnr1.AutoCompleteCustomSource.Cast(Of String).ToArray())

            ' A field that is no longer in the list loads as no selection and an empty value.
            oView(0)("jszd") = "WJ1_C9"
            oCondi.z_LoadVal(oView(0), Nothing, 1, "001", "")
            Assert.Equal(-1, oCondi.CjComboBox1.SelectedIndex)
            Assert.Equal("", txtJsnr1.Text)
        End Using
    End Sub
End Class
