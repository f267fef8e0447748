' Maintains classroom records in the sch_class table through two entry paths. A panel of textboxes
' saves one new row at a time as an insert. A paginated grid collects edited rows in Ls and writes
' them back together as updates through a DataAdapter. Program type, grade and session codes are
' chosen from lookup lists, either a modal DIALOG or an embedded SHOW popup, and the shared CTRL
' field tells the selection handlers which textbox or grid cell to fill. The Edited flag is set by
' focused edits and grid value changes and drives the save prompts on New and on closing, while a
' non-empty T_ID sends Save down the single-record path.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Public Class SCH_CLASS
    ''' <summary>
    ''' Targets for the embedded lookup popup: the first three fill the panel textboxes and their
    ''' name labels, the _D members fill the matching code cell of the current grid row.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_PROG_TYPE
        T_GRADE
        T_SESSION
        T_PROG_TYPE_D
        T_GRADE_D
        T_SESSION_D
    End Enum
    ''' <summary>
    ''' Set just before an embedded SHOW popup opens and read by DoubleClick_KeyPress and
    ''' Temp_Form_Closing, so only the most recently opened popup's target is remembered.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Editing textbox of the grid cell being edited; its Tag is compared against column header
    ''' names to choose which lookup F12 opens, and the popup receives it as Pro_TextBox.
    ''' </summary>
    Dim TXT_GRID As TextBox
    ''' <summary>
    ''' Declared WithEvents so ButtonInGrid_Click can handle the grid's own cell button, which the
    ''' constructor assigns.
    ''' </summary>
    Dim WithEvents BTN_GRID As Button
    Dim Edited As Boolean 'True if any changes. If it's false, you can close the form when click Close menu or press Esc key 
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter 'Collection of DataAdapter (table) name in Schema
    Dim Ds As DataSet 'Collection of DataTable
    ''' <summary>
    ''' Each entry is a grid row object, matched by its column 0 code in GridView_CellValueChanged,
    ''' so a code gets at most one entry however many of its cells are edited.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow) 'Collection of new and edited DataRow

    ''' <summary>
    ''' Sets up the grid columns and the sch_class adapter before the first Loading call fills the
    ''' grid.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        BTN_GRID = DGV.att_Button
        ' Seven columns in header order; the positional indexes used throughout the form, 0 for
        ' the code through 6 for Inactive, follow this array.
        GridHeader(DGV, New String() {"Classroom Code", "Classroom Name", "Description", "Program Type Code", "Grade Code", "Session Code", "Inactive"}, New Integer() {12, 25, 25, 12, 12, 12, 6}, New String() {"Inactive"}, New ColumnType() {ColumnType.CheckBox}, Nothing)
        ' Codes cannot be typed over in the grid, which keeps each row's code stable as the key
        ' that Ls and the batch update rely on; new codes enter only through T_ID.
        GridCellReadOnly(True, DGV, New String() {"Classroom Code"})
        ' Indexes 3, 4 and 5 map to Program Type Code, Grade Code and Session Code in the header
        ' array above, the columns that show the lookup button.
        DGV.ShowButtonIndex = New Integer() {3, 4, 5}
        ' Builds one adapter per listed table with the var_id filter and fills Ds, so Da(0) and
        ' Ds.Tables(0) both belong to sch_class; the multi-row save depends on that pairing.
        Da = CustomModule.MySqlDataAdapter(New String() {"sch_class"}, "SCH_CLASS", New String() {"var_id = @var_id"}, Ds)
        Loading()
        Ls = New List(Of DataGridViewRow)
    End Sub

    ''' <summary>
    ''' Refills the grid from the stored procedure, passing the trimmed T_ID text as the filter and
    ''' the literal FALSE as the second argument, then starts paging in mode 2 at page 0.
    ''' </summary>
    Public Sub Loading()
        '//=========== <Summary> Declare Parameter List for Procedure Grid
        Param = New List(Of Object)
        '//=========== Declare Procedure Name
        Pro_ProcedureName = "DORVOLIO_PRO_SCH_CLASS"
        '//=========== Declare Parameter
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        '//=========== PAGINATION ===========
        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
        '//=========== PAGINATION =========== 
    End Sub
    'Trace enter keyboard in main textbox (Run Loading)
    Public Sub T_Id_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress
        ' Keys.Enter has the value 13, the same as the carriage return character, so this compares
        ' the typed character with Enter.
        If AscW(e.KeyChar) = Keys.Enter Then
            Loading()
            ' Clearing T_ID after the search keeps the filter text from switching Save into the
            ' single-record insert path.
            T_ID.Clear()
        End If
    End Sub
