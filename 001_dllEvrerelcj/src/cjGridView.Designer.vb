<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjGridView
    Inherits System.Windows.Forms.DataGridView

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.RowHeadersWidth = 6

        Me.AlternatingRowsDefaultCellStyle.BackColor = Color.Honeydew
        Me.CellBorderStyle = DataGridViewCellBorderStyle.SingleVertical
        Me.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.NotSet
        Me.RowsDefaultCellStyle.BackColor = Color.LightYellow

        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToOrderColumns = True
        Me.AllowUserToResizeRows = False
        Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize     '没有这句的话，一开始的时候列标题显示不全，拖动一下滚动条后才正常显示 
        Me.ReadOnly = True
        Me.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

End Class
