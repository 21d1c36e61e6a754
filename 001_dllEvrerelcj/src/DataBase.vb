Option Explicit On

Public Class DataBase
    ''' <summary>
    ''' 各关系编号的 sql 比较符，最后一项为区间。
    ''' </summary>
    Public Shared Function JsgxArr2() As String()
        ' The index is the relation number: 0 gives "=", 2 gives ">", 5 gives "<=", and 6 gives
        ' "Between", which needs two values.
        Return New String() {"=", "<>", ">", ">=", "<", "<=", "Between"}
    End Function

    ''' <summary>
    ''' wj1b 各行的 sx_zd，以 conFgf_mc 连接；没有行时为 "*"。
    ''' </summary>
    Public Shared Function Wj1FieldList(ByVal oWj1bView As DataView) As String
        If oWj1bView Is Nothing OrElse oWj1bView.Count = 0 Then Return "*"

        Dim cFieldList As String = ""
        For Each oRowView As DataRowView In oWj1bView
            ' The separator goes only between names, so a single row gives just its trimmed sx_zd.
            If cFieldList <> "" Then cFieldList &= conFgf_mc
            cFieldList &= oRowView("sx_zd").ToString.Trim
        Next
        Return cFieldList
    End Function
End Class
