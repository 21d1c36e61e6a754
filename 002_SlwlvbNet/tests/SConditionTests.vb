''' <summary>
''' Drives a cjSCondition_a on a shown form the way a user would: it fills three conditions, checks
''' that choosing a link in a relation combo reveals the next condition, and turns the conditions
''' into a condition view and a WHERE clause through DatumDea_.GetWj1SqlComm_tj. It then loads that
''' view into a second set and checks that the same rows come back.
''' </summary>
Public Class SConditionTests

    ''' <summary>
    ''' The wjzy row is not one of the field kinds a condition offers, so the expected field list
    ''' holds only 全文, 标题, 数量 and 文件等级.
    ''' </summary>
    Private Shared Function Wj1bView() As DataView
        Dim oTable As New DataTable("wj1b")
        oTable.Columns.Add("sx_zd", GetType(String))
        oTable.Columns.Add("sx_mc", GetType(String))
        oTable.Rows.Add("WJ1_C1", "标题")
        oTable.Rows.Add("WJ1_I1", "数量")
        oTable.Rows.Add("wjzy", "摘要")
        Return oTable.DefaultView
    End Function

    ''' <summary>
    ''' ControlCollection's string indexer returns Nothing when no child has that name, so a
    ''' misspelt part name fails later as a null reference, not here.
    ''' </summary>
    Private Shared Function Part(ByVal oParent As Control, ByVal cName As String) As Control
        Return oParent.Controls(cName)
    End Function

    ''' <summary>Chooses field, relation and values in one condition as a user would.</summary>
    Private Shared Sub Choose(ByVal oCondi As Control, ByVal cField As String, ByVal cJsgx As String, ByVal cJsnr1 As String, ByVal cJsnr2 As String, ByVal lNot As Boolean)
        ' In cjSCondition, changing the field rebuilds the relation list and selects its first
        ' entry, so the field must be chosen before the relation.
        CType(Part(oCondi, "CjComboBox1"), ComboBox).SelectedItem = cField
        CType(Part(oCondi, "combJsgx"), ComboBox).SelectedItem = cJsgx
        Part(oCondi, "txtJsnr1").Text = cJsnr1
        Part(oCondi, "txtJsnr2").Text = cJsnr2
        CType(Part(oCondi, "chkNot"), CheckBox).Checked = lNot
    End Sub

    Private Shared Function NewSet(ByVal oForm As Form) As cjSCondition_a
        Dim oSet As New cjSCondition_a()
        oForm.Controls.Add(oSet)
        oSet.z_Int(0)
        oSet.z_FrashWjSx(Wj1bView(), "001", 1, 3, 1, "")
        Return oSet
    End Function

    <Fact>
    Public Sub ConditionsToAWhereClauseAndBack()
        Using oForm As New Form()
            oForm.Show()
            Dim oSet As cjSCondition_a = NewSet(oForm)
            Assert.Equal({"全文", "标题", "数量", "文件等级"}, CType(Part(oSet, "CjSCondition1"), dllEvrerel_cj2.cjSCondition).CjComboBox1.Items.Cast(Of String).ToArray())
            Assert.False(Part(oSet, "CjSCondition2").Visible)
            Dim oCondi1 As Control = Part(oSet, "CjSCondition1")
            ' The first condition must be large enough to hold both the first value box and the
            ' Not checkbox, or part of them would be clipped.
            Assert.True(oCondi1.ClientRectangle.Contains(Drawing.Rectangle.Union(Part(oCondi1, "txtJsnr1").Bounds, Part(oCondi1, "chkNot").Bounds)))

            Choose(Part(oSet, "CjSCondition1"), "标题", "包含", "ab", "", True)
            ' Index 1 is the link loaded back as 或 further down; picking any link reveals the next
            ' condition and the relation combo after it.
            CType(Part(oSet, "combCondiRela2"), ComboBox).SelectedIndex = 1
            Assert.True(Part(oSet, "CjSCondition2").Visible)
            Assert.True(Part(oSet, "combCondiRela3").Visible)
            Choose(Part(oSet, "CjSCondition2"), "数量", "介于", "9", "3", False)
            CType(Part(oSet, "combCondiRela3"), ComboBox).SelectedIndex = 2
            Choose(Part(oSet, "CjSCondition3"), "文件等级", "大于等于", "秘密", "", False)
            ' Index 0 links nothing, so the fourth condition stays hidden and is left out of the
            ' view.
            CType(Part(oSet, "combCondiRela4"), ComboBox).SelectedIndex = 0
            Assert.False(Part(oSet, "CjSCondition4").Visible)
            ' Five names come back, one per condition; the two unused conditions still report
            ' their default 全文.
            Assert.Equal({"标题", "数量", "文件等级", "全文", "全文"}, oSet.z_GetSxmc_a())

            ' False returns no view; only True builds the rows.
            Assert.Null(oSet.z_FrashSCondiView(False))
            Dim oView As DataView = oSet.z_FrashSCondiView(True)
            Assert.Equal(3, oView.Count)
            Dim cWhere As String = ""
            For Each oRow As DataRowView In oView
                ' Each call appends its row's clause to cWhere, in row order, with the row's link.
                DatumDea_.GetWj1SqlComm_tj(cWhere, Wj1bView(), "001", oRow("jstj"), oRow("jszd"), oRow("jsgx"), oRow("jsnr1"), oRow("jsnr2"))
            Next
            ' Worked through: the Not box with 包含 gives NOT Like '%ab%'; 介于 with 9 and 3 gives
            ' Between 3 and 9, smaller value first; 秘密 becomes WJDJ>=2; link 1 joins with OR and
            ' link 2 with AND.
            Assert.Equal("(WJ1_C1 NOT Like '%ab%') OR (WJ1_I1 Between 3 and 9) AND (WJDJ>=2)", cWhere)

            Dim oSet2 As cjSCondition_a = NewSet(oForm)
            ' Loading three rows shows three conditions and the relation combo after the last one,
            ' but nothing past it.
            oSet2.z_FrashJsnr(oView, 1, "001", "")
            Assert.True(Part(oSet2, "CjSCondition3").Visible)
            Assert.False(Part(oSet2, "CjSCondition4").Visible)
            Assert.True(Part(oSet2, "combCondiRela4").Visible)
            Assert.False(Part(oSet2, "combCondiRela5").Visible)
            Assert.Equal("或", Part(oSet2, "combCondiRela2").Text)
            Assert.Equal("和", Part(oSet2, "combCondiRela3").Text)
            Dim oCondi2 As Control = Part(oSet2, "CjSCondition2")
            Assert.Equal({"数量", "介于", "9", "3"}, {Part(oCondi2, "CjComboBox1").Text, Part(oCondi2, "combJsgx").Text, Part(oCondi2, "txtJsnr1").Text, Part(oCondi2, "txtJsnr2").Text})
            Assert.True(CType(Part(Part(oSet2, "CjSCondition1"), "chkNot"), CheckBox).Checked)
            Dim oView2 As DataView = oSet2.z_FrashSCondiView(True)
            ' Every column must match row by row, which shows the load and rebuild lose nothing,
            ' including the Not flag and the reversed 介于 values.
            For Each cCol As String In {"jstj", "jszd", "jsgx", "jsnr1", "jsnr2"}
                Assert.Equal(oView.Cast(Of DataRowView).Select(Function(r) r(cCol)), oView2.Cast(Of DataRowView).Select(Function(r) r(cCol)))
            Next
        End Using
    End Sub
End Class
