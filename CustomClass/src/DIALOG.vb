''' <summary>
''' Modal lookup: runs Pro_ProcedureName with Pro_Param as P1, P2, ... and lists the rows in dgv.
''' Typing in the search box runs it again with the text as P1. A double-click, Enter or OK closes
''' it with DialogResult OK; the caller reads dgv.SelectedRows(0). With Pro_AddNew the button
''' "Add New" closes it with DialogResult Yes, for the caller to add a record.
''' </summary>
Public Class DIALOG
    Inherits Form

    Public WithEvents dgv As New CustomDataGridView With {.Name = "dgv", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .BackgroundColor = Color.White, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Public WithEvents T_SEARCH As New TextBox With {.Dock = DockStyle.Top}
    Public WithEvents B_OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}
    Public B_CANCEL As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}
    Public B_ADD As New Button With {.Text = "Add New", .DialogResult = DialogResult.Yes, .Dock = DockStyle.Left, .Visible = False}
    Public Pro_AddNew As Boolean
    Public Pro_ProcedureName As String
    Public Pro_Param As New List(Of Object)
    ''' <summary>Set by callers that look up an employee linked to a user; the list is the same.</summary>
    Public UserLinkEmployee As Boolean
    Private Loaded As Boolean

    Public Sub New()
        Name = "DIALOG"
        Text = "Search"
        Size = New Size(480, 360)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False : ShowInTaskbar = False
        Dim Bar As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
        Bar.Controls.AddRange({B_OK, B_CANCEL, B_ADD})
        Controls.AddRange({dgv, T_SEARCH, Bar})
        AcceptButton = B_OK : CancelButton = B_CANCEL
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        MyIcon(Me)
        B_ADD.Visible = Pro_AddNew
        If Pro_Param.Count > 0 Then T_SEARCH.Text = NullOK(Pro_Param(0))
        Loaded = True
        FillLookup(dgv, Pro_ProcedureName, Pro_Param)
    End Sub

    Private Sub T_SEARCH_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles T_SEARCH.TextChanged
        If Not Loaded OrElse Pro_Param.Count = 0 Then Return
        Pro_Param(0) = T_SEARCH.Text.Trim
        FillLookup(dgv, Pro_ProcedureName, Pro_Param)
    End Sub

    Private Sub dgv_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgv.CellDoubleClick
        If e.RowIndex >= 0 Then B_OK.PerformClick()
    End Sub

    Private Sub B_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_OK.Click
        If dgv.SelectedRows.Count = 0 Then DialogResult = DialogResult.None
    End Sub
End Class
