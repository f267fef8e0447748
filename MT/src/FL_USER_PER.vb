' Edits one role's name, description, inactive flag and permissions, shown as three checkbox
' grids: forms (DGV1), reports (DGV2) and other items (DGV3). Form_Load calls Load_Permission,
' which binds each grid to a copy of a stored-procedure result set whose flag columns are retyped
' to Boolean, then locks the form flags that a module does not offer. K_ALL mirrors whether the
' grid on the selected tab is fully checked, and a user click on it checks or clears that grid
' through CheckAll. SAVE_Click writes the role row according to Action. It then rebuilds the three
' adapter-bound tables in Ds from the grids, deletes the role's old permission rows and inserts
' the new ones through Da.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Public Class FL_USER_PER
    ''' <summary>
    ''' The save code for ADD and DUP is identical: both take the next free id and insert a new
    ''' role, while EDIT updates the role whose id is in T_NAME.Tag.
    ''' </summary>
    Public Enum Mode
        ADD
        EDIT
        DUP
    End Enum

    ''' <summary>
    ''' Clone gives an empty table with the same schema, which a DataType change needs because a
    ''' column holding data cannot be retyped. Rows are then added by ItemArray, so each value is
    ''' converted to Boolean as it goes in. If a value fails to convert, the exception is swallowed
    ''' and the rows copied so far are returned.
    ''' </summary>
    Public Function TableFrm(ByVal DT As DataTable) As DataTable
        Dim DTAdd = DT.Clone
        With DTAdd
            .Rows.Clear()
            Try
                ' Columns 0 to 3 keep their types; every later column becomes a checkbox column,
                ' e.g. a 14-column set gives the ten Boolean columns 4 to 13 that Load_Permission
                ' and SAVE_Click read as form flags.
                .Columns.Cast(Of DataColumn).Where(Function(c) .Columns.IndexOf(c) > 3).ToList.ForEach(Sub(c As DataColumn) c.DataType = GetType(Boolean))
                DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) .Rows.Add(r.ItemArray))
                Return DTAdd
            Catch ex As Exception
            End Try
        End With
        Return DTAdd
    End Function

    ''' <summary>
    ''' Uses the same retyping rule as TableFrm; elsewhere on the form only column 4 of this grid is
    ''' read as a flag.
    ''' </summary>
    Public Function TableRep(ByVal DT As DataTable) As DataTable
        Dim DTAdd As DataTable = DT.Clone
        With DTAdd
            .Rows.Clear()
            Try
                .Columns.Cast(Of DataColumn).Where(Function(c) .Columns.IndexOf(c) > 3).ToList.ForEach(Sub(c As DataColumn) c.DataType = GetType(Boolean))
                DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) .Rows.Add(r.ItemArray))
                Return DTAdd
            Catch ex As Exception
            End Try
        End With
        Return DTAdd
    End Function

    ''' <summary>
    ''' Only columns 0 and 1 keep their types here; column 2 is the single flag that the rest of the
    ''' form reads for this grid.
    ''' </summary>
    Public Function TableOth(ByVal DT As DataTable) As DataTable
        Dim DTAdd As DataTable = DT.Clone
        With DTAdd
            .Rows.Clear()
            Try
                .Columns.Cast(Of DataColumn).Where(Function(c) .Columns.IndexOf(c) > 1).ToList.ForEach(Sub(c As DataColumn) c.DataType = GetType(Boolean))
                DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) .Rows.Add(r.ItemArray))
                Return DTAdd
            Catch ex As Exception
            End Try
        End With
        Return DTAdd
    End Function

#Disable Warning IDE0060 ' Remove unused parameter
    ''' <summary>
    ''' Locking a cell through ReadOnly matters beyond looks. The "all checked" counts treat a
    ''' read-only cell as satisfied, and CheckAll skips read-only cells. The enabled branch copies
    ''' the column defaults back to undo an earlier gray override. The disabled branch treats the
    ''' cell as a checkbox cell.
    ''' </summary>
    Public Sub MyEnableCell(ByVal dc As DataGridViewCell, ByVal enabled As Boolean)
