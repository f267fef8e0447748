' Maintains program type records: a paged grid filled by a stored procedure shows existing rows
' for inline editing, and the entry boxes above it add one new record. Saving with an ID typed
' inserts that one row; saving with an empty ID writes back every grid row collected in Ls through
' the data adapter. Grid edits reach Ls through CellValueChanged. The Edited flag is set by those
' edits and by focused typing, and it drives the save prompts on New and on closing. Term type
' codes are picked through an embedded popup (Enter or F12) or a modal dialog, and the shared
' popup handlers read CTRL to know which target to fill.
Imports MySql.Data.MySqlClient
Imports CustomClass
Public Class SCH_PROG_TYPE
    ''' <summary>
    ''' Records which control opened the embedded lookup popup; DoubleClick_KeyPress and
    ''' Temp_Form_Closing read it to decide where the picked value goes and where focus returns.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Holds the text box currently editing a grid cell, captured in DGV_EditingControlShowing; the
    ''' F12 lookup reads its Tag to know the column and its text as the search value.
    ''' </summary>
    Private TXT_GRID As TextBox
    ''' <summary>
    ''' The grid's attached button, declared WithEvents so ButtonInGrid_Click handles it; F5 inside
    ''' a cell clicks it too.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' True while there are unsaved changes; New and closing the form ask to save only when it is
    ''' set.
    ''' </summary>
    Private Edited As Boolean
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Grid rows changed since the last update save, at most one per ID in cell 0; the update path
    ''' writes only these rows.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)
    Public Sub New()
        InitializeComponent()
        BTN_GRID = DGV.att_Button

        ' Five columns: ID, name, description, term type and inactive; the widths give their
        ' relative sizes, and only the inactive column becomes a check box.
        GridHeader(DGV, {L_Id.Text, L_Name.Text, L_ADDR.Text, L_TERM_TYPE.Text, K_INA.Text}, {12, 25, 25, 12, 6}, {K_INA.Text}, {ColumnType.CheckColumn}, Nothing)
        ' The ID matches edited rows in Ls and drives deletion, so it must not change inline.
        GridCellReadOnly(True, DGV, L_Id.Text)
        ' Puts the cell button on column 3, the term type code, where ButtonInGrid_Click opens the
        ' term type dialog.
        DGV.ShowButtonIndex = {3}

        ' Built once against sch_prog_type keyed on var_id, filling Ds; the update save later
        ' reuses Da(0) with a command builder.
        Da = CustomModule.MySqlDataAdapter({"sch_prog_type"}, "SCH_PROG_TYPE", {"var_id = @var_id"}, Ds)
        Loading()
        Ls = New List(Of DataGridViewRow)
    End Sub
    ''' <summary>
    ''' Refills the grid from the stored procedure with two parameters, the text now in T_ID as a
    ''' filter and the flag FALSE, starting from the first page.
    ''' </summary>
    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub

    ''' <summary>
    ''' Enter in the ID box searches with the typed text and then empties it, so the same field
    ''' serves both as filter and as the new record's ID.
    ''' </summary>
    Sub T_Id_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_ID.KeyPress
        '-----Only [Enter] then query.
        If e.KeyChar = ChrW(13) Then
            Loading()
            T_ID.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the new record must not be saved, after showing a message and focusing the
    ''' bad field; the caller stops on True. Checks run only when an ID is typed: the ID must not
    ''' exist, the name must not exist and must not be empty, and the term type must match an active
    ''' sch_term_type row, where a null tin_inactive counts as 0.
    ''' </summary>
    Public Function Permission_Save() As Boolean
        With Me
            If Not .T_ID.Text.Trim = "" Then
                If Exist("sch_prog_type", "var_id", {"var_id", "=", .T_ID.Text.Trim}, {"Program Type Code", .T_ID.Text.Trim}, True) Then
                    .T_ID.Focus() : Return True
                End If
                If Exist("sch_prog_type", "var_name", {"var_name", "=", .T_NAME.Text.Trim}, {"Program Type Name", .T_NAME.Text.Trim}, True) Then
                    .T_NAME.Focus() : Return True
                ElseIf .T_NAME.Text.Trim = "" Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Required)
                    .T_NAME.Focus() : Return True
                ElseIf InvalidTextBoxDatabase(.T_TERM_TYPE, {"Term Type"}, "sch_term_type", "var_id", {"var_id", "=", .T_TERM_TYPE.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then
                    Return True
                End If
            End If
        End With
        Return False
    End Function
    ''' <summary>
    ''' One handler serves every menu item and branches on sender; each branch checks its own
    ''' permission, and a True from MyPermission means the action is refused.
    ''' </summary>
    Sub SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_SAVE.Click, MS_CLOSE.Click, M_NEW.Click, M_DELETE.Click, M_DUP.Click, M_IMPORT.Click, M_EXPORT.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            If MyPermission(FrmRep.None, Permission.Write, UCase(Me.Name)) Then Exit Sub
            DGV.EndEdit()
            If Edited Then
                ' 6 and 7 are the Yes and No results of MsgBox; Cancel leaves the form untouched.
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case 6
                        ' If validation stops the save, the fields stay filled because the save
                        ' exits early.
                        M_SAVE.PerformClick()
                    Case 7
                        Edited = False
                        ClearCtrl({T_ID, T_NAME, T_DESC, T_TERM_TYPE, T_TERM_TYPE_NAME, K_INA}, True)
                        Ls.Clear()
                    Case Else
                        Exit Sub
                End Select
            Else
                ClearCtrl({T_ID, T_NAME, T_DESC, T_TERM_TYPE, T_TERM_TYPE_NAME, K_INA}, True)
                Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then

            Try
                ' A typed ID means an insert and needs write permission; an empty ID means saving
                ' grid edits and needs update permission.
                If Not T_ID.Text.Trim = "" Then
                    If MyPermission(FrmRep.None, Permission.Write, UCase(Me.Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.None, Permission.Update, UCase(Me.Name)) Then Exit Sub
                End If

                If Permission_Save() Then Exit Sub
                If Not T_ID.Text.Trim = "" Then
                    InsertTable("sch_prog_type", "var_id", T_ID.Text.Trim, _
                                "var_name", T_NAME.Text.Trim, _
                                "var_desc", T_DESC.Text.Trim, _
                                "var_term_type", T_TERM_TYPE.Text.Trim, _
                                "var_create", UID, _
                                "dat_create", Now, _
                                "tin_inactive", If(K_INA.Checked, 1, 0))
                    MyLog(ModuleType.School_Program_Type, ActionType.Insert, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.save, "Program Type", T_ID.Text.Trim)
                    ' The new row is appended locally instead of reloading, then selected and
                    ' scrolled into view.
                    DGV.Rows.Add({T_ID.Text.Trim, T_NAME.Text.Trim, T_DESC.Text.Trim, T_TERM_TYPE.Text.Trim, K_INA.Checked})
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    ' Commits the cell being edited so its value reaches the row, and through
                    ' CellValueChanged reaches Ls, before validation.
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' Every non-new grid row, not only the edited ones, must have a name; the
                        ' first empty name cell is selected.
                        Dim NullRow = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow And NullOK(r.Cells(1).Value).Trim = "" Select r.Cells(1)).FirstOrDefault()
                        If Not IsNothing(NullRow) Then
                            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Required)
                            DGV.CurrentCell = NullRow
                            DGV.Focus() : Exit Sub
                        Else
                            ' Names are grouped case-insensitively and empty ones ignored; rows
                            ' named Math and math form a group of two and trigger the prompt,
                            ' which the user may still accept.
                            Dim Duplicate = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault()
                            If Not IsNothing(Duplicate) Then
                                If MsgBox("The program type name: '" & Duplicate.Name.ItemId & "' is already existed." & vbNewLine _
                                              & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                                    DGV.Focus()
                                    ' Selects the last row with the duplicated name.
                                    DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows Where LCase(r.Cells(1).Value) = Duplicate.Name.ItemId Select r.Cells(1)).LastOrDefault
                                    Exit Sub
                                End If
                            End If

                            ' Loads the ids of term types with tin_inactive 0 and keys the table
                            ' on its first column so Rows.Find can test membership. An edited row
                            ' whose term type code is not found, such as one pointing to an
                            ' inactive type, blocks the save.
                            Dim InactiveTermType = GetTable("sch_term_type", "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
                            InactiveTermType.PrimaryKey = {InactiveTermType.Columns(0)}
                            Dim TermTypeNull = (From r As DataGridViewRow In Ls Where Not r.IsNewRow And IsNothing(InactiveTermType.Rows.Find(r.Cells(3).Value)) Select r.Cells(3)).FirstOrDefault()
                            If Not IsNothing(TermTypeNull) Then
                                Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, "Term Type")
                                DGV.CurrentCell = TermTypeNull
                                Exit Sub
                            End If

                            ' Rebuilds the adapter's table from Ls alone. AcceptChanges makes the
                            ' added rows Unchanged, then SetModified marks each Modified, so
                            ' Update sends UPDATE statements built by the command builder. Without
                            ' these steps the rows would go out as inserts, or nothing would be
                            ' sent.
                            Ds.Tables(0).Rows.Clear()
                            Ls.ForEach(Sub(r As DataGridViewRow) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value))
                            Ds.Tables(0).AcceptChanges()
                            Ds.Tables(0).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r As DataRow) r.SetModified())
                            Dim Cmd As New MySqlCommandBuilder(Da(0))
                            Da(0).Update(Ds.Tables(0))
                            ' The saved IDs are joined for the log and message, e.g. P1, P3.
                            Dim Str = (From r As DataGridViewRow In Ls Select r.Cells(0).Value).ToArray
                            MyLog(ModuleType.School_Program_Type, ActionType.Update, String.Join(", ", Str))
                            Loading_Message(MSG_TYPE.Information, MSG_KEY.Update, "program type", String.Join(", ", Str))
                        End If
                    End If
                End If
                ' Only the update path empties Ls; after an insert, pending grid edits stay in Ls
                ' and keep Edited True on the next line.
                If T_ID.Text.Trim = "" Then Ls.Clear()
                ClearCtrl({T_ID, T_NAME, T_DESC, T_TERM_TYPE, T_TERM_TYPE_NAME, K_INA}, True)
                Edited = Ls.Count > 0
            Catch ex As Exception
                ' Any error is shown to the user; Ls and the fields are left as they were, so the
                ' save can be retried.
                Loading_Message(MSG_TYPE.Critical, MSG_KEY.ErrSys, ex.Message)
            End Try

        ElseIf sender Is M_DUP Then
            ' Copies the selected row into the entry fields and selects the ID for a new one to be
            ' typed; Edited is set by hand because these text changes happen without focus.
            If MyPermission(FrmRep.None, Permission.Write, UCase(Me.Name)) Then Exit Sub
            DGV.EndEdit()
            If Not IsNothing(DGV.CurrentCell) Then
                Dim DrSele As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(DrSele.Cells(0).Value)
                T_NAME.Text = NullOK(DrSele.Cells(1).Value)
                T_DESC.Text = NullOK(DrSele.Cells(2).Value)
                T_TERM_TYPE.Text = NullOK(DrSele.Cells(3).Value)
                K_INA.Checked = ToBoolean(DrSele.Cells(4).Value)
                T_ID.Focus() : T_ID.SelectAll()
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            ' Opens the upload form for the current row's ID, then refreshes the attachment
            ' indicator on M_ATTACH for the folder SCH_PROG_TYPE plus that ID.
            If Not IsNothing(DGV.CurrentCell) Then
                Dim DrSele As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(DrSele) Then
                    Dim ff = New MT.MT_UPLOAD
                    With ff
                        .Param.Add("SCH_PROG_TYPE")
                        .Param.Add(CStr(DrSele.Cells(0).Value))
                        .ShowDialog()
                        MyAttachFile("SCH_PROG_TYPE\" & NullOK(DrSele.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.None, Permission.Void, UCase(Me.Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' Uses the ID of the first selected row; SysInUsed is checked before asking, so a
                ' program type still in use stops here.
                Dim Str As String = CStr((From r As DataGridViewRow In DGV.SelectedRows Select r.Cells(0).Value).FirstOrDefault())
                If SysInUsed("SCH_PROG_TYPE", Str) Then Exit Sub
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.ConfirmDelete, "Program Type", Str) Then
                    '----Delete.
                    DeleteTable("sch_prog_type", "var_id", "=", Str)
                    MyLog(ModuleType.School_Program_Type, ActionType.Delete, Str)
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Delete, "Program Type", Str)
                    DGV.SelectedRows.Cast(Of DataGridViewRow)().ToList().ForEach(Sub(r As DataGridViewRow) DGV.Rows.Remove(r))
                    ClearCtrl({T_ID, T_NAME, T_DESC, T_TERM_TYPE, T_TERM_TYPE_NAME, K_INA}, True)
                    ' Drops pending edits for the deleted ID from Ls so a later update save does
                    ' not write it back.
                    Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = Str)
                    Edited = Ls.Count > 0
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            Dim FIE As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPOT, IE.SYS_IE.FORM_NAME.Program_Type, "program type")
            FIE.Text = "Program Type"
            With FIE
                ' Reloads only when the import dialog reports OK.
                If .ShowDialog = DialogResult.OK Then
                    Loading()
                End If
            End With
        ElseIf sender Is M_EXPORT Then
            Dim FIE As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.Program_Type, "program type")
            FIE.Text = "Program Type"
            With FIE
                .ShowDialog()
            End With
        ElseIf sender Is MS_CLOSE Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The Delete key goes through the same permission check and confirmation as the menu item.
    ''' </summary>
    Sub GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub

    ''' <summary>
    ''' Each edited cell records its row in Ls, once per ID: the first change adds the row itself,
    ''' and later changes to a row with the same ID copy cells 1 to 4 into the stored row. Header
    ''' cells, with index -1, are ignored.
    ''' </summary>
    Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        With e
            If Not .RowIndex = -1 And Not .ColumnIndex = -1 Then
                '------Get any rows in the list having the same values with the new row.
                Dim Add = Ls.Find(Function(r) r.Cells(0).Value = DGV(0, .RowIndex).Value)
                '------If there is no any rows in the list, add the new row.
                If IsNothing(Add) Then
                    Ls.Add(DGV.Rows(.RowIndex))
                Else
                    '------Otherwise, replace its values with the new row values.
                    Dim Dr = DGV.Rows(.RowIndex)
                    With Add
                        .Cells(1).Value = Dr.Cells(1).Value '-----Program Type name.
                        .Cells(2).Value = Dr.Cells(2).Value '-----Description.
                        .Cells(3).Value = Dr.Cells(3).Value '-----Term Type.
                        .Cells(4).Value = Dr.Cells(4).Value '-----Inactive.
                    End With
                End If
                Edited = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Pages by T_Page. First jumps to 1 unless it is already there, previous works only above page
    ''' 1, next works from any positive page, and the remaining button goes to the last page. On
    ''' page 3, previous sets T_Page to 2 before reloading, so the new value is passed.
    ''' </summary>
    Sub GridView_Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_F.Click, B_L.Click, B_N.Click, B_P.Click
        If sender Is B_F Then
            If Not Val(T_Page.Text) = 1 Then T_Page.Text = 1 : Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then T_Page.Text = Val(T_Page.Text) - 1 : Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then T_Page.Text = Val(T_Page.Text) + 1 : Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
        Else
            Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub

    ''' <summary>
    ''' Only changes made while the box has focus count as edits, so filling or clearing fields from
    ''' code leaves Edited alone.
    ''' </summary>
    Sub T_ID_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles T_ID.TextChanged, T_DESC.TextChanged, T_NAME.TextChanged
        If sender.Focused Then Edited = True
    End Sub

    ''' <summary>
    ''' Enter in the term type box opens an embedded lookup grid just below the box, stretched to
    ''' the grid's right edge and filled by the term type procedure, with the typed text as filter.
    ''' </summary>
    Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_TERM_TYPE.KeyPress
        Try
            If e.KeyChar = ChrW(13) Then
                If sender Is T_ID Then
                    Loading()
                    T_ID.Clear()
                Else
                    '------TEMP FORM 
                    Dim SHOW As New SHOW
                    ' TopLevel False lets the popup be added as a child control;
                    ' DoubleClick_KeyPress later finds it under the name SHOW.
                    SHOW.TopLevel = False
                    SHOW.Pro_TextBox = sender
                    SHOW.Anchor = AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    SHOW.Location = New Point(sender.Left, sender.bottom - 1)
                    SHOW.Width = DGV.Right - sender.Left

                    With SHOW
                        Dim DGV = TryCast(.Controls("dgv"), CustomDataGridView)
                        ' Closing, double-clicking a row or pressing Enter in the popup all route
                        ' back to this form's handlers.
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                        If sender Is T_TERM_TYPE Then
                            CTRL = CTRL_KEYPRESS.T_TERM_TYPE
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_TYPE"
                            .Pro_Param.Add(T_TERM_TYPE.Text.Trim) : .Pro_Param.Add("TRUE")
                        End If

                        Me.Controls.Add(SHOW)
                        SHOW.BringToFront() : SHOW.Show() : SHOW.DGV.Focus()
                        ' No rows closes the popup with a warning; exactly one row is picked at
                        ' once without waiting for the user.
                        Select Case SHOW.DGV.RowCount
                            Case 0 ' - > Empty
                                SHOW.Close()
                                Loading_Message(MSG_TYPE.Warning, MSG_KEY.Empty)
                            Case 1 ' - > Only row. 
                                DoubleClick_KeyPress(DGV)
                        End Select

                    End With

                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.ErrSys, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Editing controls are reused between cells, so the handler is removed before it is added,
    ''' which keeps OnKeyDownCell from running more than once per key.
    ''' </summary>
    Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub

    ''' <summary>
    ''' F5 acts like the cell button; F12 opens the lookup popup for the term type code column. In
    ''' other columns except term type name and description, F12 moves to the first cell of the last
    ''' row; in those two it does nothing.
    ''' </summary>
    Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If (e.KeyCode = Keys.F5) Then
                BTN_GRID.PerformClick()
            ElseIf (e.KeyCode = Keys.F12) Then '----Open [Searching Form].
                '------TEMP FORM 
                Dim SHOW As New SHOW
                SHOW.TopLevel = False
                SHOW.Pro_TextBox = TXT_GRID
                SHOW.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right

                '------TEMP FORM 
                With SHOW

                    Dim TempGrid = TryCast(.Controls("dgv"), CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler TempGrid.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler TempGrid.KeyDown, AddressOf Temp_GridView_KeyDown

                    Dim Tag = TXT_GRID.Tag
                    If Tag = "Term Type Code" Then
                        CTRL = CTRL_KEYPRESS.T_TERM_TYPE_D
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_TYPE"
                        .Pro_Param.Add(TXT_GRID.Text.Trim) : .Pro_Param.Add("TRUE")
                    ElseIf Not Tag = "Term Type Name" And Not Tag = "Description" Then
                        If DGV.RowCount > 0 Then
                            DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0) : Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
                    ' ON POINT
                    Me.Controls.Add(SHOW)
                    ' Places the popup beside the current cell. A cell in the lower half gets the
                    ' space from the grid top down to the cell; otherwise the popup fills from the
                    ' cell bottom to the grid bottom. With a grid 400 high and a cell at Y 300,
                    ' the popup is 300 high at the grid top.
                    Dim CellRect = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                    If CellRect.Y > DGV.Height / 2 Then .Size = New Drawing.Size(DGV.Width - CellRect.Left, CellRect.Y) : .Location = New Point(CellRect.X + DGV.Left, 0 + DGV.Top)
                    If CellRect.Y <= DGV.Height / 2 Then .Size = New Drawing.Size(DGV.Width - CellRect.Left, DGV.Height - CellRect.Bottom + 1) : .Location = New Point(CellRect.X + DGV.Left, CellRect.Y + CellRect.Height - 1 + DGV.Top)

                    .BringToFront() : SHOW.Show() : .DGV.Focus()
                    Select Case .DGV.RowCount
                        Case 0 ' - > Empty
                            .Close() : Loading_Message(MSG_TYPE.Warning, MSG_KEY.Empty)
                        Case 1 ' - > Only row. 
                            DoubleClick_KeyPress(TempGrid)
                    End Select
                    '---------END - POINT Form---------
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.ErrSys, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Ignores header clicks with index -1 and takes the selected row as the choice.
    ''' </summary>
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        With e
            If Not .RowIndex = -1 And Not .ColumnIndex = -1 Then
                DoubleClick_KeyPress(sender)
            End If
        End With
    End Sub

    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Returns focus to the term type box when the popup served it, otherwise to the grid.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_TERM_TYPE
                T_TERM_TYPE.Focus()
            Case Else
                DGV.Focus() : DGV.Select()
        End Select
    End Sub
    ''' <summary>
    ''' Copies the popup's first selected row to the target named by CTRL. The box path gets both
    ''' code and name; the grid path gets only the code, in the Term Type Code cell of the current
    ''' row. Closing the popup then runs Temp_Form_Closing.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim TempForm As Form = TryCast(Me.Controls("SHOW"), Form)  'TEMP Form.
        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView) 'TEMP GRID
        If DGV.SelectedRows.Count > 0 Then
            Dim DrSele As DataGridViewRow = DGV.SelectedRows(0)
            Select Case CTRL

                Case CTRL_KEYPRESS.T_TERM_TYPE
                    Me.T_TERM_TYPE.Text = DrSele.Cells(0).Value '----ID
                    Me.T_TERM_TYPE_NAME.Text = DrSele.Cells(1).Value '----Name.
                    TempForm.Close()
                Case CTRL_KEYPRESS.T_TERM_TYPE_D
                    Dim DR = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    DR.Cells("Term Type Code").Value = DrSele.Cells(0).Value
                    TempForm.Close()
            End Select
        End If
    End Sub
    Sub K_INACTIVE_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub

    ''' <summary>
    ''' Yes runs the save; if Edited is still True afterwards, because validation stopped it or
    ''' edits remain in Ls, the close is cancelled.
    ''' </summary>
    Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    Sub MT_LOC_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        MyIcon(Me)
    End Sub
    ''' <summary>
    ''' Moving to a row refreshes the attachment indicator for that row's ID.
    ''' </summary>
    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        With e
            If Not .RowIndex = -1 And Not .ColumnIndex = -1 Then
                Dim DR = DGV.Rows(.RowIndex)
                MyAttachFile("SCH_PROG_TYPE\" & NullOK(DR.Cells(0).Value), "", M_ATTACH)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Opens a modal picker with the typed code as filter and fills both code and name on OK.
    ''' </summary>
    Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_TERM_TYPE.Click
        Try
            If sender Is B_TERM_TYPE Then
                Dim F = New DIALOG
                With F
                    .Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_TYPE"
                    .Pro_Param.Add(T_TERM_TYPE.Text.Trim) : .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim DRSe = .dgv.SelectedRows(0)
                        Me.T_TERM_TYPE.Text = DRSe.Cells(0).Value
                        Me.T_TERM_TYPE_NAME.Text = DRSe.Cells(1).Value
                    End If
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.ErrSys, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Commits the current edit. For the term type code column, it opens the picker with the cell's
    ''' code and writes the chosen code back into the cell, and CellValueChanged then records that
    ''' change in Ls.
    ''' </summary>
    Sub ButtonInGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        Try
            DGV.EndEdit()
            DGV.Select()
            Dim DrEdit As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Term Type Code"

                    With New DIALOG
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_TYPE"
                        .Pro_Param.Add(DrEdit.Cells("Term Type Code").Value) : .Pro_Param.Add("TRUE")
                        If .ShowDialog = DialogResult.OK Then
                            Dim DRSele = .dgv.SelectedRows(0)
                            DrEdit.Cells("Term Type Code").Value = DRSele.Cells(0).Value
                        End If
                    End With


            End Select
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.ErrSys, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Tells the shared popup handlers whether the lookup came from the term type box or from the
    ''' term type code cell in the grid.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_TERM_TYPE
        T_TERM_TYPE_D
    End Enum
End Class
