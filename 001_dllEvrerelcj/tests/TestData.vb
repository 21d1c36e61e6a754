<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A fresh temporary folder for each test, and the small wj1b views the tests share.</summary>
Public MustInherit Class TempDirTest
    Implements IDisposable

    Protected ReadOnly zc_Dir As String = Path.Combine(Path.GetTempPath(), "dllEvrerelTest_" & Guid.NewGuid().ToString("N"))

    Protected Sub New()
        Directory.CreateDirectory(zc_Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(zc_Dir, True)
    End Sub

    ''' <summary>wj1b rows: sx_zd, sx_mc, sx_kd (width), sx_tp (2 hides the column), sx_cd (length).</summary>
    Public Shared Function Wj1bView(ParamArray aRows()() As Object) As DataView
        Dim oTable As New DataTable("wj1b")
        oTable.Columns.Add("sx_zd", GetType(String))
        oTable.Columns.Add("sx_mc", GetType(String))
        oTable.Columns.Add("sx_kd", GetType(Integer))
        oTable.Columns.Add("sx_tp", GetType(Integer))
        oTable.Columns.Add("sx_cd", GetType(Integer))
        For Each aRow As Object() In aRows
            oTable.Rows.Add(aRow)
        Next
        Return oTable.DefaultView
    End Function
End Class
