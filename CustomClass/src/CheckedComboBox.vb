''' <summary>
''' A combo box whose list acts as a set of check boxes. Owner drawing sizes each entry to fit a
''' check glyph and draws each entry with its tick state. The closed box is drawn as the
''' comma-joined texts of the ticked items. Committing a choice toggles that item in CheckedItems
''' and repaints.
''' </summary>
Public Class CheckedComboBox
    Inherits ComboBox

    ''' <summary>The items that are ticked; choosing an item in the list ticks or unticks it.</summary>
    Public ReadOnly CheckedItems As New List(Of Object)

    Public Sub New()
        ' Variable owner drawing is what makes MeasureItem run, so each row can be sized to fit
        ' the glyph.
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
    End Sub

    Private Sub CheckedComboBox_MeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs) Handles Me.MeasureItem
        ' The height is the larger of the font height and the glyph height, plus 2 pixels.
        e.ItemHeight = Math.Max(Font.Height, CheckBoxRenderer.GetGlyphSize(e.Graphics, VisualStyles.CheckBoxState.UncheckedNormal).Height) + 2
    End Sub

    ''' <summary>Each item is a check box with the item's text; the box itself shows the ticked items.</summary>
    Private Sub CheckedComboBox_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles Me.DrawItem
        e.DrawBackground()
        ' An index of -1 or the ComboBoxEdit state means the closed box is being drawn rather than
        ' a list entry.
        If (e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit OrElse e.Index < 0 Then
            TextRenderer.DrawText(e.Graphics, String.Join(", ", CheckedItems.Select(Function(i) GetItemText(i))), Font, e.Bounds, e.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
        Else
            Dim Item = Items(e.Index)
            Dim Glyph = CheckBoxRenderer.GetGlyphSize(e.Graphics, VisualStyles.CheckBoxState.UncheckedNormal)
            CheckBoxRenderer.DrawCheckBox(e.Graphics, New Point(e.Bounds.Left + 2, e.Bounds.Top + (e.Bounds.Height - Glyph.Height) \ 2), If(CheckedItems.Contains(Item), VisualStyles.CheckBoxState.CheckedNormal, VisualStyles.CheckBoxState.UncheckedNormal))
            ' The text starts 6 pixels past the glyph, and the glyph sits 2 pixels in from the
            ' left and is centred vertically.
            TextRenderer.DrawText(e.Graphics, GetItemText(Item), Font, New Rectangle(e.Bounds.Left + Glyph.Width + 6, e.Bounds.Top, e.Bounds.Width - Glyph.Width - 6, e.Bounds.Height), e.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
        End If
        e.DrawFocusRectangle()
    End Sub

    Protected Overrides Sub OnSelectionChangeCommitted(ByVal e As EventArgs)
        If SelectedIndex >= 0 Then
            Dim Item = Items(SelectedIndex)
            ' Remove returns False when the item was not ticked, so one call toggles it: a ticked
            ' item is removed and any other item is added.
            If Not CheckedItems.Remove(Item) Then CheckedItems.Add(Item)
            ' Repaints so the closed box shows the new set of ticked items.
            Invalidate()
        End If
        MyBase.OnSelectionChangeCommitted(e)
    End Sub
End Class
