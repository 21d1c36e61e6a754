''' <summary>
''' 一个检索条件：字段、关系、检索内容（介于时两个）、非。
''' 字段列表的第 n 项的字段名为 zo_Jszd(n)；关系列表的序号即 jsgx，只有 WJ1_C 的“等于”为 121。
''' </summary>
Public Class cjSCondition
    ''' <summary>
    ''' Runs parallel to CjComboBox1.Items: index n of the combo shows the caption and index n here
    ''' holds the field name, so both must always be added and cleared together.
    ''' </summary>
    Private zo_Jszd As New List(Of String)
    Private zc_Bmc As String = ""
    Private zn_Xxkbh As Integer = 0
    Private zc_Wjfl As String = ""
    ''' <summary>
    ''' Limits how many level names the value box suggests once 文件等级 is chosen.
    ''' </summary>
    Private zn_WjdjCount As Integer = 0

    Public Sub z_New(ByVal nFlag As Integer)
        zo_Jszd.Clear()
        CjComboBox1.Items.Clear()
        combJsgx.Items.Clear()
        txtJsnr1.Text = ""
        txtJsnr2.Text = ""
        chkNot.Checked = False
    End Sub

    Public Sub z_FrashWjSx(ByVal oWj1bView As DataView, ByVal cBmc As String, ByVal nWjdjAllow As Integer, _
                           ByVal nWjdjCount As Integer, ByVal nXxkbh As Integer, ByVal cWjfl As String, _
                           ByVal nFlag As Integer)
        z_New(nFlag)
        zc_Bmc = cBmc
        zn_Xxkbh = nXxkbh
        zc_Wjfl = cWjfl
        zn_WjdjCount = nWjdjCount

        ' Index 0 is always full text, with an empty field name.
        z_AddField("", "全文")
        If oWj1bView IsNot Nothing Then
            For Each oRowV As DataRowView In oWj1bView
                Dim cSx_zd As String = oRowV("sx_zd").ToString.Trim
                ' z_FieldKind upper-cases the name, so a lower-case wj1_c2 qualifies too; wjzy and
                ' any other kind are left out.
                Select Case z_FieldKind(cSx_zd)
                    Case "WJ1_C", "WJ1_I", "WJ1_T", "WJ1MTIME", "RQSJ_P"
                        z_AddField(cSx_zd, oRowV("sx_mc").ToString.Trim)
                End Select
            Next
        End If
        ' 文件等级 always comes last, and only when nWjdjAllow is above zero.
        If nWjdjAllow > 0 Then z_AddField("WJDJ", "文件等级")
        ' The combo starts empty, so this always changes the index and fires the handler that
        ' fills the relation list.
        CjComboBox1.SelectedIndex = 0
    End Sub

    Public Sub z_FrashWjfl(ByVal cWjfl As String)
        zc_Wjfl = cWjfl
    End Sub

    Public Sub z_FrashSCondiRow(ByVal oRow As DataRowView)
        oRow("jszd") = z_Jszd()
        oRow("jsgx") = z_Jsgx()
        oRow("jsnr1") = txtJsnr1.Text
        ' jsnr2 holds the second value only for 介于; otherwise it stores the Not box as "True" or
        ' "False".
        If combJsgx.Text = "介于" Then
            oRow("jsnr2") = txtJsnr2.Text
        Else
            oRow("jsnr2") = chkNot.Checked.ToString
        End If
    End Sub

    Public Sub z_LoadVal(ByVal oRow As DataRowView, ByVal oPara As Object, ByVal nXxkbh As Integer, _
                         ByVal cBmc As String, ByVal cWjfl As String)
        ' The match ignores case, so a row saved as wj1_c1 still finds WJ1_C1.
        Dim nIndex As Integer = zo_Jszd.FindIndex(Function(c) String.Equals(c, oRow("jszd").ToString, StringComparison.OrdinalIgnoreCase))
        ' Selecting the field first is needed because its handler rebuilds combJsgx and resets it
        ' to index 0, which would overwrite a relation set earlier.
        CjComboBox1.SelectedIndex = nIndex
        ' An unknown field leaves the combo at -1 and clears the relation list and first value;
        ' jsnr2 and the Not box keep what they had.
        If nIndex < 0 Then
            combJsgx.Items.Clear()
            txtJsnr1.Text = ""
            Return
        End If

        Dim nJsgx As Integer = oRow("jsgx")
        ' 121 is only ever written for WJ1_C's 等于, which is index 1 in that field's list. Any
        ' other jsgx must lie within the field's list, or setting SelectedIndex throws.
        If nJsgx = 121 Then nJsgx = 1
        combJsgx.SelectedIndex = nJsgx
        txtJsnr1.Text = oRow("jsnr1").ToString
        ' The relation is set before this test, so Text here is the loaded relation.
        If combJsgx.Text = "介于" Then
            txtJsnr2.Text = oRow("jsnr2").ToString
        Else
            chkNot.Checked = (oRow("jsnr2").ToString = "True")
        End If
    End Sub

    Private Sub z_AddField(ByVal cJszd As String, ByVal cSx_mc As String)
        zo_Jszd.Add(cJszd)
        CjComboBox1.Items.Add(cSx_mc)
    End Sub

    Private Function z_Jszd() As String
        ' During a clear or a failed load the index is -1, so the field name reads as "" (full
        ' text) instead of indexing past the list.
        If CjComboBox1.SelectedIndex < 0 Then Return ""
        Return zo_Jszd(CjComboBox1.SelectedIndex)
    End Function

    Private Function z_Jsgx() As Integer
        ' Index 1 also means 标题 for full text and 不等于 for numbers, so 121 keeps WJ1_C's 等于 apart;
        ' a -1 index is saved as 0.
        If combJsgx.SelectedIndex = 1 AndAlso z_FieldKind(z_Jszd()) = "WJ1_C" Then Return 121
        Return Math.Max(combJsgx.SelectedIndex, 0)
    End Function

    ''' <summary>字段的种类："" 全文，WJ1_C、WJ1_I、WJ1_T、WJ1MTIME、RQSJ_P、WJDJ；其他原样返回。</summary>
    Private Shared Function z_FieldKind(ByVal cJszd As String) As String
        Dim cUpper As String = cJszd.ToUpper
        ' For example, WJ1_C12 gives WJ1_C, wjdj gives WJDJ, and WJ1MTIME comes back whole because
        ' it has no underscore after WJ1.
        If cUpper.StartsWith("WJ1_C") OrElse cUpper.StartsWith("WJ1_I") OrElse cUpper.StartsWith("WJ1_T") Then
            Return cUpper.Substring(0, 5)
        End If
        Return cUpper
    End Function

    Private Sub CjComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjComboBox1.SelectedIndexChanged
        Dim cKind As String = z_FieldKind(z_Jszd())
        combJsgx.Items.Clear()
        Select Case cKind
            Case ""
                combJsgx.Items.AddRange(New String() {"全部", "标题", "内容"})
            Case "WJ1_C"
                combJsgx.Items.AddRange(New String() {"包含", "等于"})
            Case "RQSJ_P"
                combJsgx.Items.Add("等于")
            Case Else
                ' WJ1_I, WJ1_T, WJ1MTIME and WJDJ all share this seven-entry list.
                combJsgx.Items.AddRange(New String() {"等于", "不等于", "大于", "大于等于", "小于", "小于等于", "介于"})
        End Select
        ' Index 0 is never 介于, so after any field change the second value box is hidden.
        combJsgx.SelectedIndex = 0
        ' Only full text and text fields can be negated.
        chkNot.Visible = (cKind = "" OrElse cKind = "WJ1_C")

        txtJsnr1.AutoCompleteCustomSource.Clear()
        If cKind = "WJDJ" Then
            Dim cNames() As String = System.Enum.GetNames(GetType(dllEvrerel_cj.Enums.Wjdj))
            ' Take returns all names when the count exceeds them and none when it is 0; with a
            ' count of 2 the box suggests the first two level names.
            txtJsnr1.AutoCompleteCustomSource.AddRange(cNames.Take(zn_WjdjCount).ToArray())
            txtJsnr1.AutoCompleteMode = AutoCompleteMode.SuggestAppend
            txtJsnr1.AutoCompleteSource = AutoCompleteSource.CustomSource
        End If
    End Sub

    Private Sub combJsgx_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles combJsgx.SelectedIndexChanged
        ' Runs on every relation change, including the reset after a field change.
        txtJsnr2.Visible = (combJsgx.Text = "介于")
    End Sub
End Class
