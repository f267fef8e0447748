' Maintains optional field definitions, shown in a grid loaded by a stored procedure that receives
' the form's Tag, with an entry panel for adding one new field. Save works in two modes: with a
' name typed in the panel it inserts one row under the next id; with the name box empty it writes
' back the grid rows that CellValueChanged collected in Ls, through the first data adapter. The
' Tag also decides whether the item, employee, customer and vendor flags come from checkboxes or
' are fixed by the form. The Edited flag drives the save prompts on New and on closing. Buttons on
' the Type and Parent Type cells open an embedded SHOW picker, and CTRL tells DoubleClick_KeyPress
' which column the picked value goes into.
Imports CustomClass
Imports CustomClass.CustomModule
Imports IE
Imports System.ComponentModel

Public Class MT_OPT
    ''' <summary>
    ''' Set in the Load handler from the form's Tag; on save, a hidden flag checkbox is replaced by
    ''' the matching value here.
    ''' </summary>
    Private BOOL_CUS, BOOL_ITE, BOOL_EMP, BOOL_VEN, BOOL_CLA As Boolean
    ''' <summary>
    ''' Records which column the open picker fills; set in BTN_GRID_Click, read by
    ''' DoubleClick_KeyPress and Temp_Form_Closing.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' True while grid edits are pending in Ls or panel values were copied by M_DUP; checked before
    ''' New and before closing.
    ''' </summary>
    Private Edited As Boolean
    Public Enum CTRL_KEYPRESS
        T_ID = 0
        T_TYPE = 1
        T_PARENT_TYPE = 2
    End Enum

    ''' <summary>
    ''' Builds 12 columns, the last six as checkboxes; Type and Parent Type are read-only in the
    ''' grid, so they change only through the picker button.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' The grid's attached button is held WithEvents so its clicks reach BTN_GRID_Click.
        BTN_GRID = DGV.att_Button
        GridHeader(DGV, {"Field ID", "Field Name", "Type", "Parent Type", "Description", "Sort Order", "Item", "Employee", "Customer", "Vendor", "Required", "Inactive"}, {10, 20, 10, 10, 10, 20, 10, 10, 10, 10, 10, 10}, {"Item", "Employee", "Customer", "Vendor", "Required", "Inactive"}, {ColumnType.CHECK, ColumnType.CHECK, ColumnType.CHECK, ColumnType.CHECK, ColumnType.CHECK, ColumnType.CHECK})
        GridCellReadOnly(True, DGV, "Field ID", "Type", "Parent Type")
        DGV.Columns("Field ID").Visible = False
        DGV.IsNumberIntegerIndex = {5}
        DGV.IsNumberIntegerFormatIndex = {"N0"}
        ' Da(0) is the adapter for dorvolio_mt_of (keyed by int_id) and is the one used by the
        ' grid save; Ds.Tables(0) serves as its staging table.
        Da = MySqlDataAdapter({"dorvolio_mt_of", "dorvolio_mt_of_list"}, "MT_OPT", {"int_id = @int_id", "int_id = @int_id AND int_line = @int_line"}, Ds)
        Ls = New List(Of DataGridViewRow)
    End Sub

    ''' <summary>
    ''' Rows are added positionally from ItemArray, so the procedure's columns must come in the
    ''' grid's 12-column order; clearing first keeps a reload, such as after import, from
    ''' duplicating rows.
    ''' </summary>
    Public Sub Loading()
        Dim DT As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_OF_1", "P1", Tag)
        DGV.Rows.Clear()
        DT.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) DGV.Rows.Add(r.ItemArray))
    End Sub

    Sub T_Id_KeyPress(sender As Object, e As KeyPressEventArgs)
        If e.KeyChar = Chr(Keys.Enter) Then Call Loading()
    End Sub

    ''' <summary>
    ''' Returns True to block the save: empty name, no type, PARENT LIST without a parent type, or a
    ''' duplicate name the user declines; falling through returns the default False.
    ''' </summary>
    Public Function Permission_Save() As Boolean
        If T_NAME.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.Information, MSG_KEY.Invalid_Input)
            T_NAME.Focus() : Permission_Save = True : Exit Function
        ElseIf C_TYPE.SelectedIndex < 0 Then
            Loading_Message(MSG_TYPE.Information, MSG_KEY.Pls_Select, "Type")
            C_TYPE.Focus() : Permission_Save = True : Exit Function
        ElseIf C_TYPE.SelectedItem = "PARENT LIST" AndAlso C_P_TYPE.SelectedIndex < 0 Then
            Loading_Message(MSG_TYPE.Information, MSG_KEY.Pls_Select, "Parent Type") : C_P_TYPE.Focus() : Permission_Save = True : Exit Function
        ElseIf Exist("dorvolio_mt_of", "int_id", {"var_name", "=", T_NAME.Text.Trim()}, {"Field Name", T_NAME.Text.Trim()}, False) Then
            If MsgBox("The Field Name: '" & T_NAME.Text.Trim() & "' is already existed." & vbNewLine & "Do you want to continue to save this Name?", vbYesNo + vbQuestion + vbDefaultButton2, AppMsg) = vbNo Then T_NAME.Focus() : Permission_Save = True : Exit Function
        End If
    End Function

    ''' <summary>
    ''' One handler serves every menu item and branches on which item raised the click.
    ''' </summary>
    Private Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_CLOSE.Click, M_EXPORT.Click, M_IMPORT.Click, M_ATTACH.Click, M_DUP.Click
        If sender Is M_NEW Then
            ' MyPermission returning True means the action is refused, so each branch exits on
            ' True.
            If MyPermission(FrmRep.None, Permission.W, UCase(Name)) Then Exit Sub
            ' Commits a pending cell edit first so CellValueChanged can record it before Edited is
            ' checked.
            DGV.EndEdit()
            If Edited = True Then
                Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg)
                    Case vbCancel : Exit Sub
                    ' Yes runs the save branch, which clears the panel itself.
                    Case vbYes : Me.M_SAVE.PerformClick()
                    Case vbNo
                        Edited = False
                        ClearCtrl({T_NAME, T_DESC, T_SORT, K_ITE, K_EMP, K_CUS, K_VEN, K_REQ, K_INA, C_TYPE}, True)
                        Ls.Clear()
                End Select
            Else
                ClearCtrl({T_NAME, T_DESC, T_SORT, K_ITE, K_EMP, K_CUS, K_VEN, K_REQ, K_INA, C_TYPE}, True)
                Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                If MyPermission(FrmRep.None, Permission.W, UCase(Me.Name)) Then Exit Sub
                ' A typed name selects insert mode; an empty name selects the bulk update of
                ' edited grid rows.
                If T_NAME.Text.Trim <> "" Then
                    If Permission_Save() = True Then Exit Sub
                    ' Example: with Tag "MT_OPT_VEN" all four flag boxes are hidden and only
                    ' BOOL_VEN is True, so the new field saves with vendor 1 and item, employee
                    ' and customer 0.
                    Dim d_cus As Boolean = If(K_CUS.Visible = False, BOOL_CUS, K_CUS.Checked)
                    Dim d_emp As Boolean = If(K_EMP.Visible = False, BOOL_EMP, K_EMP.Checked)
                    Dim d_ven As Boolean = If(K_VEN.Visible = False, BOOL_VEN, K_VEN.Checked)
                    Dim d_ite As Boolean = If(K_ITE.Visible = False, BOOL_ITE, K_ITE.Checked)
                    ' Next id is MAX(int_id)+1, read in a separate query before the insert; an
                    ' empty table gives 0+1 = 1.
                    Dim _id As Integer = GetTable("dorvolio_mt_of o", "COALESCE(MAX(o.int_id),0) + 1 AS 'D'")(0)(0)
                    Call InsertTable("dorvolio_mt_of", "int_id", _id, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "var_type", C_TYPE.SelectedItem, "var_par_type", C_P_TYPE.SelectedItem, "int_sort", ToDouble(T_SORT.Text.Trim), "tin_ven", If(d_ven = True, 1, 0), "tin_cus", If(d_cus = True, 1, 0), "tin_emp", If(d_emp = True, 1, 0), "tin_item", If(d_ite = True, 1, 0), "tin_req", If(K_REQ.Checked = True, 1, 0), "tin_inactive", If(K_INA.Checked = True, 1, 0))
                    MyLog(ModuleType.MT_OPT, ActionType.Add, _id)
                    Loading_Message(MSG_TYPE.Success, MSG_KEY.Successfully_Saved, "Field Name", T_NAME.Text.Trim)
                    ' The appended row repeats the inserted values in grid column order, so no
                    ' reload is needed; the grid then scrolls to it.
                    DGV.Rows.Add(_id, T_NAME.Text.Trim, C_TYPE.SelectedItem, C_P_TYPE.SelectedItem, T_DESC.Text.Trim, ToDouble(T_SORT.Text.Trim), d_ite, d_emp, d_cus, d_ven, K_REQ.Checked, K_INA.Checked)
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(1) : DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' Any non-new row with a blank name, edited or not, stops the save and
                        ' moves the cursor to that cell.
                        Dim c_cel As DataGridViewCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.IsNewRow = False And NullOK(r.Cells(1).Value).Trim = "").Select(Function(r) r.Cells(1)).FirstOrDefault
                        If IsNothing(c_cel) = False Then
                            Loading_Message(MSG_TYPE.Information, MSG_KEY.Invalid_Input)
                            DGV.CurrentCell = c_cel : DGV.Focus() : Exit Sub
                        End If
                        ' Groups all grid rows by lower-cased name, so "Color" and "color" count
                        ' as duplicates; only the first duplicated non-empty name is asked about.
                        Dim r_Id = DGV.Rows.Cast(Of DataGridViewRow).AsEnumerable.Where(Function(r) r.IsNewRow = False).GroupBy(Function(r) New With {Key .ItemId = LCase(r.Cells(1).Value)}, Function(r) r, Function(Name, NameGroup) New With {Name, NameGroup}).Where(Function(c) c.NameGroup.Count > 1 And c.Name.ItemId <> "").FirstOrDefault
                        If IsNothing(r_Id) = False Then
                            If MsgBox("The Field Name: '" & r_Id.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this Field Name?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then
                                DGV.Focus() : DGV.CurrentCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) LCase(r.Cells(1).Value) = r_Id.Name.ItemId).Select(Function(r) r.Cells(1)).LastOrDefault : Exit Sub
                            End If
                        End If
                        ' The staging table is rebuilt from Ls in grid column order; AcceptChanges
                        ' then SetModified marks each row as modified, so Update sends updates
                        ' rather than inserts.
                        Ds.Tables(0).Rows.Clear()
                        Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, r.Cells(5).Value, r.Cells(6).Value, r.Cells(7).Value, r.Cells(8).Value, r.Cells(9).Value, r.Cells(10).Value, r.Cells(11).Value))
                        Ds.Tables(0).AcceptChanges() : Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
                        ' The command builder supplies the update command that Da(0) needs.
                        Dim cb As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0)) : Da(0).Update(Ds.Tables(0))
                        ' The log and message list the edited rows' field names, not their ids.
                        Dim id As Object() = Ls.Select(Function(r) r.Cells(1).Value).ToArray
                        MyLog(ModuleType.MT_OPT, ActionType.Edit, String.Join(", ", id))
                        Loading_Message(MSG_TYPE.Success, MSG_KEY.Successfully_Updated, "Field Name", String.Join(", ", id))
                    End If
                End If
                ' Ls is emptied only after a grid save; after an insert pending grid edits stay in
                ' Ls and Edited stays True.
                If T_NAME.Text.Trim = "" Then Ls.Clear()
                ClearCtrl({T_NAME, T_DESC, T_SORT, K_ITE, K_EMP, K_CUS, K_VEN, K_REQ, K_INA, C_TYPE}, True)
                Edited = Ls.Count > 0
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Customize, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            ' Copies the current row into the panel, so the next save inserts a new field with
            ' those values under a new id.
            If MyPermission(FrmRep.None, Permission.W, UCase(Name)) Then Exit Sub
            If IsNothing(DGV.CurrentCell) = False Then
                Dim R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_NAME.Text = NullOK(R.Cells(1).Value)
                C_TYPE.SelectedItem = NullOK(R.Cells(2).Value)
                C_P_TYPE.SelectedItem = NullOK(R.Cells(3).Value)
                T_DESC.Text = NullOK(R.Cells(4).Value)
                T_SORT.Text = NullOK(R.Cells(5).Value)
                K_ITE.Checked = ToBoolean(R.Cells(6).Value)
                K_EMP.Checked = ToBoolean(R.Cells(7).Value)
                K_CUS.Checked = ToBoolean(R.Cells(8).Value)
                K_VEN.Checked = ToBoolean(R.Cells(9).Value)
                K_REQ.Checked = ToBoolean(R.Cells(10).Value)
                K_INA.Checked = ToBoolean(R.Cells(11).Value)
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            ' Opens the upload dialog with the form key and the current row's field id.
            If IsNothing(DGV.CurrentCell) = False Then
                Dim R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If IsNothing(R) = False Then
                    Dim f As New MT_UPLOAD : With f
                        .Param.Add("MT_OPT")
                        .Param.Add(R.Cells(0).Value)
                        .ShowDialog()
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.None, Permission.Delete, UCase(Me.Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' The id and name come from the first selected row.
                Dim pk As String = DGV.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) NullOK(r.Cells(0).Value)).FirstOrDefault
                Dim key As String = DGV.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) NullOK(r.Cells(1).Value)).FirstOrDefault
                ' SysInUsed returning True stops the delete.
                If SysInUsed("MT_OPT", pk) = True Then Exit Sub
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.Delete, "Field Name", key) = True Then
                    ' Removes the field row and its list rows under the same id.
                    DeleteTable("dorvolio_mt_of", "int_id", "=", pk)
                    DeleteTable("dorvolio_mt_of_list", "int_id", "=", pk)
                    MyLog(ModuleType.MT_OPT, ActionType.Delete, pk)
                    Loading_Message(MSG_TYPE.Success, MSG_KEY.Successfully_Deleted, "Field Name", key)
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                    ClearCtrl({T_NAME, T_DESC, T_SORT, K_ITE, K_EMP, K_CUS, K_VEN, K_REQ, K_INA, C_TYPE}, True)
                    ' Drops pending edits for the deleted id so a later grid save does not update
                    ' a removed row.
                    Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = pk) : Edited = Ls.Count > 0
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            If MyPermission(FrmRep.None, Permission.Import, UCase(Me.Name)) Then Exit Sub
            Dim f As New SYS_IE(SYS_IE.IMP_EXP.Import_, SYS_IE.FORM_NAME.MT_OPT, "Optional Field") : f.Text = "Optional Field"
            ' Only a dialog result of OK reloads the grid.
            If f.ShowDialog = Windows.Forms.DialogResult.OK Then Loading()
        ElseIf sender Is M_EXPORT Then
            If MyPermission(FrmRep.None, Permission.Export, UCase(Me.Name)) Then Exit Sub
            Dim f As New SYS_IE(SYS_IE.IMP_EXP.Export_, SYS_IE.FORM_NAME.MT_OPT, "Optional Field") : f.Text = "Optional Field" : f.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        ' Routes the Delete key through the menu delete, so the same permission and confirmation
        ' apply.
        If e.KeyCode = Keys.Delete Then Me.M_DELETE.PerformClick()
    End Sub
    ''' <summary>
    ''' Rows edited in the grid, matched by the Field ID in column 0; this is the input to the grid
    ''' save.
    ''' </summary>
    Private Ls As List(Of DataGridViewRow)
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter, Ds As DataSet
    ''' <summary>
    ''' The first change in a row adds it to Ls; a later change finds it by Field ID and copies
    ''' columns 1 to 4 into the stored entry.
    ''' </summary>
    Public Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' Header events carry index -1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim z = Ls.Find(Function(r) r.Cells(0).Value = DGV.Item(0, e.RowIndex).Value)
            If IsNothing(z) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            Else
                Dim R As DataGridViewRow = DGV.Rows(e.RowIndex) : With z
                    .Cells(1).Value = R.Cells(1).Value
                    .Cells(2).Value = R.Cells(2).Value
                    .Cells(3).Value = R.Cells(3).Value
                    .Cells(4).Value = R.Cells(4).Value
                End With
            End If
            Edited = True
        End If
    End Sub

    ''' <summary>
    ''' Commits the current cell edit, then prompts if changes are pending; No closes and discards
    ''' them.
    ''' </summary>
    Public Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited = True Then
            Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg)
                ' If the save was blocked or failed and Edited is still True, closing is
                ' cancelled.
                Case vbYes : Me.M_SAVE.PerformClick() : If Edited = True Then e.Cancel = True
                Case vbCancel : e.Cancel = True
            End Select
        End If
    End Sub

    Public Sub MT_PRI_COD_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me) : MyOverFlowMenuStrip(MAIN)
        ' All flags reset first; a Tag not listed below leaves all four checkboxes visible and
        ' used directly on save.
        BOOL_CLA = False : BOOL_CUS = False : BOOL_EMP = False : BOOL_ITE = False : BOOL_VEN = False
        ' Each known Tag fixes one flag to True and hides all four flag checkboxes and grid
        ' columns.
        Select Case Tag
            Case "MT_OPT_VEN"
                BOOL_VEN = True : K_CUS.Visible = False : K_VEN.Visible = False : K_ITE.Visible = False : K_EMP.Visible = False
                DGV.Columns("Item").Visible = False : DGV.Columns("Employee").Visible = False : DGV.Columns("Customer").Visible = False : DGV.Columns("Vendor").Visible = False
            Case "MT_OPT_CUS"
                BOOL_CUS = True : K_CUS.Visible = False : K_VEN.Visible = False : K_ITE.Visible = False : K_EMP.Visible = False
                DGV.Columns("Item").Visible = False : DGV.Columns("Employee").Visible = False : DGV.Columns("Customer").Visible = False : DGV.Columns("Vendor").Visible = False
            Case "MT_OPT_EMP"
                BOOL_EMP = True : K_CUS.Visible = False : K_VEN.Visible = False : K_ITE.Visible = False : K_EMP.Visible = False
                DGV.Columns("Item").Visible = False : DGV.Columns("Employee").Visible = False : DGV.Columns("Customer").Visible = False : DGV.Columns("Vendor").Visible = False
            Case "MT_OPT_ITE"
                BOOL_ITE = True : K_CUS.Visible = False : K_VEN.Visible = False : K_ITE.Visible = False : K_EMP.Visible = False
                DGV.Columns("Item").Visible = False : DGV.Columns("Employee").Visible = False : DGV.Columns("Customer").Visible = False : DGV.Columns("Vendor").Visible = False
            Case "MT_OPT_CLA"
                BOOL_CLA = True : K_CUS.Visible = False : K_VEN.Visible = False : K_ITE.Visible = False : K_EMP.Visible = False
                DGV.Columns("Item").Visible = False : DGV.Columns("Employee").Visible = False : DGV.Columns("Customer").Visible = False : DGV.Columns("Vendor").Visible = False
        End Select
        Call Loading()
    End Sub

    Sub MyKeyPress(sender As Object, e As KeyPressEventArgs) Handles T_SORT.KeyPress
        ' Keystrokes in the sort box are filtered by DoubleInput.
        DoubleInput(e, sender)
    End Sub

    Sub MyMouseDown(sender As Object, e As MouseEventArgs) Handles T_SORT.MouseDown
        Dim TXT As TextBox = TryCast(sender, TextBox)
        ' A zero value is cleared so typing starts fresh; any other value is shown through ToDFNum
        ' and selected.
        If ToDouble(TXT.Text, 2) = 0 Then
            TXT.Clear()
        Else
            TXT.Text = (ToDFNum(TXT.Text)) : TXT.SelectAll()
        End If
    End Sub

    Sub MyLeave(sender As Object, e As EventArgs) Handles T_SORT.Leave
        Dim TXT As TextBox = TryCast(sender, TextBox)
        ' On leaving, the sort box is reformatted with 0 decimals.
        TXT.Text = ToDoubleFormat(TXT.Text, 0)
    End Sub

    ''' <summary>
    ''' Chooses the cell button: Field Name gets an add button only when Type is LIST, Type always
    ''' gets a search button, and Parent Type gets one only when Type is PARENT LIST.
    ''' </summary>
    Private Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex >= 0 And e.ColumnIndex = 1 Then
            Dim Value As String = DGV.Rows(e.RowIndex).Cells(2).Value
            If Value = "LIST" Then
                ' The image is loaded from the application folder on each entry, so a missing file
                ' raises an exception here.
                DGV.ShowButtonImage = Image.FromFile(IO.Path.Combine(Application.StartupPath, "File", "IMG", "ADD.PNG"))
                DGV.ShowButton = True : DGV.ShowButtonIndex = {1}
            Else : DGV.ShowButton = False
            End If
        ElseIf e.RowIndex >= 0 And e.ColumnIndex = 2 Then
            DGV.ShowButtonImage = Image.FromFile(IO.Path.Combine(Application.StartupPath, "File", "IMG", "Search.PNG"))
            DGV.ShowButton = True : DGV.ShowButtonIndex = {2}
        ElseIf e.RowIndex >= 0 And e.ColumnIndex = 3 Then
            Dim Value As String = DGV.Rows(e.RowIndex).Cells(2).Value
            If Value = "PARENT LIST" Then
                DGV.ShowButtonImage = Image.FromFile(IO.Path.Combine(Application.StartupPath, "File", "IMG", "Search.PNG"))
                DGV.ShowButton = True : DGV.ShowButtonIndex = {3}
            Else : DGV.ShowButton = False
            End If
        Else : DGV.ShowButton = False
        End If
    End Sub

    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' BTN_GRID.Tag is compared with the column names Type, Parent Type and Field Name to choose
    ''' the action.
    ''' </summary>
    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Dim Tag As Object = BTN_GRID.Tag
            If Tag = "Type" OrElse Tag = "Parent Type" Then
                ' The picker is hosted as a child control of this form (TopLevel False), not as a
                ' separate window.
                Dim _Sub As SHOW = New SHOW With {
                    .TopLevel = False,
                    .Pro_TextBox = Nothing,
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                }
                ' This local DGV shadows the form's grid; Me.DGV is used below wherever the main
                ' grid is meant.
                Dim DGV As CustomDataGridView = TryCast(_Sub.Controls("dgv"), CustomDataGridView)
                AddHandler _Sub.FormClosing, AddressOf Temp_Form_Closing
                AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                Dim DT As New DataTable
                DT.Columns.Add("Type", GetType(String))
                If BTN_GRID.Tag = "Type" Then
                    ' The fixed type list; choosing PARENT LIST is what makes the Parent Type
                    ' button appear.
                    DT.Rows.Add("TEXT") : DT.Rows.Add("NUMBER") : DT.Rows.Add("DATE TIME") : DT.Rows.Add("DATE") : DT.Rows.Add("TIME")
                    DT.Rows.Add("LIST") : DT.Rows.Add("PARENT LIST")
                    CTRL = CTRL_KEYPRESS.T_TYPE
                Else
                    DT.Rows.Add("ITEM") : DT.Rows.Add("EMPLOYEE") : DT.Rows.Add("CUSTOMER") : DT.Rows.Add("VENDOR")
                    CTRL = CTRL_KEYPRESS.T_PARENT_TYPE
                End If
                _Sub.Pro_DT = DT
                _Sub.Pro_ProcedureName = NullOK(R.Cells("Type").Value)
                With _Sub
                    Me.Controls.Add(_Sub)
                    Dim Rect As Rectangle = Me.DGV.GetCellDisplayRectangle(Me.DGV.CurrentCell.ColumnIndex, Me.DGV.CurrentCell.RowIndex, False)
                    ' Example: a 100x22 cell gives a 200x220 picker, placed at the grid's top when
                    ' the cell is in the lower half of the grid, otherwise just below the cell.
                    If Rect.Y > Me.DGV.Height / 2 Then
                        .Size = New Size(Rect.Width * 2, Rect.Height * 10)
                        .Location = New Point(Rect.X + Me.DGV.Left, 0 + Me.DGV.Top)
                    Else
                        .Size = New Size(Rect.Width * 2, Rect.Height * 10)
                        .Location = New Point(Rect.X + Me.DGV.Left, Rect.Y + Rect.Height - 1 + Me.DGV.Top)
                    End If
                    .BringToFront() : .Show() : .DGV.Focus()
                    ' With no rows the picker closes; with exactly one row that row is picked at
                    ' once.
                    Select Case .DGV.RowCount
                        Case 0 : _Sub.Close() : Loading_Message(MSG_TYPE.Information, MSG_KEY.Not_Found)
                        Case 1 : Call DoubleClick_KeyPress(DGV, Me.DGV)
                    End Select
                End With
                ' Returns early so EndEdit and the main grid's Select do not take focus from the
                ' picker.
                Exit Sub
            ElseIf Tag = "Field Name" Then
                ' A Field Name click opens the value list editor for that row's field id.
                Dim OP_VAL As New MT_OPT_VAL(R.Cells(0).Value)
                OP_VAL.ShowDialog()
            End If
            DGV.EndEdit() : DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Customize, ex.Message)
        End Try
    End Sub
    Public Sub Temp_Form_Closing(ByVal sender As Object, e As FormClosingEventArgs)
        ' Focus returns to the main grid when the picker closes, except for T_ID.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
            Case Else : DGV.Focus()
        End Select
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then Call DoubleClick_KeyPress(sender, Me.DGV)
    End Sub
    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : Call DoubleClick_KeyPress(sender, Me.DGV)
        End Select
    End Sub

    ''' <summary>
    ''' Writes the picked value into the main grid's current row; the write raises CellValueChanged,
    ''' so the change is tracked in Ls and sets Edited.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object, DGV As DataGridView)
        ' Finds the picker by the control name "SHOW" among this form's controls.
        Dim _Sub As Form = TryCast(Controls("SHOW"), Form)
        Dim _dgv As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If _dgv.SelectedRows.Count > 0 Then
            Dim R As DataGridViewRow = _dgv.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_TYPE
                    Dim RD As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    RD.Cells("Type").Value = R.Cells(0).Value : _Sub.Close()
                Case CTRL_KEYPRESS.T_PARENT_TYPE
                    Dim RD As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    RD.Cells("Parent Type").Value = R.Cells(0).Value : _Sub.Close()
            End Select
        End If
    End Sub

    Private Sub C_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        ' On one line the Else runs both statements: any type other than PARENT LIST disables
        ' Parent Type and clears it, so the insert stores no parent type.
        If C_TYPE.SelectedItem = "PARENT LIST" Then C_P_TYPE.Enabled = True Else C_P_TYPE.Enabled = False : C_P_TYPE.SelectedIndex = -1
    End Sub
End Class
