Public Class CheckedComboBox
    Inherits ComboBox
    Public Sub New()
        ' Items are drawn and sized by DrawItem and MeasureItem handlers, not the system.
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
    End Sub
End Class
