Option Explicit On

''' <summary>
''' 检索条件表：每行一个条件。jstj 与前一条件的关系（0 无，1 或，2 和），jszd 字段（"" 为全文），
''' jsgx 关系编号，jsnr1、jsnr2 检索内容。
''' </summary>
Public Module modSCondition
    ''' <summary>
    ''' The rows go into DefaultView's table, so rows added to the table show up in the view at
    ''' once, unsorted and unfiltered.
    ''' </summary>
    Public Function CreaSCondiView() As DataView
        Dim oTable As New DataTable("SCondi")
        oTable.Columns.Add("jstj", GetType(Integer))
        oTable.Columns.Add("jszd", GetType(String))
        oTable.Columns.Add("jsgx", GetType(Integer))
        oTable.Columns.Add("jsnr1", GetType(String))
        oTable.Columns.Add("jsnr2", GetType(String))
        Return oTable.DefaultView
    End Function

    Public Sub AddSCondiTable(ByVal oTable As DataTable)
        ' The blank row is a full-text condition with relation 0 and no link to a previous
        ' condition.
        oTable.Rows.Add(0, "", 0, "", "")
    End Sub
End Module
