''' <summary>
''' A grid control that builds its columns from a column-definition view and then binds a data view
''' to them. The definition rows give the header text (sx_mc), the bound field and column name
''' (sx_zd) and the width (sx_kd); a row with sx_tp = 2 is left out. Call FrashGridView before
''' FrashData, because FrashGridView unbinds any current data. FrashData then binds the rows and
''' applies a sort parsed from a sort string. The z_SelectedDel overloads remove the selected rows
''' and commit the removal in the underlying table; the function form also returns the removed keys
''' as a list.
''' </summary>
Public Class cjGridView

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        ''此调用是 Windows Form 设计器所必需的。
        InitializeComponent()
    End Sub

#Region "公用过程"
#Region " ClearGridView() 清除数据来源 "
    Public Sub ClearGridView()
        ' Any exception while unbinding is swallowed, so this call never throws.
        Try

            'remove current databinding 
            Me.DataMember = Nothing
            Me.DataSource = Nothing
            Me.DataBindings.Clear()

        Catch ex As Exception
        End Try
    End Sub

#End Region
#Region " FrashGridView() 刷新 "
    Public Sub FrashGridView(ByVal dvColumnSet As DataView)
        '控制显示数据
        FrashGridView(dvColumnSet, CType(claPubunit.cjFontSize, Integer))
    End Sub
    Public Sub FrashGridView(ByVal dvColumnSet As DataView, ByVal nFontSize As Integer)

        ClearGridView()
        If dvColumnSet Is Nothing Then Exit Sub


        ' The column count leaves out definitions with sx_tp = 2; for example, five rows with two
        ' of them marked 2 give ColumnCount 3.
        Dim bExistSx_TP As Boolean = dvColumnSet.Table.Columns.Contains("sx_tp")
        Dim nColCount As Integer = 0
        Dim oRowV As DataRowView, n As Integer
        If bExistSx_TP = False Then
            nColCount = dvColumnSet.Count
        Else
            For Each oRowV In dvColumnSet
                If oRowV("sx_tp") = 2 Then
                    Continue For
                Else
                    nColCount += 1
                End If
            Next
        End If
        ' Setting ColumnCount creates blank columns that the next loop fills by index n, so that
        ' loop must skip exactly the same rows as the count above.
        Me.ColumnCount = nColCount


        If nFontSize <= 0 Then nFontSize = CType(claPubunit.cjFontSize, Integer)
        Me.Font = New Font(claPubunit.cjFontType, nFontSize)
        n = 0
        For Each oRowV In dvColumnSet
            If bExistSx_TP AndAlso oRowV("sx_tp") = 2 Then Continue For
            Me.Columns(n).HeaderText = oRowV("sx_mc").ToString.Trim
            Me.Columns(n).DataPropertyName = oRowV("sx_zd").ToString.Trim
            ' Name matches DataPropertyName, so FrashData can find a sort column by its field
            ' name.
            Me.Columns(n).Name = oRowV("sx_zd").ToString.Trim
            Me.Columns(n).Width = oRowV("sx_kd")
            n += 1
        Next
        z_CtrlsBuju_Grid(Me)
        ' Turning off auto-generation keeps binding from adding columns for data fields that have
        ' no definition row.
        Me.AutoGenerateColumns = False
    End Sub

#End Region
#Region " FrashData() 刷新 "
    Public Sub FrashData(ByVal dvSource As DataView, ByVal cBpxzd As String)

        Me.DataSource = dvSource
        Dim oSortField As struGridSort
        oSortField = modSortField.BpxzdToSort(cBpxzd)

        ' An empty or unknown column name from the parsed sort string leaves the rows in their
        ' bound order.
        If oSortField.cColName <> "" AndAlso Me.Columns.Contains(oSortField.cColName) Then
            Me.Sort(Me.Columns(oSortField.cColName), oSortField.nSortDirection)
        End If

    End Sub
#End Region

#Region " z_SelectedDel() 删除已选定的行 "
    ''' <summary>
    ''' Joins the cZdmc value of each selected row, quoting and escaping only for strings: values A
    ''' and O'B give 'A','O''B', while numbers 1 and 2 give 1,2; with no selection it returns
    ''' Nothing. DataSource must be a DataView.
    ''' </summary>
    Public Function z_SelectedDel(ByVal cZdmc As String, ByVal nTypCode As TypeCode) As String
        Dim cQuote As String = If(nTypCode = TypeCode.String, "'", "")
        Dim oDelRows() As DataGridViewRow
        Dim cOut As String = Nothing
        If Me.SelectedRows.Count <= 0 Then Return Nothing
        Dim ncount As Integer = Me.SelectedRows.Count - 1
        Dim oRowVew As DataRowView
        ReDim oDelRows(ncount)
        Dim NDelRow As Integer = -1
        Dim oRow As DataGridViewRow
        ' Rows are copied into an array first, because removing them while walking SelectedRows
        ' would change that collection.
        For Each oRow In Me.SelectedRows
            oRowVew = CType(oRow.DataBoundItem, DataRowView)
            Dim cVal As String = oRowVew(cZdmc).ToString.Trim
            If cQuote = "'" Then cVal = cVal.Replace("'", "''")
            If cOut Is Nothing Then
                cOut = cQuote & cVal & cQuote
            Else
                cOut = cOut & "," & cQuote & cVal & cQuote
            End If
            NDelRow += 1
            oDelRows(NDelRow) = oRow
        Next
        Dim oDtTable As DataTable = CType(Me.DataSource, DataView).Table
        Dim n As Integer
        For n = 0 To ncount
            Me.Rows.Remove(oDelRows(n))
        Next
        ' Commits the deletions so the removed rows do not stay in the table as pending changes.
        oDtTable.AcceptChanges()
        Return cOut
    End Function
    ''' <summary>
    ''' Same removal and commit as the function above, without building the key list.
    ''' </summary>
    Public Sub z_SelectedDel()
        If Me.SelectedRows.Count <= 0 Then Return
        Dim ncount As Integer = Me.SelectedRows.Count - 1
        Dim oDelRows(ncount) As DataGridViewRow
        Dim NDelRow As Integer = -1
        Dim oRow As System.Windows.Forms.DataGridViewRow, n As Integer
        For Each oRow In Me.SelectedRows
            NDelRow += 1
            oDelRows(NDelRow) = oRow
        Next
        Dim oDtTable As DataTable = CType(Me.DataSource, DataView).Table
        For n = 0 To ncount
            Me.Rows.Remove(oDelRows(n))
        Next
        oDtTable.AcceptChanges()
    End Sub
#End Region

#End Region

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pe)
    End Sub

End Class