#Region "Save - Delete - Duplicate"

    'Permission before saving database. After it'll insert or update record into table
    Public Function Permission_Save() As Boolean
        ' Returns True to block the save. Validation runs only for the single-record path; with
        ' T_ID empty it returns False at once, and the grid path does its own checks in
        ' MS_SAVE_Click. Checks stop at the first failure, which also moves focus to the offending
        ' textbox.
        If T_ID.Text.Trim <> "" Then
            ' A True result from Exist means the code is already in sch_class, so a new classroom
            ' cannot reuse it.
            If Exist("sch_class", "var_id", New Object() {"var_id", "=", T_ID.Text.Trim}, New String() {"Classroom Code", T_ID.Text.Trim}, True) Then
                T_ID.Focus()
                Return True
            End If

            ' Names must be unique as well; this check runs before the empty-name check below.
            If Exist("sch_class", "var_name", New Object() {"var_name", "=", T_NAME.Text.Trim}, New String() {"Classroom Name", T_NAME.Text.Trim}, True) Then
                T_NAME.Focus()
                Return True
            End If

            If T_NAME.Text.Trim = "" Then
                Loading_Message(MSG_TYPE.Obligatory, MSG_KEY.nameM)
                T_NAME.Focus()
                Return True
            End If

            ' COALESCE treats a NULL tin_inactive as active, so only codes flagged inactive or not
            ' found fail here.
            If InvalidTextBoxDatabase(T_PROG_TYPE, New String() {"Program Type"}, "sch_prog_type", "var_id", New Object() {"var_id", "=", T_PROG_TYPE.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then Return True
            ' The grade must belong to the program type in T_PROG_TYPE, so a grade valid under one
            ' program type is rejected under another.
            If InvalidTextBoxDatabase(T_GRADE, New String() {"Grade"}, "sch_grade", "var_id", New Object() {"var_id", "=", T_GRADE.Text.Trim, "AND", "var_prog_type", "=", T_PROG_TYPE.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then Return True
            If InvalidTextBoxDatabase(T_SESSION, New String() {"Session"}, "sch_sess", "var_id", New Object() {"var_id", "=", T_SESSION.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then Return True

        End If

        ' Reached when every check passed, or at once when T_ID is empty.
        Return False
    End Function

    ''' <summary>
    ''' One handler serves eight menu items and branches on the item that raised the click; some
    ''' branches re-enter it through PerformClick.
    ''' </summary>
    Public Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_DUP.Click, MS_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            ' A True result from MyPermission ends the handler before anything is cleared.
            If MyPermission(FrmRep.frmSearch, Permission.AddP, UCase(Me.Name)) Then Exit Sub
            ' Committing the cell edit first lets CellValueChanged set Edited for a change still
            ' in progress, so the prompt below sees it.
            DGV.EndEdit()
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes
                        ' A successful save clears the panel on its own; a failed one leaves
                        ' everything in place for correction.
                        M_SAVE.PerformClick()
                    Case MsgBoxResult.No
                        Edited = False
                        ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, T_PROG_TYPE, T_PROG_TYPE_NAME, T_GRADE, T_GRADE_NAME, T_SESSION, T_SESS_NAME, K_INA}, True)

                        ' Dropping the queued grid rows matches the answer No: their edits will
                        ' not be saved.
                        Ls.Clear()
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
            Else
                ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, T_PROG_TYPE, T_PROG_TYPE_NAME, T_GRADE, T_GRADE_NAME, T_SESSION, T_SESS_NAME, K_INA}, True)
                Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                If T_ID.Text.Trim <> "" Then
                    ' The single-record path inserts, so it needs add permission; the grid path
                    ' only updates, so it checks edit permission.
                    If MyPermission(FrmRep.frmSearch, Permission.AddP, UCase(Me.Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.frmSearch, Permission.EditP, UCase(Me.Name)) Then Exit Sub
                End If

                If Permission_Save() Then Exit Sub

                If T_ID.Text.Trim <> "" Then 'Save record single-mode
                    ' Inserts one row with the creating user and the current time; only codes are
                    ' stored, not the name labels.
                    InsertTable("sch_class", New Object() {"var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "var_prog_type", T_PROG_TYPE.Text.Trim, "var_grade", T_GRADE.Text.Trim, "var_sess", T_SESSION.Text.Trim, "tin_inactive", If(K_INA.Checked, 1, 0), "var_create", UID, "dat_create", Now})
                    MyLog(ModuleType.frmSearch, ActionType.Add, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Save, MSG_KEY.save, New String() {"Classroom", T_ID.Text.Trim})

                    'DISPLAY THE RECENTLY ADDED RECORD ON THE LAST ROW OF CUSTOM DATAGRIDVIEW
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, T_DESC.Text.Trim, T_PROG_TYPE.Text.Trim, T_GRADE.Text.Trim, T_SESSION.Text.Trim, K_INA.Checked)
                    ' RowCount - 1 is the row just appended, so the new record becomes both the
                    ' current row and the first visible one without a reload.
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else 'Save record multi-mode in Custom datagridview
                    ' Commits the cell being edited so its value reaches Ls before validation
                    ' starts.
                    DGV.EndEdit()
                    'SAVE LINQ
                    If Ls.Count > 0 Then
                        ' Scans every grid row, not only edited ones, for an empty name; the first
                        ' blank name cell gets focus and the save stops.
                        Dim Var_Dup As DataGridViewCell = (From dr As DataGridViewRow In DGV.Rows
                                                           Where Not dr.IsNewRow And NullOK(dr.Cells(1).Value).Trim = ""
                                                           Select dr.Cells(1)).FirstOrDefault()

                        If Var_Dup IsNot Nothing Then
                            Loading_Message(MSG_TYPE.Obligatory, MSG_KEY.nameM)
                            DGV.CurrentCell = Var_Dup
                            DGV.Focus()
                            Exit Sub
                        End If

                        ' Groups all grid rows by lowercased name, so Room A and room a fall into
                        ' one group; the first group with two or more rows and a non-empty name
                        ' triggers the question below.
                        Dim Dup_List = (From dr In DGV.Rows.Cast(Of DataGridViewRow)().AsEnumerable()
                                        Where Not dr.IsNewRow
                                        Group dr By Name = New With {Key .ItemId = LCase(dr.Cells(1).Value)} Into NameGroup = Group
                                        Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault()
                        If Dup_List IsNot Nothing Then
                            ' vbDefaultButton2 makes No the default button, so pressing Enter
                            ' cancels the save.
                            If MsgBox("The classroom name: '" & Dup_List.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then
                                DGV.Focus()
                                ' Focuses the last row that carries the duplicated name.
                                DGV.CurrentCell = (From dr As DataGridViewRow In DGV.Rows
                                                   Where LCase(dr.Cells(1).Value) = Dup_List.Name.ItemId Select dr.Cells(1)).LastOrDefault()
                                Exit Sub
                            End If
                        End If
                        '//////////// Detect Non-Existed record on the Database ////////////'
                        Dim Dt_P As DataTable = GetTable("sch_prog_type", "var_id", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
                        ' Making var_id the key lets Rows.Find look up each edited row's program
                        ' type code; only rows whose tin_inactive equals 0 were fetched, so an
                        ' inactive code fails the same way as an unknown one.
                        Dt_P.PrimaryKey = New DataColumn() {Dt_P.Columns(0)}
                        'Check Non-Existed Code of Program Type 
                        Dim Exist_P = (From dr As DataGridViewRow In Ls
                                       Where Not (dr.IsNewRow) And
                            Dt_P.Rows.Find(dr.Cells(3).Value) Is Nothing
                                       Select dr.Cells(3)).FirstOrDefault()
                        ' Only rows in Ls are checked; untouched grid rows keep the codes they
                        ' were loaded with.
                        If Exist_P IsNot Nothing Then
                            Loading_Message(MSG_TYPE.Obligatory, MSG_KEY.ValidM, New String() {"Program Type"})
                            DGV.CurrentCell = Exist_P
                            Exit Sub
                        End If

                        'Check Non-Existed Code of Grade 
                        Dim Dt As DataTable = GetTable("sch_grade", "var_id, COALESCE(var_prog_type, '')", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
                        ' Two-column key of grade code and program type code, so Find succeeds
                        ' only when a row's grade belongs to its own program type. For example,
                        ' grade G1 stored under P1 fails for a row whose program type is P2. The
                        ' lookup array is passed grade first to match this key order.
                        Dt.PrimaryKey = New DataColumn() {Dt.Columns(0), Dt.Columns(1)}
                        Dim Exist_G = (From dr As DataGridViewRow In Ls
                                       Where Not (dr.IsNewRow) And
                            Dt.Rows.Find(New Object() {dr.Cells(4).Value, dr.Cells(3).Value}) Is Nothing
                                       Select dr.Cells(4)).FirstOrDefault()
                        If Exist_G IsNot Nothing Then
                            Loading_Message(MSG_TYPE.Obligatory, MSG_KEY.ValidM, New String() {"Grade"})
                            DGV.CurrentCell = Exist_G
                            Exit Sub
                        End If

                        'Check Non-Existed Code of Session 
                        Dim Dt_S As DataTable = GetTable("sch_sess", "var_id", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
                        ' Same single-key lookup as for program types, applied to the session code
                        ' in column 5.
                        Dt_S.PrimaryKey = New DataColumn() {Dt_S.Columns(0)}
                        Dim Exist_S = (From dr As DataGridViewRow In Ls
                                       Where Not (dr.IsNewRow) And
                            Dt_S.Rows.Find(dr.Cells(5).Value) Is Nothing
                                       Select dr.Cells(5)).FirstOrDefault()
                        If Exist_S IsNot Nothing Then
                            Loading_Message(MSG_TYPE.Obligatory, MSG_KEY.ValidM, New String() {"Session"})
                            DGV.CurrentCell = Exist_S
                            Exit Sub
                        End If

                        '//////////// Load data into dataset ////////////'
                        '//=========== Update data
                        Ds.Tables(0).Rows.Clear()
                        ' Rebuilds table 0 from the Ls rows only, copying the seven grid cells by
                        ' position, so the grid column order must match the column order of the
                        ' table in Ds.
                        Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, r.Cells(5).Value, r.Cells(6).Value))

                        ' AcceptChanges turns the rows just added from Added into Unchanged, and
                        ' SetModified then marks each one Modified, so Update sends UPDATE
                        ' statements keyed on the code instead of INSERTs; the grid path therefore
                        ' never creates records.
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r) r.SetModified())

                        ' Constructing the command builder attaches it to the adapter, which is
                        ' how Update gets its generated UPDATE command even though Tbls is never
                        ' read.
                        Dim Tbls = New MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))

                        ' Collects the saved codes, so C01 and C02 become "C01, C02" in both the
                        ' log entry and the message.
                        Dim Arr_Str As Object() = (From x In Ls Select x.Cells(0).Value).ToArray()
                        MyLog(ModuleType.frmSearch, ActionType.Edit, String.Join(", ", Arr_Str))
                        Loading_Message(MSG_TYPE.Save, MSG_KEY.update, New String() {"classroom", String.Join(", ", Arr_Str)})

                    End If
                End If
                ' Only the grid path empties Ls; after a single-record insert, any pending grid
                ' edits stay queued.
                If T_ID.Text.Trim = "" Then Ls.Clear()
                ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, T_PROG_TYPE, T_PROG_TYPE_NAME, T_GRADE, T_GRADE_NAME, T_SESSION, T_SESS_NAME, K_INA}, True)
                ' Edited stays True while grid edits remain queued, so closing still prompts for
                ' them. An exception skips this line and leaves Edited as it was, which
                ' Form_FormClosing uses to keep the form open.
                Edited = Ls.Count > 0
            Catch ex As Exception
                Loading_Message(MSG_TYPE.ErrorSave, MSG_KEY.errSave, New String() {ex.Message})
            End Try

        ElseIf sender Is M_DUP Then
            ' Duplicating leads to an insert, so add permission is checked.
            If MyPermission(FrmRep.frmSearch, Permission.AddP, UCase(Me.Name)) Then Exit Sub

            ' Copies the current grid row into the panel as a starting point; the user then types
            ' a new code in T_ID, which routes Save to the insert path.
            If Not IsNothing(DGV.CurrentCell) Then
                Dim dr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(dr.Cells(0).Value)
                T_NAME.Text = NullOK(dr.Cells(1).Value)
                T_DESC.Text = NullOK(dr.Cells(2).Value)
                T_PROG_TYPE.Text = NullOK(dr.Cells(3).Value)
                T_GRADE.Text = NullOK(dr.Cells(4).Value)
                T_SESSION.Text = NullOK(dr.Cells(5).Value)
                K_INA.Checked = ToBoolean(dr.Cells(6).Value)

                T_ID.Focus()
                T_ID.SelectAll()
                ' Set explicitly because the TextChanged handlers ignore changes made while the
                ' textbox is not focused.
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(DGV.CurrentCell) Then
                Dim dr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(dr) Then
                    ' Passes the module key and the row's code to the upload dialog, then
                    ' refreshes M_ATTACH with the same SCH_CLASS\code key that DGV_CellEnter uses.
                    Dim ATT As New MT.MT_UPLOAD()
                    With ATT
                        .Param.Add("SCH_CLASS")
                        .Param.Add(CStr(dr.Cells(0).Value))
                        .ShowDialog()

                        MyAttachFile("SCH_CLASS\" & NullOK(dr.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If

        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.frmSearch, Permission.DeleteP, UCase(Me.Name)) Then Exit Sub

            If DGV.SelectedRows.Count > 0 Then
                ' Only the code of the first selected row is checked, deleted, logged and removed
                ' from Ls.
                Dim ID = CStr((From r As DataGridViewRow In DGV.SelectedRows Select r.Cells(0).Value).FirstOrDefault())

                ' A True result from SysInUsed stops the delete before the confirmation is shown.
                If SysInUsed("SCH_CLASS", ID) Then Exit Sub

                ' Loading_Message returns the user's answer here; the delete runs only when it is
                ' confirmed.
                If Loading_Message(MSG_TYPE.AskDelete, MSG_KEY.deleteM, New String() {"Classroom", ID}) Then
                    DeleteTable("sch_class", New Object() {"var_id", "=", ID})
                    MyLog(ModuleType.frmSearch, ActionType.Delete, ID)
                    Loading_Message(MSG_TYPE.Save, MSG_KEY.delete, New String() {"Classroom", ID})

                    'REMOVE DELETED ROWS ON CUSTOM DATAGRIDVIEW
                    CType(DGV.SelectedRows, DataGridViewSelectedRowCollection).Cast(Of DataGridViewRow)().ToList().ForEach(Sub(r) DGV.Rows.Remove(r))
                    ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, T_PROG_TYPE, T_PROG_TYPE_NAME, T_GRADE, T_GRADE_NAME, T_SESSION, T_SESS_NAME, K_INA}, True)
                    ' Drops the deleted code from the pending edits, so a later batch save does
                    ' not try to write it back.
                    Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = ID)
                    Edited = Ls.Count > 0
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            ' After a successful import the grid is reloaded so the imported classrooms appear;
            ' export needs no reload.
            Dim MS As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.Sch_Classroom, "classroom") With {.Text = "Classroom"}
            If MS.ShowDialog() = DialogResult.OK Then
                Loading()
            End If
        ElseIf sender Is M_EXPORT Then
            Dim MS As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.Sch_Classroom, "classroom") With {.Text = "Classroom"}
            MS.ShowDialog()
        ElseIf sender Is MS_CLOSE Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "SHOW DIALOG"

    Public Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        ' The grid reuses its editing textbox across cells, so the handler is removed before it is
        ' added again, which keeps OnKeyDownCell attached only once.
        If TXT_GRID.IsHandleCreated Then 'Check ED is created or handle because this line make editbox crash up
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub

    ''' <summary>
    ''' F5 opens the modal lookup through the grid's button; F12 opens an embedded SHOW list next to
    ''' the edited cell, chosen by the column header held in TXT_GRID.Tag.
    ''' </summary>
    Public Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                ' TopLevel False lets the popup be added to this form's Controls and placed over
                ' the grid.
                Dim ED As New SHOW With {.TopLevel = False, .Pro_TextBox = TXT_GRID, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}

                With ED
                    Dim ED_dgv = TryCast(.Controls("dgv"), CustomDataGridView)
                    ' Handlers are attached before the column is known; the popup is shown only
                    ' for the three code columns.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler ED_dgv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler ED_dgv.KeyDown, AddressOf Temp_GridView_KeyDown
                    Select Case TXT_GRID.Tag
                        Case "Program Type Code"
                            ' The _D target makes DoubleClick_KeyPress write into the current grid
                            ' row rather than into the panel textboxes.
                            CTRL = CTRL_KEYPRESS.T_PROG_TYPE_D
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Grade Code"
                            Dim dr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            CTRL = CTRL_KEYPRESS.T_GRADE_D
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_GRADE_PROG_TYPE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                            ' The row's own program type is passed so the list offers only the
                            ' grades of that program type.
                            .Pro_Param.Add(NullOK(dr.Cells("Program Type Code").Value))
                        Case "Session Code"
                            CTRL = CTRL_KEYPRESS.T_SESSION_D
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_SESSION"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        ' Free-text columns have no lookup list.
                        Case "Classroom Name", "Description"
                            Exit Sub
                        Case Else
                            ' Any other column, such as Inactive, moves the current cell to the
                            ' first cell of the last row instead of opening a list.
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select
                    Controls.Add(ED)
                    ' Rect is the edited cell's rectangle in grid coordinates; adding DGV.Left and
                    ' DGV.Top converts it to form coordinates.
                    Dim Rect As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                    ' It can detect that's show on the below or on the top of TextBox 
                    If Rect.Y > DGV.Height / 2 Then
                        ' When the cell is in the lower half, the popup fills the space from the
                        ' grid's top down to the cell's top: with a grid 400 high and Rect.Y at
                        ' 300 it is 300 high at DGV.Top. A width of DGV.Width - Rect.Left puts its
                        ' right edge at the grid's right edge.
                        .Size = New Size(DGV.Width - Rect.Left, Rect.Y)
                        .Location = New Point(Rect.X + DGV.Left, 0 + DGV.Top)
                    Else
                        ' When the cell is in the upper half, the popup starts one pixel above the
                        ' cell's bottom and runs to the grid's bottom: with a grid 400 high,
                        ' Rect.Y 100 and Rect.Height 20, it starts at DGV.Top + 119 and is 281
                        ' high.
                        .Size = New Size(DGV.Width - Rect.Left, DGV.Height - Rect.Bottom + 1)
                        .Location = New Point(Rect.X + DGV.Left, Rect.Y + Rect.Height - 1 + DGV.Top)
                    End If
                    .BringToFront()
                    .Show()
                    .DGV.Focus()

                    ' An empty list closes the popup with a no-record message; a single match is
                    ' picked at once, as if it had been double-clicked.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Obligatory, MSG_KEY.NoRecordM)
                        Case 1
                            DoubleClick_KeyPress(ED_dgv)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ErrorSave, MSG_KEY.errSave, New String() {ex.Message})
        End Try
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Ignores double-clicks on header cells, whose index is -1.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then DoubleClick_KeyPress(sender)
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub

    ''' <summary>
    ''' Returns focus to where the lookup started: the panel textbox for the first three targets,
    ''' the grid for the _D targets.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_PROG_TYPE
                T_PROG_TYPE.Focus()
            Case CTRL_KEYPRESS.T_GRADE
                T_GRADE.Focus()
            Case CTRL_KEYPRESS.T_SESSION
                T_SESSION.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub

    ''' <summary>
    ''' Applies the first selected row of the popup list to the target in CTRL, taking column 0 as
    ''' the code and column 1 as the name, then closes the popup, which raises Temp_Form_Closing.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        ' The popup is looked up in this form's Controls under the key SHOW.
        Dim ED As Form = TryCast(Controls("SHOW"), Form)
        Dim DGV_SHOW As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If DGV_SHOW.SelectedRows.Count > 0 Then
            Dim dr As DataGridViewRow = DGV_SHOW.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_PROG_TYPE
                    ' Grades belong to a program type, so choosing a different program type clears
                    ' the grade. Because the comparison is trimmed and uppercased, choosing p1
                    ' while P1 is entered keeps the grade.
                    If T_PROG_TYPE.Text.Trim.ToUpper <> NullOK(dr.Cells(0).Value).Trim.ToUpper Then
                        T_GRADE.Text = ""
                        T_GRADE_NAME.Text = ""
                    End If
                    T_PROG_TYPE.Text = CStr(dr.Cells(0).Value)
                    T_PROG_TYPE_NAME.Text = CStr(dr.Cells(1).Value)
                    ED.Close()
                Case CTRL_KEYPRESS.T_GRADE
                    T_GRADE.Text = CStr(dr.Cells(0).Value)
                    T_GRADE_NAME.Text = CStr(dr.Cells(1).Value)
                    ED.Close()
                Case CTRL_KEYPRESS.T_SESSION
                    T_SESSION.Text = CStr(dr.Cells(0).Value)
                    T_SESS_NAME.Text = CStr(dr.Cells(1).Value)
                    ED.Close()
                Case CTRL_KEYPRESS.T_PROG_TYPE_D
                    ' Grid targets write only the code, since the grid has no name columns.
                    Dim ED_dr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ' Same rule for a grid row: a different program type empties its Grade Code
                    ' cell.
                    If NullOK(ED_dr.Cells("Program Type Code").Value).Trim.ToUpper <> NullOK(dr.Cells(0).Value).Trim.ToUpper Then
                        ED_dr.Cells("Grade Code").Value = Nothing
                    End If
                    ' Setting the cell value raises CellValueChanged, which queues the row in Ls
                    ' and sets Edited.
                    ED_dr.Cells("Program Type Code").Value = dr.Cells(0).Value
                    ED.Close()

                Case CTRL_KEYPRESS.T_GRADE_D
                    Dim ED_dr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ED_dr.Cells("Grade Code").Value = dr.Cells(0).Value
                    ED.Close()

                Case CTRL_KEYPRESS.T_SESSION_D
                    Dim ED_dr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ED_dr.Cells("Session Code").Value = dr.Cells(0).Value
                    ED.Close()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Modal versions of the Enter lookups for the panel textboxes: each opens a DIALOG filtered by
    ''' the textbox's current text and, on OK, copies the code and name from the first selected row.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles B_SESSION.Click, B_GRADE.Click, B_PROG_TYPE.Click
        Try
            If sender Is B_GRADE Then
                Dim ED As New DIALOG
                With ED
                    .Pro_ProcedureName = "DORVOLIO_PRO_SCH_GRADE_PROG_TYPE"
                    .Pro_Param.Add(T_GRADE.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    ' The grade list is limited to the program type entered in T_PROG_TYPE.
                    .Pro_Param.Add(T_PROG_TYPE.Text.Trim)

                    If .ShowDialog = DialogResult.OK Then
                        Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                        T_GRADE.Text = CStr(dr.Cells(0).Value)
                        T_GRADE_NAME.Text = CStr(dr.Cells(1).Value)
                    End If
                End With

            ElseIf sender Is B_PROG_TYPE Then
                Dim ED As New DIALOG
                With ED
                    .Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
                    .Pro_Param.Add(T_PROG_TYPE.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                        ' A different program type clears the grade, as in DoubleClick_KeyPress.
                        If T_PROG_TYPE.Text.Trim.ToUpper <> NullOK(dr.Cells(0).Value).ToUpper Then
                            T_GRADE.Text = ""
                            T_GRADE_NAME.Text = ""
                        End If
                        T_PROG_TYPE.Text = CStr(dr.Cells(0).Value)
                        T_PROG_TYPE_NAME.Text = CStr(dr.Cells(1).Value)
                    End If
                End With
            ElseIf sender Is B_SESSION Then
                Dim ED As New DIALOG
                With ED
                    .Pro_ProcedureName = "DORVOLIO_PRO_SCH_SESSION"
                    .Pro_Param.Add(T_SESSION.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                        T_SESSION.Text = CStr(dr.Cells(0).Value)
                        T_SESS_NAME.Text = CStr(dr.Cells(1).Value)
                    End If
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ErrorSave, MSG_KEY.errSave, New String() {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Runs for the lookup button inside the grid, which F5 from a cell also reaches; BTN_GRID.Tag
    ''' names the column, and the current row's cell value is passed untrimmed as the list filter.
    ''' </summary>
    Public Sub ButtonInGrid_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim ED_dr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Program Type Code"
                    Dim ED As New DIALOG
                    With ED
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
                        .Pro_Param.Add(ED_dr.Cells("Program Type Code").Value)
                        .Pro_Param.Add("TRUE")

                        If .ShowDialog = DialogResult.OK Then
                            Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                            If NullOK(ED_dr.Cells("Program Type Code").Value).Trim.ToUpper <> NullOK(dr.Cells(0).Value).Trim.ToUpper Then
                                ' Changing a row's program type empties its grade, since grade
                                ' lists are filtered by program type.
                                ED_dr.Cells("Grade Code").Value = Nothing
                            End If
                            ED_dr.Cells("Program Type Code").Value = dr.Cells(0).Value
                        End If
                    End With
                Case "Grade Code"

                    Dim ED As New DIALOG
                    With ED
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_GRADE_PROG_TYPE"
                        .Pro_Param.Add(ED_dr.Cells("Grade Code").Value)
                        .Pro_Param.Add("TRUE")
                        .Pro_Param.Add(NullOK(ED_dr.Cells("Program Type Code").Value))

                        If .ShowDialog = DialogResult.OK Then
                            Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                            ED_dr.Cells("Grade Code").Value = dr.Cells(0).Value
                        End If
                    End With

                Case "Session Code"
                    Dim ED As New DIALOG
                    With ED
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_SESSION"
                        .Pro_Param.Add(ED_dr.Cells("Session Code").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = DialogResult.OK Then
                            Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                            ED_dr.Cells("Session Code").Value = dr.Cells(0).Value
                        End If
                    End With
            End Select
            DGV.Select() 'End edit and the cursor is still blinking on the form
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ErrorSave, MSG_KEY.errSave, New String() {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Enter in a code textbox opens an embedded SHOW list directly under it, stretched to the
    ''' grid's right edge and filtered by the typed text.
    ''' </summary>
    Public Sub TextBox_KeyPress(ByVal sender As Object, e As KeyPressEventArgs) Handles T_SESSION.KeyPress, T_PROG_TYPE.KeyPress, T_GRADE.KeyPress
        Try
            If AscW(e.KeyChar) = Keys.Enter Then
                If sender Is T_ID Then
                    Loading()
                    T_ID.Clear()
                Else
                    Dim ED As New SHOW With {.TopLevel = False, .Pro_TextBox = CType(sender, TextBox), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
                    ' sender is late-bound here; Bottom - 1 overlaps the textbox's bottom border
                    ' by one pixel.
                    ED.Location = New Point(CInt(sender.Left), CInt(sender.Bottom - 1))
                    ED.Width = CInt(DGV.Right - sender.Left)

                    With ED
                        Dim ED_dgv = TryCast(.Controls("dgv"), CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler ED_dgv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler ED_dgv.KeyDown, AddressOf Temp_GridView_KeyDown
                        If sender Is T_PROG_TYPE Then
                            ' The targets without _D make the selection fill the textbox and its
                            ' name label.
                            CTRL = CTRL_KEYPRESS.T_PROG_TYPE
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
                            .Pro_Param.Add(T_PROG_TYPE.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        ElseIf sender Is T_GRADE Then
                            CTRL = CTRL_KEYPRESS.T_GRADE
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_GRADE_PROG_TYPE"
                            .Pro_Param.Add(T_GRADE.Text.Trim)
                            .Pro_Param.Add("TRUE")
                            ' Grades are filtered by the program type already entered.
                            .Pro_Param.Add(T_PROG_TYPE.Text.Trim)
                        Else
                            CTRL = CTRL_KEYPRESS.T_SESSION
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_SESSION"
                            .Pro_Param.Add(T_SESSION.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        End If

                        Controls.Add(ED)
                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        ' Same handling as the grid popup: no rows closes it with a message, and a
                        ' single row is chosen at once.
                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.Obligatory, MSG_KEY.NoRecordM)
                            Case 1
                                DoubleClick_KeyPress(ED_dgv)
                        End Select
                    End With
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ErrorSave, MSG_KEY.errSave, New String() {ex.Message})
        End Try
    End Sub

#End Region

#Region "GridView and DataTable"

    Public Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        ' The Delete key goes through the full delete branch, including the permission check and
        ' the confirmation.
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub

    Public Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then 'Specific for hovering row And column of datagridview 
            ' Ls is keyed by the code in column 0: the first change to a row adds the grid row
            ' itself, and later changes find that entry and copy columns 1 to 6 onto it.
            Dim Rw As DataGridViewRow = Ls.Find(Function(r As DataGridViewRow) r.Cells(0).Value = DGV.Item(0, e.RowIndex).Value)

            If IsNothing(Rw) Then 'Add new row instead of editing one to row
                Ls.Add(DGV.Rows(e.RowIndex))
            ElseIf Not IsNothing(Rw) Then
                With Rw
                    Dim ED As DataGridViewRow = DGV.Rows(e.RowIndex)
                    .Cells(1).Value = ED.Cells(1).Value
                    .Cells(2).Value = ED.Cells(2).Value
                    .Cells(3).Value = ED.Cells(3).Value
                    .Cells(4).Value = ED.Cells(4).Value
                    .Cells(5).Value = ED.Cells(5).Value
                    .Cells(6).Value = ED.Cells(6).Value
                End With
            End If
            Edited = True 'Value was changed 
        End If
    End Sub

#End Region

#Region "PAGING"

    ''' <summary>
    ''' Val returns 0 for empty or non-numeric page text, so Previous and Next do nothing in that
    ''' case. For example, with page 3 shown, Previous sets the box to 2 and requests page 2.
    ''' </summary>
    Public Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_L.Click, B_N.Click, B_P.Click, B_F.Click
        If sender Is B_F Then
            ' The first page is requested only when another page is showing, with 0 passed as the
            ' page.
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = CStr(1)
                Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = CStr(Val(T_Page.Text) - 1)
                Pagination_GridView(DGV, T_Page, L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = CStr(Val(T_Page.Text) + 1)
                Pagination_GridView(DGV, T_Page, L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        Else
            ' The last-page button uses mode 4 with the current page number.
            Pagination_GridView(DGV, T_Page, L_Page, 4, CInt(Val(T_Page.Text))) 'case Enter
        End If
    End Sub

#End Region

#Region "Change Event"

    Public Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, T_DESC.TextChanged, T_NAME.TextChanged
        ' Only changes made while the control has focus count, so ClearCtrl and the M_DUP branch
        ' filling the textboxes do not mark the form as edited.
        If sender.Focused Then Edited = True
    End Sub

    Public Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged
        ' Same focus rule for the Inactive checkbox.
        If sender.Focused Then Edited = True
    End Sub

#End Region

#Region "Close"

    ''' <summary>
    ''' Answering No closes the form without saving; Yes closes it only when the save succeeded.
    ''' </summary>
    Public Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit() 'Step Out Edit Cell
        If Edited Then 'If editing any field, it will ask user to save this record or not
            Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    If Edited Then e.Cancel = True 'If something wrong in save sub, form will do not close.
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Runs the shared MyIcon setup on this form when it loads.
    ''' </summary>
    Public Sub MT_LOC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    Private Sub T_SORT_KeyPress(sender As Object, e As KeyPressEventArgs)
        DoubleInput(e, CType(sender, TextBox))
    End Sub

    Public Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter

        ' Each cell entered refreshes M_ATTACH for that row's code, using the same key as the
        ' attach branch of the menu handler.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Dim dr As DataGridViewRow = DGV.Rows(e.RowIndex)
            MyAttachFile("SCH_CLASS\" & NullOK(dr.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub

End Class
