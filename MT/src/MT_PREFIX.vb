' A settings form for document-number prefixes: DGV1 shows the base prefix list, and DGV2 to DGV9
' each hold the custom prefixes of one prefix type. The constructor builds the adapters for saving
' and fills the grids from a stored procedure. CellEnter and DGV_KeyDown look up each grid's
' transaction table, so a prefix that records still use cannot be renamed or deleted.
' CellValueChanged rejects duplicate ids, rebuilds the format preview in column 5 and sets Edited.
' MyInsert_Detail copies every grid into Ds and writes it back. FormClosing offers that save while
' Edited is True.
Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Public Class MT_PREFIX
    ''' <summary>
    ''' Da(0) and Ds.Tables(0) hold dorvolio_sys_prefix, and Da(1) and Ds.Tables(1) hold
    ''' dorvolio_sys_prefix_custom. Edited is True while there are unsaved grid changes.
    ''' </summary>
    Private Da() As MySqlDataAdapter, Ds As DataSet, Edited As Boolean
    ''' <summary>
    ''' Da and Ds are set up first so that MyInsert_Detail has adapters and target tables later, but
    ''' the grids are filled from the procedure result, not from Ds. If any step throws, the rest of
    ''' the setup is skipped and the form opens partly configured after the error message.
    ''' </summary>
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            'Load Data
            Da = CustomModule.MySqlDataAdapter({"dorvolio_sys_prefix", "dorvolio_sys_prefix_custom"}, "MT_PREFIX", {"var_modid = @var_modid", "var_modid = @var_modid AND var_type = @var_type"}, Ds)

            ' Tables(0) is bound directly to DGV1, while Tables(1) only supplies column names and
            ' rows to the unbound grids DGV2 to DGV9, so edits there live only in grid rows until
            ' a save copies them out.
            Dim dt1 As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_PREFIX")
            'Set Data Grid View

            DGV1.DataSource = dt1.Tables(0)
            '--Prefix
            DGV1.Columns("Description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            ' The custom grid properties pair columns 3 and 4 by position with the two N0 formats;
            ' CellValueChanged later reads those same two cells as the digit length and the next
            ' number.
            GridCellReadOnly(True, DGV1, {"Prefix ID", "Number Format", "Description"})
            DGV1.IsNumberIntegerIndex = {3, 4}
            DGV1.IsNumberIntegerFormatIndex = {"N0", "N0"}
            '--

            dt1.Tables(1).Columns.Cast(Of DataColumn).ToList.ForEach(Sub(c)
                                                                         DGV2.Columns.Add(c.ColumnName, c.ColumnName)
                                                                         DGV3.Columns.Add(c.ColumnName, c.ColumnName)
                                                                         DGV4.Columns.Add(c.ColumnName, c.ColumnName)
                                                                         DGV5.Columns.Add(c.ColumnName, c.ColumnName)
                                                                         DGV6.Columns.Add(c.ColumnName, c.ColumnName)
                                                                         DGV7.Columns.Add(c.ColumnName, c.ColumnName)
                                                                         DGV8.Columns.Add(c.ColumnName, c.ColumnName)
                                                                         DGV9.Columns.Add(c.ColumnName, c.ColumnName)
                                                                     End Sub)

            '--
            DGV2.Columns("Description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            ' The type column is hidden because each grid holds a single type; on save the type is
            ' written from a literal for that grid, not read back from this cell.
            DGV2.Columns("Prefix Type").Visible = False
            ' Only Number Format is locked at load time; the read-only state of the other columns
            ' is changed cell by cell later by CellEnter.
            GridCellReadOnly(True, DGV2, {"Number Format"})
            DGV2.IsNumberIntegerIndex = {3, 4}
            DGV2.IsNumberIntegerFormatIndex = {"N0", "N0"}
            '--
            DGV3.Columns("Description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DGV3.Columns("Prefix Type").Visible = False
            GridCellReadOnly(True, DGV3, {"Number Format"})
            DGV3.IsNumberIntegerIndex = {3, 4}
            DGV3.IsNumberIntegerFormatIndex = {"N0", "N0"}
            '--
            DGV4.Columns("Description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DGV4.Columns("Prefix Type").Visible = False
            GridCellReadOnly(True, DGV4, {"Number Format"})
            DGV4.IsNumberIntegerIndex = {3, 4}
            DGV4.IsNumberIntegerFormatIndex = {"N0", "N0"}
            '--
            DGV5.Columns("Description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DGV5.Columns("Prefix Type").Visible = False
            GridCellReadOnly(True, DGV5, {"Number Format"})
            DGV5.IsNumberIntegerIndex = {3, 4}
            DGV5.IsNumberIntegerFormatIndex = {"N0", "N0"}
            '--
            DGV6.Columns("Description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DGV6.Columns("Prefix Type").Visible = False
            GridCellReadOnly(True, DGV6, {"Number Format"})
            DGV6.IsNumberIntegerIndex = {3, 4}
            DGV6.IsNumberIntegerFormatIndex = {"N0", "N0"}

            DGV7.Columns("Description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DGV7.Columns("Prefix Type").Visible = False
            GridCellReadOnly(True, DGV7, {"Number Format"})
            DGV7.IsNumberIntegerIndex = {3, 4}
            DGV7.IsNumberIntegerFormatIndex = {"N0", "N0"}

            DGV8.Columns("Description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DGV8.Columns("Prefix Type").Visible = False
            GridCellReadOnly(True, DGV8, {"Number Format"})
            DGV8.IsNumberIntegerIndex = {3, 4}
            DGV8.IsNumberIntegerFormatIndex = {"N0", "N0"}

            DGV9.Columns("Description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DGV9.Columns("Prefix Type").Visible = False
            GridCellReadOnly(True, DGV9, {"Number Format"})
            DGV9.IsNumberIntegerIndex = {3, 4}
            DGV9.IsNumberIntegerFormatIndex = {"N0", "N0"}

            ' Each row goes to the grid for its Prefix Type. A row whose type matches none of the
            ' eight cases is shown nowhere, so it is also not among the rows that a save writes
            ' back.
            dt1.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                   Select Case r.Item("Prefix Type")
                                                                       Case "AR-IN"
                                                                           DGV2.Rows.Add(r.ItemArray)
                                                                       Case "AP-PY"
                                                                           DGV3.Rows.Add(r.ItemArray)
                                                                       Case "AR-PY"
                                                                           DGV4.Rows.Add(r.ItemArray)
                                                                       Case "GL-JE"
                                                                           DGV5.Rows.Add(r.ItemArray)
                                                                       Case "AR-POS"
                                                                           DGV6.Rows.Add(r.ItemArray)
                                                                       Case "MT-ITE"
                                                                           DGV7.Rows.Add(r.ItemArray)
                                                                       Case "POS-CARD"
                                                                           DGV8.Rows.Add(r.ItemArray)
                                                                       Case "POS-CARD-TRAN"
                                                                           DGV9.Rows.Add(r.ItemArray)
                                                                   End Select
                                                               End Sub)
        Catch ex As Exception
            ' A load failure is only reported, and the form stays open.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.IGP, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Saves in this order: permission check, commit of pending edits, blank-id check, rebuild of
    ''' Ds from the grids, then a transactional write. An early exit at any check leaves Edited
    ''' unchanged.
    ''' </summary>
    Sub MyInsert_Detail()
        Try
            ' The save goes ahead only when MyPermission returns False; a True result ends the
            ' method silently, and Edited stays True.
            If MyPermission(FrmRep.Frm, Permission.Edit, UCase(Name)) Then Exit Sub
            ' Ending edits first puts a value still being typed into its cell, and EndCurrentEdit
            ' pushes DGV1's current row into its DataTable; without this, the last keystrokes
            ' would be missed by the copies below.
            DGV1.EndEdit() : DGV2.EndEdit() : DGV3.EndEdit() : DGV4.EndEdit() : DGV5.EndEdit() : DGV6.EndEdit() : DGV7.EndEdit() : DGV8.EndEdit() : DGV9.EndEdit()
            DGV1.BindingContext(TryCast(DGV1.DataSource, DataTable)).EndCurrentEdit()
            Dim newCell As DataGridViewCell
            ' Finds the first real row whose id in column 0 is blank. The grids are checked from
            ' DGV2 to DGV9, and the first hit switches to that tab, focuses the cell and stops
            ' before anything is written.
            newCell = (From r As DataGridViewRow In DGV2.Rows.Cast(Of DataGridViewRow) Where Not r.IsNewRow And NullOK(r.Cells(0).Value) = "" Select r.Cells(0)).FirstOrDefault
            If Not IsNothing(newCell) Then
                MsgBox("The prefix id cannot be blank. Please specify a prefix id.", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP2 : DGV2.CurrentCell = newCell : Exit Sub
            End If
            newCell = (From r As DataGridViewRow In DGV3.Rows.Cast(Of DataGridViewRow) Where Not r.IsNewRow And NullOK(r.Cells(0).Value) = "" Select r.Cells(0)).FirstOrDefault
            If Not IsNothing(newCell) Then
                MsgBox("The prefix id cannot be blank. Please specify a prefix id.", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP3 : DGV3.CurrentCell = newCell : Exit Sub
            End If
            newCell = (From r As DataGridViewRow In DGV4.Rows.Cast(Of DataGridViewRow) Where Not r.IsNewRow And NullOK(r.Cells(0).Value) = "" Select r.Cells(0)).FirstOrDefault
            If Not IsNothing(newCell) Then
                MsgBox("The prefix id cannot be blank. Please specify a prefix id.", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP4 : DGV4.CurrentCell = newCell : Exit Sub
            End If
            newCell = (From r As DataGridViewRow In DGV5.Rows.Cast(Of DataGridViewRow) Where Not r.IsNewRow And NullOK(r.Cells(0).Value) = "" Select r.Cells(0)).FirstOrDefault
            If Not IsNothing(newCell) Then
                MsgBox("The prefix id cannot be blank. Please specify a prefix id.", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP5 : DGV5.CurrentCell = newCell : Exit Sub
            End If
            newCell = (From r As DataGridViewRow In DGV6.Rows.Cast(Of DataGridViewRow) Where Not r.IsNewRow And NullOK(r.Cells(0).Value) = "" Select r.Cells(0)).FirstOrDefault
            If Not IsNothing(newCell) Then
                MsgBox("The prefix id cannot be blank. Please specify a prefix id.", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP6 : DGV6.CurrentCell = newCell : Exit Sub
            End If
            newCell = (From r As DataGridViewRow In DGV7.Rows.Cast(Of DataGridViewRow) Where Not r.IsNewRow And NullOK(r.Cells(0).Value) = "" Select r.Cells(0)).FirstOrDefault
            If Not IsNothing(newCell) Then
                MsgBox("The prefix id cannot be blank. Please specify a prefix id.", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP7 : DGV7.CurrentCell = newCell : Exit Sub
            End If
            newCell = (From r As DataGridViewRow In DGV8.Rows.Cast(Of DataGridViewRow) Where Not r.IsNewRow And NullOK(r.Cells(0).Value) = "" Select r.Cells(0)).FirstOrDefault
            If Not IsNothing(newCell) Then
                MsgBox("The prefix id cannot be blank. Please specify a prefix id.", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP8 : DGV8.CurrentCell = newCell : Exit Sub
            End If
            newCell = (From r As DataGridViewRow In DGV9.Rows.Cast(Of DataGridViewRow) Where Not r.IsNewRow And NullOK(r.Cells(0).Value) = "" Select r.Cells(0)).FirstOrDefault
            If Not IsNothing(newCell) Then
                MsgBox("The prefix id cannot be blank. Please specify a prefix id.", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP9 : DGV9.CurrentCell = newCell : Exit Sub
            End If

            ' A MySqlCommandBuilder attached to an adapter generates the INSERT and UPDATE
            ' commands that its Update call runs, so one is created for each adapter just before
            ' that adapter is used.
            Dim SQL As MySqlCommandBuilder
            ' Rows.Clear removes rows outright instead of marking them Deleted, so no DELETE
            ' statements come from these tables; each table then holds exactly what the grids
            ' contain.
            Ds.Tables(0).Rows.Clear() : Ds.Tables(1).Rows.Clear()
            '--Save Prefix
            DGV1.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r)
                                                                  Ds.Tables(0).Rows.Add({r.Cells(0).Value, r.Cells(1).Value, NullOK(r.Cells(2).Value), ToDouble(r.Cells(3).Value, 2), ToDouble(r.Cells(4).Value, 2)})
                                                              End Sub)
            '--

            '--Save Module Prefix
            DGV2.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                    ' Same five values as the base rows, plus the
                                                                                                    ' literal type for this grid, matching the Select
                                                                                                    ' Case used at load, so a row saved from DGV2 as
                                                                                                    ' AR-IN returns to DGV2 on reload; the uncommitted
                                                                                                    ' new row is skipped.
                                                                                                    Ds.Tables(1).Rows.Add({NullOK(r.Cells(0).Value), r.Cells(1).Value, NullOK(r.Cells(2).Value), ToDouble(r.Cells(3).Value, 2), ToDouble(r.Cells(4).Value, 2), "AR-IN"})
                                                                                                End Sub)
            '--

            '--
            DGV3.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                    Ds.Tables(1).Rows.Add({NullOK(r.Cells(0).Value), r.Cells(1).Value, NullOK(r.Cells(2).Value), ToDouble(r.Cells(3).Value, 2), ToDouble(r.Cells(4).Value, 2), "AP-PY"})
                                                                                                End Sub)
            '--
            '--
            DGV4.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                    Ds.Tables(1).Rows.Add({NullOK(r.Cells(0).Value), r.Cells(1).Value, NullOK(r.Cells(2).Value), ToDouble(r.Cells(3).Value, 2), ToDouble(r.Cells(4).Value, 2), "AR-PY"})
                                                                                                End Sub)
            '--
            '--
            DGV5.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                    Ds.Tables(1).Rows.Add({NullOK(r.Cells(0).Value), r.Cells(1).Value, NullOK(r.Cells(2).Value), ToDouble(r.Cells(3).Value, 2), ToDouble(r.Cells(4).Value, 2), "GL-JE"})
                                                                                                End Sub)
            '--
            '--
            DGV6.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                    Ds.Tables(1).Rows.Add({NullOK(r.Cells(0).Value), r.Cells(1).Value, NullOK(r.Cells(2).Value), ToDouble(r.Cells(3).Value, 2), ToDouble(r.Cells(4).Value, 2), "AR-POS"})
                                                                                                End Sub)
            '--
            '--
            DGV7.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                    Ds.Tables(1).Rows.Add({NullOK(r.Cells(0).Value), r.Cells(1).Value, NullOK(r.Cells(2).Value), ToDouble(r.Cells(3).Value, 2), ToDouble(r.Cells(4).Value, 2), "MT-ITE"})
                                                                                                End Sub)
            '--
            '--
            DGV8.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                    Ds.Tables(1).Rows.Add({NullOK(r.Cells(0).Value), r.Cells(1).Value, NullOK(r.Cells(2).Value), ToDouble(r.Cells(3).Value, 2), ToDouble(r.Cells(4).Value, 2), "POS-CARD"})
                                                                                                End Sub)
            '--
            '--
            DGV9.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                    Ds.Tables(1).Rows.Add({NullOK(r.Cells(0).Value), r.Cells(1).Value, NullOK(r.Cells(2).Value), ToDouble(r.Cells(3).Value, 2), ToDouble(r.Cells(4).Value, 2), "POS-CARD-TRAN"})
                                                                                                End Sub)
            '--
            Ds.Tables(0).AcceptChanges() : Ds.Tables(1).AcceptChanges()
            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                  r.SetModified()
                                                              End Sub)
            ' Every custom row is marked Added so the adapter INSERTs it into the table emptied
            ' below.
            Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                  r.SetAdded()
                                                              End Sub)
            ' A save replaces the whole contents of dorvolio_sys_prefix_custom with the rows now in
            ' DGV2 to DGV9, so each row is written again on every save. A write that fails undoes
            ' the whole save.
            Using Scope As New Transactions.TransactionScope
                ' The old custom rows are deleted before the inserts inside the same scope, so
                ' rows written again with the same ids do not collide with the existing ones.
                DeleteTable("dorvolio_sys_prefix_custom", Nothing)
                SQL = New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))

                SQL = New MySqlCommandBuilder(Da(1))
                Da(1).Update(Ds.Tables(1))
                ' Complete is reached only after both updates succeed; an exception before it
                ' skips Complete, disposing the scope rolls back, and the Catch reports the error
                ' with Edited still True.
                Scope.Complete()
            End Using


            Loading_Message(MSG_TYPE.Information, MSG_KEY.Save)
            ' Edited is cleared only after a completed save, which FormClosing relies on to tell
            ' success from failure.
            Edited = False
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.IGP, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every close, including the one from M_CLOSE, and asks only while Edited is True.
    ''' </summary>
    Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DGV1.EndEdit()
        If Edited Then
            ' e.Cancel is set for Cancel, and for Yes when the save did not complete. Yes saves
            ' first and then lets the form close, and No closes without saving.
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, AppMsg)
                Case MsgBoxResult.Yes
                    ' PerformClick runs M_SAVE_Click, and so MyInsert_Detail, synchronously, so by
                    ' the next line Edited already shows whether the save went through, or was
                    ' stopped by permission, a blank id or an error.
                    M_SAVE.PerformClick()
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Chooses, on each cell entry, which column to lock. Because ReadOnly is set on whole columns,
    ''' the state always follows the last cell entered, not the row it belongs to.
    ''' </summary>
    Sub CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV2.CellEnter, DGV3.CellEnter, DGV4.CellEnter, DGV5.CellEnter, DGV6.CellEnter, DGV7.CellEnter, DGV8.CellEnter, DGV9.CellEnter

        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        ' Header cells report -1 for their row or column and are ignored.
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            ' The DEFAULT row (an exact, case-sensitive match) always has its id locked, and the
            ' method returns before querying, leaving the other columns as they were.
            If NullOK(DGV.Item(0, e.RowIndex).Value) = "DEFAULT" Then
                DGV.Columns(0).ReadOnly = True : Exit Sub
            End If

            ' Each grid checks its own transaction table for records using this prefix. For DGV7
            ' and DGV8 any record counts; the other grids count only records whose status is Open.
            ' The query runs on every cell entry.
            Dim DT As DataTable = Nothing
            If sender Is DGV2 Then
                DT = GetTable("dorvolio_ar_in", "COALESCE(var_prefix, '')", Nothing, {"var_status", "=", "Open", "AND", "var_prefix", "=", NullOK(DGV.Item(0, e.RowIndex).Value)}, Nothing, Nothing)
            ElseIf sender Is DGV3 Then
                DT = GetTable("dorvolio_ap_py", "COALESCE(var_prefix, '')", Nothing, {"var_status", "=", "Open", "AND", "var_prefix", "=", NullOK(DGV.Item(0, e.RowIndex).Value)}, Nothing, Nothing)
            ElseIf sender Is DGV4 Then
                DT = GetTable("dorvolio_ar_py", "COALESCE(var_prefix, '')", Nothing, {"var_status", "=", "Open", "AND", "var_prefix", "=", NullOK(DGV.Item(0, e.RowIndex).Value)}, Nothing, Nothing)
            ElseIf sender Is DGV5 Then
                DT = GetTable("dorvolio_gl_je", "COALESCE(var_prefix, '')", Nothing, {"var_status", "=", "Open", "AND", "var_prefix", "=", NullOK(DGV.Item(0, e.RowIndex).Value)}, Nothing, Nothing)
            ElseIf sender Is DGV6 Then
                DT = GetTable("pos_ar_in", "COALESCE(var_prefix, '')", Nothing, {"var_status", "=", "Open", "AND", "var_prefix", "=", NullOK(DGV.Item(0, e.RowIndex).Value)}, Nothing, Nothing)
            ElseIf sender Is DGV7 Then
                DT = GetTable("dorvolio_mt_ite", "COALESCE(var_prefix, '')", Nothing, {"var_prefix", "=", NullOK(DGV.Item(0, e.RowIndex).Value)}, Nothing, Nothing)
            ElseIf sender Is DGV8 Then
                DT = GetTable("pos_card", "COALESCE(var_prefix, '')", Nothing, {"var_prefix", "=", NullOK(DGV.Item(0, e.RowIndex).Value)}, Nothing, Nothing)
            ElseIf sender Is DGV9 Then
                DT = GetTable("pos_card_tran", "COALESCE(var_prefix, '')", Nothing, {"var_status", "=", "Open", "AND", "var_prefix", "=", NullOK(DGV.Item(0, e.RowIndex).Value)}, Nothing, Nothing)
            End If
            ' A prefix in use keeps its id column locked, so records continue to point at an
            ' existing prefix. Otherwise column 5 stays locked and any other column entered
            ' becomes editable; for example, entering column 2 of an unused row unlocks column 2.
            If DT.Rows.Count > 0 Then
                DGV.Columns(0).ReadOnly = True
            Else
                If e.ColumnIndex = 5 Then
                    DGV.Columns(e.ColumnIndex).ReadOnly = True
                Else
                    DGV.Columns(e.ColumnIndex).ReadOnly = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shared by all nine grids. Ids are grouped upper-cased over the real rows, so "inv" and "INV"
    ''' count as one id, and two rows with blank ids also form a group. When any group has more than
    ''' one row, the row whose cell just changed is removed.
    ''' </summary>
    Sub CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV1.CellValueChanged, DGV2.CellValueChanged, DGV3.CellValueChanged, DGV4.CellValueChanged, DGV5.CellValueChanged, DGV6.CellValueChanged, DGV7.CellValueChanged, DGV8.CellValueChanged, DGV9.CellValueChanged
        If e.RowIndex = -1 Then Exit Sub
        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        Dim r As DataGridViewRow = DGV.Rows(e.RowIndex)
        Dim PrimaryKey As String = (From rr As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where Not rr.IsNewRow Group rr By rr_id = NullOK(rr.Cells(0).Value).ToUpper Into rr_Group = Group Where rr_Group.Count > 1 Select rr_id.ToUpper).LastOrDefault
        If Not IsNothing(PrimaryKey) Then
            MsgBox("The prefix id is already in use. DORVOLIO will remove a duplicate prefix id automatically.", MsgBoxStyle.Exclamation, AppMsg)
            DGV.Rows.Remove(r) : Exit Sub
        End If
        ' Builds the number preview from the prefix text, a next number zero-padded to the digit
        ' length, for example "INV", 5 and 42 giving "INV00042". A number wider than the digit
        ' length is not cut, so 123456 gives "INV123456".
        Dim PrefixText As String = NullOK(r.Cells(2).Value)
        Dim DigitLenght As Integer = ToDouble(r.Cells(3).Value, 0)
        Dim NextIndex As Integer = ToDouble(r.Cells(4).Value, 0)
        r.Cells(5).Value = PrefixText & NextIndex.ToString("D" & DigitLenght)
        ' Any value change in any grid marks the form unsaved.
        Edited = True
    End Sub
    ''' <summary>
    ''' One handler serves both menu items; Close goes through FormClosing, which may still offer to
    ''' save.
    ''' </summary>
    Sub M_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then
            MyInsert_Detail()
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Delete removes only the first selected row, and only from the grid. The database changes on
    ''' the next save, when the custom table is rebuilt without that row.
    ''' </summary>
    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV2.KeyDown, DGV3.KeyDown, DGV4.KeyDown, DGV5.KeyDown, DGV6.KeyDown, DGV7.KeyDown, DGV8.KeyDown, DGV9.KeyDown
        If e.KeyCode = Keys.Delete Then
            Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
            If DGV.SelectedRows.Count > 0 Then
                Dim r As DataGridViewRow = DGV.SelectedRows(0)
                If r.IsNewRow Then Exit Sub
                ' The DEFAULT row can never be deleted, matching the lock CellEnter puts on its
                ' id.
                If NullOK(r.Cells(0).Value) = "DEFAULT" Then
                    MsgBox("The prefix you have chosen to delete is the DORVOLIO Default Prefix. You cannot delete the Default Prefix from a DORVOLIO database.", MsgBoxStyle.Exclamation, AppMsg)
                    Exit Sub
                End If

                ' Same per-grid usage lookup as CellEnter: DGV7 and DGV8 count any record with
                ' this prefix, the others only Open ones.
                Dim DT As DataTable = Nothing
                If sender Is DGV2 Then
                    DT = GetTable("dorvolio_ar_in", "COALESCE(var_prefix, '')", Nothing, {"var_status", "=", "Open", "AND", "var_prefix", "=", r.Cells(0).Value}, Nothing, Nothing)
                ElseIf sender Is DGV3 Then
                    DT = GetTable("dorvolio_ap_py", "COALESCE(var_prefix, '')", Nothing, {"var_status", "=", "Open", "AND", "var_prefix", "=", r.Cells(0).Value}, Nothing, Nothing)
                ElseIf sender Is DGV4 Then
                    DT = GetTable("dorvolio_ar_py", "COALESCE(var_prefix, '')", Nothing, {"var_status", "=", "Open", "AND", "var_prefix", "=", r.Cells(0).Value}, Nothing, Nothing)
                ElseIf sender Is DGV5 Then
                    DT = GetTable("dorvolio_gl_je", "COALESCE(var_prefix, '')", Nothing, {"var_status", "=", "Open", "AND", "var_prefix", "=", r.Cells(0).Value}, Nothing, Nothing)
                ElseIf sender Is DGV6 Then
                    DT = GetTable("pos_ar_in", "COALESCE(var_prefix, '')", Nothing, {"var_status", "=", "Open", "AND", "var_prefix", "=", r.Cells(0).Value}, Nothing, Nothing)
                ElseIf sender Is DGV7 Then
                    DT = GetTable("dorvolio_mt_ite", "COALESCE(var_prefix, '')", Nothing, {"var_prefix", "=", r.Cells(0).Value}, Nothing, Nothing)
                ElseIf sender Is DGV8 Then
                    DT = GetTable("pos_card", "COALESCE(var_prefix, '')", Nothing, {"var_prefix", "=", r.Cells(0).Value}, Nothing, Nothing)
                ElseIf sender Is DGV9 Then
                    DT = GetTable("pos_card_tran", "COALESCE(var_prefix, '')", Nothing, {"var_status", "=", "Open", "AND", "var_prefix", "=", r.Cells(0).Value}, Nothing, Nothing)
                End If
                ' A prefix still in use is kept and a warning is shown; only an unused one is
                ' removed and marks the form unsaved.
                If DT.Rows.Count > 0 Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Illegal, "prefix id") : Exit Sub
                Else
                    DGV.Rows.Remove(r)
                    Edited = True
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' On load, the form passes itself and its MAIN menu strip to the shared MyIcon and
    ''' MyOverFlowMenuStrip helpers.
    ''' </summary>
    Private Sub MT_PREFIX_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me) : MyOverFlowMenuStrip(MAIN)
    End Sub
End Class
