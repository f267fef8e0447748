''' <summary>A label that carries a key besides its text, as an option value chosen for an item.</summary>
Public Class MyLable
    Inherits Label

    Public Property MyKey As String
End Class
