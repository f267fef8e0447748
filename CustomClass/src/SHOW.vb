''' <summary>
''' Lookup list shown inside a form (TopLevel False) under the box or cell it serves. It runs
''' Pro_ProcedureName with Pro_Param as P1, P2, ... and lists the rows in DGV (named "dgv"). Keys
''' typed in the list go to Pro_TextBox and filter the list through P1; Escape closes it. The
''' caller handles DGV's CellDoubleClick and KeyDown to take the selected row. A fixed list is
''' given in Pro_DT instead; Pro_ProcedureName then holds the current value, whose row is selected.
''' With Pro_AddNew the button B_ADD shows under the list, for the caller to add a new record.
''' </summary>
Public Class SHOW
    Inherits Form

    Public WithEvents DGV As New CustomDataGridView With {.Name = "dgv", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .BackgroundColor = Color.White, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Public Pro_ProcedureName As String
    Public Pro_Param As New List(Of Object)
    Public Pro_TextBox As TextBox
    Public Pro_DT As DataTable
    Public Pro_AddNew As Boolean
    Public B_ADD As New Button With {.Text = "Add New", .Dock = DockStyle.Bottom, .Visible = False}

    Public Sub New()
        Name = "SHOW"
        FormBorderStyle = FormBorderStyle.FixedSingle
        ControlBox = False
        ShowInTaskbar = False
        Controls.AddRange({DGV, B_ADD})
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        B_ADD.Visible = Pro_AddNew
        If Pro_DT Is Nothing Then FillLookup(DGV, Pro_ProcedureName, Pro_Param) : Return
        DGV.DataSource = Pro_DT
        Dim Current = DGV.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) NullOK(r.Cells(0).Value) = Pro_ProcedureName)
        If Current IsNot Nothing Then DGV.CurrentCell = Current.Cells(0) : Current.Selected = True
    End Sub

    Private Sub DGV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Escape Then Close()
    End Sub

    Private Sub DGV_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DGV.KeyPress
        If Pro_TextBox Is Nothing OrElse Pro_Param.Count = 0 Then Return
        If e.KeyChar = ChrW(Keys.Back) Then
            If Pro_TextBox.Text.Length > 0 Then Pro_TextBox.Text = Pro_TextBox.Text.Substring(0, Pro_TextBox.Text.Length - 1)
        ElseIf Not Char.IsControl(e.KeyChar) Then
            Pro_TextBox.Text &= e.KeyChar
        Else
            Return
        End If
        Pro_Param(0) = Pro_TextBox.Text.Trim
        FillLookup(DGV, Pro_ProcedureName, Pro_Param)
    End Sub
End Class
