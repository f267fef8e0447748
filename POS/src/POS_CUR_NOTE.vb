' Edits the stored list of currency notes in a grid and writes it back to the pos_cur_note table.
' The constructor loads the existing rows into the grid. Save checks every currency code against
' dorvolio_mt_cur and rejects duplicate code/conversion pairs, then replaces the whole table
' inside one transaction. The Edited flag links the grid change events, the save and the close
' prompt. In a grid cell, F5 opens a modal currency dialog, and F12 on the Currency Code column
' opens an embedded lookup form whose pick is written back into the current row.
Imports MySql.Data.MySqlClient
Imports CustomClass

Public Class POS_CUR_NOTE
    ''' <summary>
    ''' Only Da(0) is used, and it is the adapter whose Update writes Ds.Tables(0) to pos_cur_note.
    ''' </summary>
    Private Da As MySqlDataAdapter()
    Private Ds As DataSet
    ''' <summary>
    ''' Becomes True on any cell value change or user row deletion, and is reset only after a
    ''' successful save. FormClosing reads it to decide whether to prompt.
    ''' </summary>
    Private Edited As Boolean

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            Da = CustomModule.MySqlDataAdapter({"pos_cur_note"}, "POS_CUR_NOTE", {}, Ds)
            GridProperty("POS_CUR_NOTE", "", DGV)
            ' Holding the grid's button in a WithEvents field routes its clicks to
            ' ButtonInGrid_Click; F5 in a cell clicks it from code.
            BTN_GRID = DGV.att_Button

            ' COALESCE turns nulls into '' or 0 before they reach the cells. The Rows.Add
            ' arguments must follow the grid's column order: name, description, code, conversion,
            ' inactive.
            Dim Dt = GetTable("pos_cur_note T1", "T1.int_id,T1.var_cur,COALESCE(T1.var_name,'') AS var_name,COALESCE(T1.var_desc,'') AS var_desc,COALESCE(T1.dou_conv,0) AS dou_conv,COALESCE(T1.tin_inactive,0) AS tin_inactive", "T1.var_cur,T1.int_id")
            For Each r As DataRow In Dt.Rows
                DGV.Rows.Add(r("var_name"), r("var_desc"), r("var_cur"), r("dou_conv"), r("tin_inactive"))
            Next
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Message, {ex.Message})
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the save must be blocked, after focusing the offending cell; False means
    ''' the grid may be saved.
    ''' </summary>
    Private Function Permission_Save() As Boolean
        DGV.EndEdit()

        Dim Data = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow Select r.Cells("Currency Code").Value).ToArray
        Dim Dt = GetTable("dorvolio_mt_cur", "var_id", , {"var_id", "IN", Data})
        ' The key on var_id lets Rows.Find below test whether each grid code exists in the
        ' currency table.
        Dt.PrimaryKey = {Dt.Columns(0)}

        ' The first non-new row whose code has no match in Dt, so an unknown or empty code stops
        ' the save.
        Dim Cell As DataGridViewCell = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso IsNothing(Dt.Rows.Find(r.Cells("Currency Code").Value)) Select r.Cells("Currency Code")).FirstOrDefault
        If Not IsNothing(Cell) Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.NoData, {"Currency"})
            DGV.Focus()
            DGV.CurrentCell = Cell
            Return True
        End If

        Dim Check = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow).AsEnumerable Where Not r.IsNewRow Group By Name = New With {Key .CurrencyId = UCase(r.Cells("Currency Code").Value), Key .conv = ToDouble(r.Cells("Notes Conversion").Value, 2)} Into NameGroup = Group Where NameGroup.Count > 1 AndAlso Name.CurrencyId <> "").FirstOrDefault
        If Not IsNothing(Check) Then
            MsgBox("Duplicate Line:'" & Check.Name.CurrencyId & "' - '" & Check.Name.conv & "'", MsgBoxStyle.Exclamation, AppMsg)
            DGV.Focus()
            ' Selects the Notes Conversion cell of the last row in the duplicate group.
            DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows Where r.Index = Check.NameGroup.LastOrDefault.Index Select r.Cells("Notes Conversion")).LastOrDefault
            Return True
        End If

        Return False
    End Function

    Public Sub MyInsert_Detail()
        Try
            ' A True result from MyPermission ends the save here, and setting DialogResult to None
            ' keeps the form open.
            If MyPermission(FrmRep.POS_CUR_NOTE, Permission.Save, UCase(Me.Name)) Then
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
            If Permission_Save() Then Exit Sub
            ' The table is rebuilt from the grid each time, and int_id is row.Index + 1, so ids
            ' are renumbered 1..n in grid order on every save.
            Ds.Tables(0).Rows.Clear()

            For Each row As DataGridViewRow In DGV.Rows
                If Not row.IsNewRow Then
                    Ds.Tables(0).Rows.Add(row.Index + 1, row.Cells("Currency Code").Value, row.Cells("Notes Name").Value, row.Cells("Description").Value, ToDouble(row.Cells("Notes Conversion").Value, 2), ToBoolean(row.Cells("Inactive").Value))
                End If
            Next

            Ds.Tables(0).AcceptChanges()
            ' AcceptChanges followed by SetAdded marks every row as Added, so Update sends only
            ' inserts. This matches the DeleteTable call that empties the table first.
            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded())

            ' The stored list is emptied first, so the grid contents replace it completely rather
            ' than being merged with it. An insert that fails undoes the whole save.
            Using Scope As New Transactions.TransactionScope
                DeleteTable("pos_cur_note")
                ' The builder has to exist before Update so the adapter gets an insert command
                ' derived from its select.
                Dim CMB As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Scope.Complete()
            End Using
            Loading_Message(MSG_TYPE.Info, MSG_KEY.Add_Save)
            ' Cleared only on this success path, so a blocked or failed save leaves the close
            ' prompt active.
            Edited = False
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Message, {ex.Message})
        End Try
    End Sub

    Public Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    ' Save was chosen but Edited is still True, meaning validation or the insert
                    ' failed, so the form stays open.
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both menu items and tells them apart by sender.
    ''' </summary>
    Public Sub M_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then
            MyInsert_Detail()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub DGV_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles DGV.CellValueChanged, DGV.UserDeletedRow
        Edited = True
    End Sub

    Public Sub MT_GEN_SET_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' Records which lookup the embedded form was opened for, so DoubleClick_KeyPress knows where
    ''' to write the pick.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS

    Enum CTRL_KEYPRESS
        T_CUR
    End Enum
    Public Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        ' Removing the handler before adding it keeps exactly one KeyDown subscription when the
        ' grid reuses its editing TextBox.
        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    Public Sub OnKeyDownCell(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                ' SHOW is created as a non-top-level form so it can be added to this form's
                ' controls and float over the grid.
                Dim SHOW = New SHOW With {.TopLevel = False, .Pro_TextBox = TXT_GRID, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right}
                Dim Temp_DGV As CustomDataGridView = TryCast(SHOW.Controls("dgv"), CustomDataGridView)
                AddHandler SHOW.FormClosing, AddressOf Temp_Form_Closing
                AddHandler Temp_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler Temp_DGV.KeyDown, AddressOf Temp_GridView_KeyDown

                Dim V_Dgv = DGV
                Select Case TXT_GRID.Tag
                    Case "Currency Code"
                        CTRL = CTRL_KEYPRESS.T_CUR
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHOW.Pro_Param.Add("TRUE")
                    Case Else
                        ' For any other column, F12 only jumps to the first cell of the last row
                        ' and opens nothing.
                        If V_Dgv.RowCount > 0 Then
                            V_Dgv.CurrentCell = V_Dgv.Rows(V_Dgv.RowCount - 1).Cells(0)
                            Exit Sub
                        End If
                End Select
                With SHOW
                    Me.Controls.Add(SHOW)
                    Dim rect As Rectangle = V_Dgv.GetCellDisplayRectangle(V_Dgv.CurrentCell.ColumnIndex, V_Dgv.CurrentCell.RowIndex, False)
                    ' When the cell sits in the grid's lower half, the popup fills the space above
                    ' it. For example, with a grid height of 400 and a cell at Y 250, the popup is
                    ' 250 high and starts at the grid top. Otherwise the popup runs from the
                    ' cell's bottom edge to the grid bottom.
                    If rect.Y > V_Dgv.Height / 2 Then
                        .Size = New Size(V_Dgv.Width - rect.Left, rect.Y)
                        .Location = New Point(rect.X + V_Dgv.Left, V_Dgv.Top)
                    Else
                        .Size = New Size(V_Dgv.Width - rect.Left, V_Dgv.Height - rect.Bottom + 1)
                        .Location = New Point(rect.X + V_Dgv.Left, rect.Y + rect.Height - 1 + V_Dgv.Top)
                    End If
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' No result closes the popup with a warning, and a single result is applied at
                    ' once without waiting for a choice.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Warning, MSG_KEY.NotFind)
                        Case 1
                            DoubleClick_KeyPress(Temp_DGV)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Message, {ex.Message})
        End Try
    End Sub
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Whatever lookup was open, focus goes back to the main grid when the popup closes.
        Select Case CTRL
            Case Else
                With DGV
                    .Focus()
                    .Select()
                End With
        End Select
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Ignores double-clicks on header cells, whose row or column index is -1.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then DoubleClick_KeyPress(sender)
    End Sub
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        ' The popup is found by its control name among this form's children, where OnKeyDownCell
        ' added it.
        Dim F_Show As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim V_Dgv As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If V_Dgv.SelectedRows.Count > 0 Then
            Dim r As DataGridViewRow = V_Dgv.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_CUR
                    With DGV
                        Dim Row As DataGridViewRow = .Rows(.CurrentCell.RowIndex)
                        ' The first column of the selected lookup row is the value that becomes
                        ' the current row's currency code.
                        Row.Cells("Currency Code").Value = r.Cells(0).Value
                    End With
            End Select
            F_Show.Close()
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
 
    Public Sub ButtonInGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            Dim V_Dgv = DGV
            ' Commits any value still being typed, so the current code passed to the dialog is the
            ' edited one.
            V_Dgv.EndEdit()
            Dim r As DataGridViewRow = V_Dgv.Rows(V_Dgv.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Currency Code"
                    Dim DIALOG As New DIALOG
                    With DIALOG
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                        ' The current code goes to the dialog's procedure as its first parameter,
                        ' followed by "TRUE", the same pair the F12 lookup sends.
                        .Pro_Param.Add(r.Cells("Currency Code").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            With .dgv.SelectedRows(0)
                                r.Cells("Currency Code").Value = .Cells(0).Value
                            End With
                        End If
                    End With
            End Select
            V_Dgv.Focus()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Message, {ex.Message})
        End Try
    End Sub
End Class
