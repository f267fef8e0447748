''' <summary>Edits a long description: the text is in T_DESC; OK keeps it.</summary>
Public Class DESC
    Inherits Form

    Public T_DESC As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill, .AcceptsReturn = True}
    Public B_OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Public B_CANCEL As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal Text As String)
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        ' RightToLeft flow puts the first control at the right edge, so Cancel sits rightmost with
        ' OK to its left.
        Buttons.Controls.AddRange({B_CANCEL, B_OK})
        ' Buttons is added last, so it docks first and takes the bottom strip; T_DESC then fills
        ' only the space above it.
        Controls.Add(T_DESC) : Controls.Add(Buttons)
        Me.Text = "Description" : T_DESC.Text = Text
        Size = New Size(420, 260) : StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False : ShowInTaskbar = False
        ' Escape closes the form as Cancel, while Enter starts a new line in the text because
        ' AcceptsReturn is set.
        CancelButton = B_CANCEL
        MyIcon(Me)
    End Sub
End Class