#Enable Warning IDE0060 ' Remove unused parameter
        dc.ReadOnly = Not enabled

        If enabled Then

            dc.Style.SelectionBackColor = dc.OwningColumn.DefaultCellStyle.SelectionBackColor
            dc.Style.BackColor = dc.OwningColumn.DefaultCellStyle.BackColor
            dc.Style.ForeColor = dc.OwningColumn.DefaultCellStyle.ForeColor
        Else


            TryCast(dc, DataGridViewCheckBoxCell).FlatStyle = FlatStyle.Flat
            dc.Style.SelectionBackColor = Color.LightGray
            dc.Style.BackColor = Color.LightGray
            dc.Style.ForeColor = Color.LightGray
        End If
    End Sub

    ''' <summary>
    ''' P1 is the role id. The procedure returns four tables in a fixed order: form flags, report
    ''' flags, other flags, and a per-module table whose columns 1 to 10 say which of the ten form
    ''' flags apply. This must run before Form_Load formats columns, since the grid columns only
    ''' exist once the grids are bound.
    ''' </summary>
    Public Sub Load_Permission(ByVal P1 As String)
        Dim DS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PER", New Object() {
                              "P1", P1,
                              "P2", Custom_Client
                              })
        With Me
            DGV1.DataSource = TableFrm(DS.Tables(0))
            DGV2.DataSource = TableRep(DS.Tables(1))
            DGV3.DataSource = TableOth(DS.Tables(2))

            Dim MODule1 = DGV1.Columns.Cast(Of DataGridViewColumn).ToList
            Dim MODule2 = DGV2.Columns.Cast(Of DataGridViewColumn).ToList
            Dim MODule3 = DGV3.Columns.Cast(Of DataGridViewColumn).ToList
            ' With sorting disabled, clicking a header cannot reorder the rows.
            MODule1.ForEach(Sub(C As DataGridViewColumn) C.SortMode = DataGridViewColumnSortMode.NotSortable)
            MODule2.ForEach(Sub(C As DataGridViewColumn) C.SortMode = DataGridViewColumnSortMode.NotSortable)
            MODule3.ForEach(Sub(C As DataGridViewColumn) C.SortMode = DataGridViewColumnSortMode.NotSortable)

            ' Rows.Find below needs this primary key to look up a module by var_modid. If a module
            ' id is missing from table 3, Find returns Nothing and the load stops in Form_Load's
            ' catch.
            DS.Tables(3).PrimaryKey = New DataColumn() {DS.Tables(3).Columns(0)}

            .DGV1.Rows.Cast(Of DataGridViewRow).ToList.ForEach(
                Sub(ByVal r As DataGridViewRow)
                    ' The flag index maps onto grid columns with an offset of 3, e.g. _i = 1 reads
                    ' table 3 column 1 into cell 4, and _i = 10 reads column 10 into cell 13.
                    For _i As Integer = 1 To 10
                        MyEnableCell(r.Cells(_i + 3), ToBoolean(DS.Tables(3).Rows.Find(r.Cells("var_modid").Value).Item(_i)))
                    Next
                End Sub
            )

            ' A row counts when each of cells 4 to 13 is either checked or locked, and K_ALL is
            ' checked only when every row counts. An empty grid gives 0 = 0, so K_ALL is checked.
            Dim Count As Integer = DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(T As DataGridViewRow) (CBool(T.Cells(4).Value) Or T.Cells(4).ReadOnly) And (CBool(T.Cells(5).Value) Or T.Cells(5).ReadOnly) And (CBool(T.Cells(6).Value) Or T.Cells(6).ReadOnly) And (CBool(T.Cells(7).Value) Or T.Cells(7).ReadOnly) And (CBool(T.Cells(8).Value) Or T.Cells(8).ReadOnly) And (CBool(T.Cells(9).Value) Or T.Cells(9).ReadOnly) And (CBool(T.Cells(10).Value) Or T.Cells(10).ReadOnly) And (CBool(T.Cells(11).Value) Or T.Cells(11).ReadOnly) And (CBool(T.Cells(12).Value) Or T.Cells(12).ReadOnly) And (CBool(T.Cells(13).Value) Or T.Cells(13).ReadOnly)).Count
            If Count = DGV1.RowCount Then
                K_ALL.Checked = True
            Else
                K_ALL.Checked = False
            End If

        End With
        ' The field starts True, so CheckAll does nothing until this first load has finished.
        IsTabSelectedIndexChanged = False
    End Sub
    ''' <summary>
    ''' While this is True, CheckAll exits at once; it is True until the first load ends and for the
    ''' length of each tab-change resync.
    ''' </summary>
    Dim IsTabSelectedIndexChanged As Boolean = True
    Public Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MyIcon(Me)
            ' T_NAME.Tag holds the role id; SAVE_Click also uses it as the key for every row it
            ' writes.
            Load_Permission(T_NAME.Tag)

            With Me
                ' Only the flag columns stay editable; columns 0 to 3 come from the leading
                ' non-flag columns of the result set.
                .DGV1.Columns.Cast(Of DataGridViewColumn).Where(Function(C) C.Index < 4).ToList.ForEach(Sub(ByVal C As DataGridViewColumn) C.ReadOnly = True)
                .DGV1.Columns.Cast(Of DataGridViewColumn).Where(Function(C) {1, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13}.Contains(C.Index)).ToList.
                ForEach(Sub(ByVal C As DataGridViewColumn)
                            C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            C.Width = 60
                        End Sub
                )
                ' This must follow the loop, which has just set this column's width to 60.
                .DGV1.Columns(10).Width = 100
                .DGV1.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                ' The hidden column 0 is still read by SAVE_Click as each row's key.
                .DGV1.Columns(0).Visible = False

                .DGV2.Columns.Cast(Of DataGridViewColumn).Where(Function(C) C.Index < 4).ToList.ForEach(Sub(ByVal C As DataGridViewColumn) C.ReadOnly = True)
                .DGV2.Columns.Cast(Of DataGridViewColumn).Where(Function(C) {1, 4}.Contains(C.Index)).ToList.
                ForEach(Sub(ByVal C As DataGridViewColumn)
                            C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            C.Width = 60
                        End Sub
                )
                .DGV2.Columns(0).Visible = False
                .DGV2.Columns(2).Width = 150
                .DGV2.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                ' In this grid only columns 0 and 1 are fixed, and column 2 is the editable flag.
                .DGV3.Columns.Cast(Of DataGridViewColumn).Where(Function(C) C.Index < 2).ToList.ForEach(Sub(ByVal C As DataGridViewColumn) C.ReadOnly = True)
                .DGV3.Columns.Cast(Of DataGridViewColumn).Where(Function(C) {2}.Contains(C.Index)).ToList.
                ForEach(Sub(ByVal C As DataGridViewColumn)
                            C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            C.Width = 60
                        End Sub
                )
                .DGV3.Columns(0).Visible = False
                .DGV3.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        Catch ex As Exception : Loading_Message(0, MSG_KEY.ERROR_OCCURED, {ex.Message}) : End Try
    End Sub

    Public Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Committing a checkbox still in edit raises its CellValueChanged, so Edited is up to date
        ' before the question. This applies to DGV1 only.
        DGV1.EndEdit()

        If Edited Then

            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    ' SAVE_Click leaves Edited True after a blank name, a duplicate name or any
                    ' error, so in those cases the close is cancelled and the user stays on the
                    ' form.
                    M_SAVE.PerformClick()
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.No
                    DialogResult = Windows.Forms.DialogResult.Cancel
                Case MsgBoxResult.Cancel
                    DialogResult = Windows.Forms.DialogResult.None
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Set by grid edits and by CheckAll on tabs 1 and 2; cleared only by a save that completes;
    ''' FormClosing reads it to decide whether to ask.
    ''' </summary>
    Private Edited As Boolean
    Public Sub CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellValueChanged, DGV2.CellValueChanged, DGV3.CellValueChanged
        ' Events on header cells carry index -1 and are ignored, so only real cell edits mark the
        ' form as changed.
        If Not (e.ColumnIndex = -1) And Not (e.RowIndex = -1) Then Edited = True
    End Sub

    ''' <summary>
    ''' Handles both the save and close menu items; the sender decides which path runs.
    ''' </summary>
    Public Sub SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then
            Try
                ' Resetting DialogResult to None keeps the form open after the message.
                If T_NAME.Text.Trim = "" Then : MsgBox("The role name cannot be blank. Please specify a role name.", MsgBoxStyle.Exclamation, AppMsg) : T_NAME.Focus() : DialogResult = Windows.Forms.DialogResult.None : Exit Sub : End If

                Select Case Action
                    Case Mode.ADD
                        ' If a role with this name already exists, the save stops and focus
                        ' returns to the name box.
                        If Exist("dorvolio_sys_role", "var_name", {"var_name", "=", T_NAME.Text.Trim},
                                  {"role name", T_NAME.Text.Trim}, True
                                ) Then T_NAME.Focus() : DialogResult = Windows.Forms.DialogResult.None : Exit Sub

                        ' The new id is the highest existing id plus one, e.g. 7 gives 8, and an
                        ' empty table gives COALESCE 0 + 1 = 1. It is stored in T_NAME.Tag so the
                        ' permission rows below are written under it.
                        T_NAME.Tag = GetTable("dorvolio_sys_role", "COALESCE(MAX(int_id), 0)", Nothing, Nothing, Nothing, Nothing).Rows(0).Item(0) + 1
                        InsertTable("dorvolio_sys_role",
                                    "int_id", T_NAME.Tag,
                                        "var_name", T_NAME.Text.Trim,
                                        "var_desc", T_DESC.Text.Trim,
                                        "tin_inactive", If(K_INA.Checked = True, 1, 0)
                       )
                        MyLog(ModuleType.FL_USER_PER, ActionType._ADD, T_NAME.Text.Trim)
                        Loading_Message(1, MSG_KEY.SAVE_SUCCESS, {"role", T_NAME.Text.Trim})


                    Case Mode.EDIT
                        ' Rows with the role's own id are excluded, so keeping the current name
                        ' passes and only another role with the same name blocks the update.
                        Dim TABLE = GetTable("dorvolio_sys_role", "var_name", Nothing, {"var_name", "=", T_NAME.Text.Trim, "AND", "int_id", "<>", T_NAME.Tag}, Nothing, Nothing)
                        Dim match As String = ""
                        ' match stays an empty string when no other role has the name.
                        If TABLE.Rows.Count > 0 Then match = NullOK(TABLE(0).Item(0))

                        If Not match = "" Then
                            MsgBox("The role name: '" & T_NAME.Text.Trim & "' is already existed.", MsgBoxStyle.Exclamation, AppMsg)
                            T_NAME.Focus()
                            DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If

                        UpdateTable("dorvolio_sys_role", {"int_id", "=", T_NAME.Tag},
                                        "var_name", T_NAME.Text.Trim,
                                        "var_desc", T_DESC.Text.Trim,
                                        "tin_inactive", If(K_INA.Checked = True, 1, 0)
                        )
                        MyLog(ModuleType.FL_USER_PER, ActionType._EDIT, T_NAME.Text.Trim)
                        Loading_Message(1, MSG_KEY.UPDATE_SUCCESS, {"role", T_NAME.Text.Trim})
                    ' The grids still hold the permissions loaded for the source role, so the
                    ' steps below save them under the new id.
                    Case Mode.DUP

                        If Exist("dorvolio_sys_role", "var_name", {"var_name", "=", T_NAME.Text.Trim},
                                  {"role name", T_NAME.Text.Trim}, True
                                ) Then T_NAME.Focus() : DialogResult = Windows.Forms.DialogResult.None : Exit Sub

                        T_NAME.Tag = GetTable("dorvolio_sys_role", "COALESCE(MAX(int_id), 0)", Nothing, Nothing, Nothing, Nothing).Rows(0).Item(0) + 1
                        InsertTable("dorvolio_sys_role",
                                     "int_id", T_NAME.Tag,
                                        "var_name", T_NAME.Text.Trim,
                                        "var_desc", T_DESC.Text.Trim,
                                        "tin_inactive", If(K_INA.Checked = True, 1, 0)
                       )
                        MyLog(ModuleType.FL_USER_PER, ActionType._ADD, T_NAME.Text.Trim)
                        Loading_Message(1, MSG_KEY.SAVE_SUCCESS, {"role", T_NAME.Text.Trim})
                End Select

                ' Commits pending checkbox edits in all three grids, so the Value reads below see
                ' the latest state.
                DGV1.EndEdit()
                DGV2.EndEdit()
                DGV3.EndEdit()

                ' These are the adapter-bound tables. Clearing and refilling them leaves only
                ' newly added rows, which Update turns into inserts.
                Ds.Tables(0).Rows.Clear()
                Ds.Tables(1).Rows.Clear()
                Ds.Tables(2).Rows.Clear()
                DGV1.Rows.Cast(Of DataGridViewRow).ToList.ForEach(
                    Sub(ByVal r As DataGridViewRow)
                        ' Row layout: role id, key from hidden cell 0, then the ten flags from
                        ' cells 4 to 13 in order. It must line up with the column order of
                        ' Ds.Tables(0).
                        Ds.Tables(0).Rows.Add(T_NAME.Tag, r.Cells(0).Value,
                                                               ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value), ToBoolean(r.Cells(7).Value), ToBoolean(r.Cells(8).Value), ToBoolean(r.Cells(9).Value), ToBoolean(r.Cells(10).Value), ToBoolean(r.Cells(11).Value), ToBoolean(r.Cells(12).Value), ToBoolean(r.Cells(13).Value)
                                        )
                    End Sub
                )

                DGV2.Rows.Cast(Of DataGridViewRow).ToList.ForEach(
                    Sub(ByVal r As DataGridViewRow)
                        ' A report row holds the role id, the key and the single flag from cell 4.
                        Ds.Tables(1).Rows.Add(T_NAME.Tag, r.Cells(0).Value,
                                                    ToBoolean(r.Cells(4).Value)
                        )
                    End Sub
                )

                DGV3.Rows.Cast(Of DataGridViewRow).ToList.ForEach(
                    Sub(ByVal r As DataGridViewRow)
                        ' An "other" row holds the role id, the key and the flag from cell 2.
                        Ds.Tables(2).Rows.Add(T_NAME.Tag, r.Cells(0).Value,
                                                    ToBoolean(r.Cells(2).Value)
                        )
                    End Sub
                )

                ' The role's old rows are removed before the inserts, so a repeated save replaces
                ' the whole set rather than adding duplicates. A newly created id has nothing to
                ' delete.
                DeleteTable("dorvolio_user_per_frm", {"int_id", "=", T_NAME.Tag})
                DeleteTable("dorvolio_user_per_rep", {"int_id", "=", T_NAME.Tag})
                DeleteTable("dorvolio_user_per_oth", {"int_id", "=", T_NAME.Tag})

                Dim cb As MySqlCommandBuilder
                ' The command builder generates the insert command from the adapter's select,
                ' which Update needs to write the added rows; so it is created before each Update.
                cb = New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))

                cb = New MySqlCommandBuilder(Da(1))
                Da(1).Update(Ds.Tables(1))

                cb = New MySqlCommandBuilder(Da(2))
                Da(2).Update(Ds.Tables(2))

                ' Reached only when every write above has succeeded; any exception skips this and
                ' leaves Edited True.
                Edited = False
                DialogResult = Windows.Forms.DialogResult.OK
            Catch ex As Exception : Loading_Message(0, MSG_KEY.ERROR_OCCURED, {ex.Message}) : End Try
        Else
            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Handles both clicks and double clicks on cell content in all three grids. EndEdit commits
    ''' the toggled checkbox first; without it, Value would still hold the state from before the
    ''' click.
    ''' </summary>
    Public Sub CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellContentDoubleClick, DGV1.CellContentClick, DGV2.CellContentDoubleClick, DGV2.CellContentClick, DGV3.CellContentDoubleClick, DGV3.CellContentClick
        If sender Is DGV1 Then
            DGV1.EndEdit()
            Dim Count As Integer = DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(T As DataGridViewRow) (CBool(T.Cells(4).Value) Or T.Cells(4).ReadOnly) And (CBool(T.Cells(5).Value) Or T.Cells(5).ReadOnly) And (CBool(T.Cells(6).Value) Or T.Cells(6).ReadOnly) And (CBool(T.Cells(7).Value) Or T.Cells(7).ReadOnly) And (CBool(T.Cells(8).Value) Or T.Cells(8).ReadOnly) And (CBool(T.Cells(9).Value) Or T.Cells(9).ReadOnly) And (CBool(T.Cells(10).Value) Or T.Cells(10).ReadOnly) And (CBool(T.Cells(11).Value) Or T.Cells(11).ReadOnly) And (CBool(T.Cells(12).Value) Or T.Cells(12).ReadOnly) And (CBool(T.Cells(13).Value) Or T.Cells(13).ReadOnly)).Count
            If Count = DGV1.RowCount Then
                K_ALL.Checked = True
            Else
                K_ALL.Checked = False
            End If
        ElseIf sender Is DGV2 Then
            DGV2.EndEdit()
            ' The report grid has no locked cells, so only the value of column 4 counts.
            Dim Count As Integer = DGV2.Rows.Cast(Of DataGridViewRow).Where(Function(T As DataGridViewRow) CBool(T.Cells(4).Value)).Count
            If Count = DGV2.RowCount Then
                K_ALL.Checked = True
            Else
                K_ALL.Checked = False
            End If
        ElseIf sender Is DGV3 Then
            DGV3.EndEdit()
            ' In this grid only column 2 is read.
            Dim Count As Integer = DGV3.Rows.Cast(Of DataGridViewRow).Where(Function(T As DataGridViewRow) CBool(T.Cells(2).Value)).Count
            If Count = DGV3.RowCount Then
                K_ALL.Checked = True
            Else
                K_ALL.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Using MouseClick instead of CheckedChanged means the code that sets K_ALL.Checked never
    ''' checks or clears a whole grid. Only a user click does.
    ''' </summary>
    Public Sub K_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles K_ALL.MouseClick
        CheckAll(sender.Checked)
    End Sub

    ''' <summary>
    ''' Resyncs K_ALL with the grid on the newly selected tab. The flag keeps CheckAll from acting
    ''' while this runs.
    ''' </summary>
    Public Sub Tab_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TC.SelectedIndexChanged
        IsTabSelectedIndexChanged = True
        Select Case TC.SelectedIndex
            Case 0
                Dim Count As Integer = DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(T As DataGridViewRow) (CBool(T.Cells(4).Value) Or T.Cells(4).ReadOnly) And (CBool(T.Cells(5).Value) Or T.Cells(5).ReadOnly) And (CBool(T.Cells(6).Value) Or T.Cells(6).ReadOnly) And (CBool(T.Cells(7).Value) Or T.Cells(7).ReadOnly) And (CBool(T.Cells(8).Value) Or T.Cells(8).ReadOnly) And (CBool(T.Cells(9).Value) Or T.Cells(9).ReadOnly) And (CBool(T.Cells(10).Value) Or T.Cells(10).ReadOnly) And (CBool(T.Cells(11).Value) Or T.Cells(11).ReadOnly) And (CBool(T.Cells(12).Value) Or T.Cells(12).ReadOnly) And (CBool(T.Cells(13).Value) Or T.Cells(13).ReadOnly)).Count
                If Count = DGV1.RowCount Then
                    K_ALL.Checked = True
                Else
                    K_ALL.Checked = False
                End If
            Case 1
                Dim Count As Integer = DGV2.Rows.Cast(Of DataGridViewRow).Where(Function(T As DataGridViewRow) CBool(T.Cells(4).Value)).Count
                If Count = DGV2.RowCount Then
                    K_ALL.Checked = True
                Else
                    K_ALL.Checked = False
                End If
            Case 2
                Dim Count As Integer = DGV3.Rows.Cast(Of DataGridViewRow).Where(Function(T As DataGridViewRow) CBool(T.Cells(2).Value)).Count
                If Count = DGV3.RowCount Then
                    K_ALL.Checked = True
                Else
                    K_ALL.Checked = False
                End If
        End Select
        IsTabSelectedIndexChanged = False
    End Sub

    ''' <summary>
    ''' Sets every editable flag on the current tab to Checked. It exits while the guard flag is
    ''' set.
    ''' </summary>
    Public Sub CheckAll(ByVal Checked As Boolean)
        If IsTabSelectedIndexChanged = True Then Exit Sub
        Select Case TC.SelectedIndex
            Case 0
                Dim DT As DataTable = TryCast(DGV1.DataSource, DataTable)
                ' Flattens DGV1 into its cells and keeps only Boolean cells that are not
                ' read-only. This leaves columns 0 to 3 and locked flags unchanged, because writes
                ' go through the grid cells rather than the table rows.
                Dim Cells = DGV1.Rows.Cast(Of Object).Select(Function(theRow) DirectCast(theRow, DataGridViewRow)).SelectMany(Function(theRow) theRow.Cells.Cast(Of Object).Select(Function(theCell) DirectCast(theCell, DataGridViewCell)), Function(theRow, theCell) New With {theRow, theCell}).Where(Function(c) c.theCell.ValueType Is GetType(Boolean) And Not c.theCell.ReadOnly).Select(Function(c) c.theCell)
                Cells.ToList.ForEach(Sub(Cell As DataGridViewCell) Cell.Value = Checked)
                ' Assigns the same table back as the data source.
                DGV1.DataSource = DT
            Case 1
                Dim DT As DataTable = TryCast(DGV2.DataSource, DataTable)
                ' This tab has no locked cells, so column 4 of every bound row is set directly.
                ' Edited is then set here by hand.
                DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) r(4) = Checked)
                Edited = True
                DGV2.DataSource = DT
            Case 2
                Dim DT As DataTable = TryCast(DGV3.DataSource, DataTable)
                ' Sets column 2 of every bound row, then marks the form as changed by hand, the
                ' same way as tab 1.
                DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) r(2) = Checked)
                Edited = True
                DGV3.DataSource = DT
        End Select
    End Sub

    ''' <summary>
    ''' Set by the caller to choose the branch that SAVE_Click runs for the role row.
    ''' </summary>
    Public Property Action As Mode
    ''' <summary>
    ''' Three adapters whose indexes 0 to 2 match Ds.Tables(0 to 2) and the grids DGV1 to DGV3.
    ''' </summary>
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    Private WithEvents BTN_GRID As Button
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The order of the table names sets the index mapping used in SAVE_Click: forms, then
        ' reports, then other permissions. Ds is passed to the same helper that builds the
        ' adapters.
        Me.Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_user_per_frm", "dorvolio_user_per_rep", "dorvolio_user_per_oth"}, "FL_USER_PER", New String() {}, Me.Ds)
    End Sub

#Disable Warning IDE1006 ' Naming Styles
End Class
#Enable Warning IDE1006 ' Naming Styles
