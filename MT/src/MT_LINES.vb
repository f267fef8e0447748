Imports CustomClass
Imports CustomClass.CustomModule

''' <summary>
''' A dialog of the numbered lines (int_line) of one record: the rows of Table whose KeyColumn is
''' Key, with the columns Fields under Headers. Save replaces the record's lines, under the right of
''' the form FormName to edit.
''' </summary>
Public MustInherit Class MT_LINES
    Inherits Form

    ''' <summary>
    ''' Rows are filled and read by position, so cell c of each row holds the value of Fields(c),
    ''' both when loading and when saving.
    ''' </summary>
    Public WithEvents DGV As New CustomDataGridView With {.Dock = DockStyle.Fill, .IsDisplayRowNumber = True}
    Public WithEvents B_SAVE As New Button With {.Text = "Save"}
    Public WithEvents B_CLOSE As New Button With {.Text = "Close"}
    Protected Key As Object
    Protected Table, KeyColumn, FormName As String
    ''' <summary>True when no cell of a line may be left blank.</summary>
    Protected Required As Boolean
    Private ReadOnly Fields() As String

    ''' <summary>
    ''' Headers become the grid's columns in order, one for each entry of Fields. Both arrays need
    ''' the same length and order, or loaded values land under the wrong header and save into the
    ''' wrong field.
    ''' </summary>
    Protected Sub New(ByVal Table As String, ByVal KeyColumn As String, ByVal FormName As String, ByVal Fields() As String, ByVal Headers() As String)
        Me.Table = Table : Me.KeyColumn = KeyColumn : Me.FormName = FormName : Me.Fields = Fields
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange({B_CLOSE, B_SAVE})
        Controls.Add(DGV) : Controls.Add(Buttons)
        Size = New Size(420, 300) : StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False : ShowInTaskbar = False
        CancelButton = B_CLOSE
        For Each Header In Headers
            DGV.Columns.Add(Header, Header)
        Next
    End Sub

    ''' <summary>
    ''' Key must be set before this runs. MT_PMT_TERM_SD sets it from Param(0) just before calling
    ''' here.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Call MyIcon(Me)
        ' ItemArray follows the order of Fields, so each row's values fill the columns in the
        ' order the constructor added them.
        For Each r As DataRow In GetTable(Table, String.Join(", ", Fields), "int_line", {KeyColumn, "=", Key}).Rows
            DGV.Rows.Add(r.ItemArray)
        Next
        MyBase.OnLoad(e)
    End Sub

    Sub Button_Click(sender As Object, e As EventArgs) Handles B_SAVE.Click, B_CLOSE.Click
        ' Close leaves without saving, so anything typed since the last save is dropped.
        If sender Is B_CLOSE Then Call Close() : Exit Sub
        If MyPermission(FrmRep.Frm, Permission.EDIT, FormName) Then Exit Sub
        ' Commits the cell still being edited so that its value is included in the save.
        DGV.EndEdit()
        Dim Rows = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
        ' With Required set, the first cell whose text trims to empty stops the save. Without it,
        ' Blank stays Nothing and blank cells are stored as null below.
        Dim Blank = If(Required, Rows.SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)).FirstOrDefault(Function(c) NullOK(c.Value).Trim = ""), Nothing)
        If Blank IsNot Nothing Then Call Loading_Message(MSG_TYPE.WAR, MSG_KEY.INFORMATION_REQUIRED) : DGV.CurrentCell = Blank : DGV.Focus() : Exit Sub
        DeleteTable(Table, {KeyColumn, "=", Key})
        For i As Integer = 0 To Rows.Count - 1
            Dim Pairs As New List(Of Object) From {KeyColumn, Key, "int_line", i + 1}
            For c As Integer = 0 To Fields.Length - 1
                ' Pairs alternates column name and value. An empty cell is written as Nothing
                ' rather than as an empty string.
                Pairs.Add(Fields(c)) : Pairs.Add(If(NullOK(Rows(i).Cells(c).Value) = "", Nothing, Rows(i).Cells(c).Value))
            Next
            InsertTable(Table, Pairs.ToArray)
        Next
        Call Loading_Message(MSG_TYPE.COL, MSG_KEY.SAVED, {LCase(Text), NullOK(Key)})
    End Sub
End Class
