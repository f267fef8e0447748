Imports System.ComponentModel

''' <summary>
''' The project's grid: row numbers in the row header, numeric input in number columns, Delete
''' clearing the selected cells, and an in-cell button (att_Button) in the columns of
''' ShowButtonIndex. The button's Tag is the column's name; the form handles its Click.
''' </summary>
Public Class CustomDataGridView
    Inherits DataGridView

    Public ReadOnly att_Button As New Button With {.Visible = False, .Width = 20, .FlatStyle = FlatStyle.Flat, .TabStop = False, .Text = "..."}

    Public Property IsDisplayRowNumber As Boolean
    Public Property IsAllowUserToDeleteCells As Boolean
    Public Property IsNumberDoubleIndex As Integer() = {}
    Public Property IsNumberDoubleFormatIndex As String() = {}
    Public Property IsNumberIntegerIndex As Integer() = {}
    Public Property IsNumberIntegerFormatIndex As String() = {}
    Private ButtonIndex As Integer() = {}
    Private ButtonShown As Boolean = True

    ''' <summary>The columns that show the in-cell button.</summary>
    Public Property ShowButtonIndex As Integer()
        Get
            Return ButtonIndex
        End Get
        Set(ByVal value As Integer())
            ButtonIndex = value : PlaceButton()
        End Set
    End Property

    ''' <summary>False hides the in-cell button in every column.</summary>
    Public Property ShowButton As Boolean
        Get
            Return ButtonShown
        End Get
        Set(ByVal value As Boolean)
            ButtonShown = value : PlaceButton()
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ShowButtonImage As Image
        Get
            Return att_Button.Image
        End Get
        Set(ByVal value As Image)
            att_Button.Image = value
        End Set
    End Property

    Public Sub New()
        Controls.Add(att_Button)
    End Sub

    ''' <summary>Shows the button at the right edge of the current cell when its column has one.</summary>
    Private Sub PlaceButton()
        If CurrentCell Is Nothing OrElse Not ShowButton OrElse Not ShowButtonIndex.Contains(CurrentCell.ColumnIndex) Then
            att_Button.Visible = False
            Return
        End If
        Dim Rect = GetCellDisplayRectangle(CurrentCell.ColumnIndex, CurrentCell.RowIndex, False)
        att_Button.Tag = Columns(CurrentCell.ColumnIndex).Name
        att_Button.SetBounds(Rect.Right - att_Button.Width, Rect.Top, att_Button.Width, Rect.Height)
        att_Button.Visible = Rect.Width > 0
        att_Button.BringToFront()
    End Sub

    Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
        MyBase.OnCurrentCellChanged(e)
        PlaceButton()
    End Sub

    Protected Overrides Sub OnScroll(ByVal e As ScrollEventArgs)
        MyBase.OnScroll(e)
        PlaceButton()
    End Sub

    Protected Overrides Sub OnColumnWidthChanged(ByVal e As DataGridViewColumnEventArgs)
        MyBase.OnColumnWidthChanged(e)
        PlaceButton()
    End Sub

    ''' <summary>Mono rebinds an unbound grid when a form is added to its form, and loses the current cell.</summary>
    Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
        Dim Cell = CurrentCell
        MyBase.OnBindingContextChanged(e)
        If DataSource Is Nothing AndAlso Cell IsNot Nothing AndAlso Cell.DataGridView Is Me AndAlso CurrentCell IsNot Cell Then CurrentCell = Cell
    End Sub

    ''' <summary>True while Rows.Add puts a new row's values in: .NET raises no CellValueChanged for them, Mono does.</summary>
    Private Adding As Boolean

    Protected Overrides Function CreateRowsInstance() As DataGridViewRowCollection
        Return New RowCollection(Me)
    End Function

    Private Class RowCollection
        Inherits DataGridViewRowCollection

        Private ReadOnly Grid As CustomDataGridView

        Public Sub New(ByVal Grid As CustomDataGridView)
            MyBase.New(Grid)
            Me.Grid = Grid
        End Sub

        Public Overrides Function Add(ByVal ParamArray Values() As Object) As Integer
            Grid.Adding = True
            Try
                Return MyBase.Add(Values)
            Finally
                Grid.Adding = False
            End Try
        End Function
    End Class

    ''' <summary>Cells whose CellValueChanged is running.</summary>
    Private ReadOnly Raising As New HashSet(Of DataGridViewCell)

    ''' <summary>
    ''' A cell set again by a handler of its own CellValueChanged raises no second event: Mono raises
    ''' one for every set, .NET only for another value, and the list forms set the edited row again.
    ''' </summary>
    Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
        If Adding Then Return
        Dim Cell = If(e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0, Rows(e.RowIndex).Cells(e.ColumnIndex), Nothing)
        If Cell IsNot Nothing AndAlso Not Raising.Add(Cell) Then Return
        Try
            MyBase.OnCellValueChanged(e)
        Finally
            If Cell IsNot Nothing Then Raising.Remove(Cell)
        End Try
    End Sub

    ''' <summary>The editor's Tag is the column's name, so lookups know which column they serve.</summary>
    Protected Overrides Sub OnEditingControlShowing(ByVal e As DataGridViewEditingControlShowingEventArgs)
        e.Control.Tag = Columns(CurrentCell.ColumnIndex).Name
        RemoveHandler e.Control.KeyPress, AddressOf NumberKeyPress
        AddHandler e.Control.KeyPress, AddressOf NumberKeyPress
        MyBase.OnEditingControlShowing(e)
    End Sub

    ''' <summary>Number columns take digits, and a sign and one point where the column is a double.</summary>
    Private Sub NumberKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If CurrentCell Is Nothing OrElse Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Return
        Dim Col As Integer = CurrentCell.ColumnIndex
        If IsNumberIntegerIndex.Contains(Col) Then
            e.Handled = True
        ElseIf IsNumberDoubleIndex.Contains(Col) Then
            e.Handled = Not (e.KeyChar = "-"c OrElse (e.KeyChar = "."c AndAlso Not CStr(CType(sender, Control).Text).Contains(".")))
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        If IsAllowUserToDeleteCells AndAlso e.KeyCode = Keys.Delete AndAlso Not IsCurrentCellInEditMode Then
            For Each Cell As DataGridViewCell In SelectedCells
                If Not Cell.ReadOnly AndAlso Not Cell.OwningRow.IsNewRow Then Cell.Value = If(TypeOf Cell Is DataGridViewCheckBoxCell, CObj(False), Nothing)
            Next
            e.Handled = True
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnRowPostPaint(ByVal e As DataGridViewRowPostPaintEventArgs)
        MyBase.OnRowPostPaint(e)
        If IsDisplayRowNumber AndAlso RowHeadersVisible Then
            TextRenderer.DrawText(e.Graphics, CStr(e.RowIndex + 1), If(RowHeadersDefaultCellStyle.Font, Font), New Rectangle(e.RowBounds.Left, e.RowBounds.Top, RowHeadersWidth, e.RowBounds.Height), If(RowHeadersDefaultCellStyle.ForeColor.IsEmpty, ForeColor, RowHeadersDefaultCellStyle.ForeColor), TextFormatFlags.VerticalCenter Or TextFormatFlags.Right)
        End If
    End Sub
End Class
