<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjSCondition
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CjComboBox1 = New dllEvrerel_cj.cjComboBox
        Me.combJsgx = New dllEvrerel_cj.cjComboBox
        Me.txtJsnr1 = New System.Windows.Forms.TextBox
        Me.txtJsnr2 = New System.Windows.Forms.TextBox
        Me.chkNot = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'CjComboBox1
        '
        Me.CjComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox1.FormattingEnabled = True
        Me.CjComboBox1.Location = New System.Drawing.Point(3, 3)
        Me.CjComboBox1.MaxDropDownItems = 12
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(150, 20)
        Me.CjComboBox1.TabIndex = 0
        '
        'combJsgx
        '
        Me.combJsgx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combJsgx.FormattingEnabled = True
        Me.combJsgx.Location = New System.Drawing.Point(159, 3)
        Me.combJsgx.Name = "combJsgx"
        Me.combJsgx.Size = New System.Drawing.Size(90, 20)
        Me.combJsgx.TabIndex = 1
        '
        'txtJsnr1
        '
        Me.txtJsnr1.Location = New System.Drawing.Point(255, 3)
        Me.txtJsnr1.Name = "txtJsnr1"
        Me.txtJsnr1.Size = New System.Drawing.Size(190, 21)
        Me.txtJsnr1.TabIndex = 2
        '
        'txtJsnr2
        '
        Me.txtJsnr2.Location = New System.Drawing.Point(255, 29)
        Me.txtJsnr2.Name = "txtJsnr2"
        Me.txtJsnr2.Size = New System.Drawing.Size(190, 21)
        Me.txtJsnr2.TabIndex = 3
        Me.txtJsnr2.Visible = False
        '
        'chkNot
        '
        Me.chkNot.AutoSize = True
        Me.chkNot.Location = New System.Drawing.Point(455, 5)
        Me.chkNot.Name = "chkNot"
        Me.chkNot.Size = New System.Drawing.Size(36, 16)
        Me.chkNot.TabIndex = 4
        Me.chkNot.Text = "非"
        Me.chkNot.UseVisualStyleBackColor = True
        '
        'cjSCondition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.CjComboBox1)
        Me.Controls.Add(Me.combJsgx)
        Me.Controls.Add(Me.txtJsnr1)
        Me.Controls.Add(Me.txtJsnr2)
        Me.Controls.Add(Me.chkNot)
        Me.Name = "cjSCondition"
        Me.Size = New System.Drawing.Size(515, 58)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CjComboBox1 As dllEvrerel_cj.cjComboBox
    Friend WithEvents combJsgx As dllEvrerel_cj.cjComboBox
    Friend WithEvents txtJsnr1 As System.Windows.Forms.TextBox
    Friend WithEvents txtJsnr2 As System.Windows.Forms.TextBox
    Friend WithEvents chkNot As System.Windows.Forms.CheckBox
End Class
