''' <summary>
''' A plain Windows Forms combo box that adds no members.
''' </summary>
Public Class cjComboBox
    Inherits System.Windows.Forms.ComboBox
End Class
