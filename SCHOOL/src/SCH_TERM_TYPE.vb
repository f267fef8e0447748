' Maintains school term type records in a MySQL table through one form that has entry fields for a
' single new record and a paged grid for editing existing ones. When the ID box holds a code, Save
' validates the fields and inserts one row directly. When the ID box is empty, Save writes the
' grid rows collected in Ls back through a data adapter in one batch. The Edited flag is set by
' the grid and text handlers and read by New and FormClosing before anything is discarded. A
' button inside the grid opens a small child pop-up that lists accrue methods, and
' DoubleClick_KeyPress copies the chosen value back into the current grid row.
Imports MySql.Data.MySqlClient
Imports CustomClass
Public Class SCH_TERM_TYPE
    ''' <summary>
    ''' Tells DoubleClick_KeyPress which pop-up is open and so which cell to fill; it is set to
    ''' T_PERIOD just before the accrue method pop-up is shown.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Button supplied by the grid; its Click is handled by ButtonInGrid_Click, which reads its Tag
    ''' to pick the column.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' True while unsaved changes exist in the entry fields or the grid; New and FormClosing ask
    ''' before discarding when it is set.
    ''' </summary>
    Dim Edited As Boolean
    ''' <summary>
    ''' Da(0) and Ds.Tables(0) are used only by the batch update of grid edits in the Save handler.
    ''' </summary>
    Dim Da() As MySqlDataAdapter, Ds As DataSet
    ''' <summary>
    ''' Grid rows changed since the last batch save, one entry per term type code, maintained by
    ''' GridView_CellValueChanged.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        BTN_GRID = DGV.att_Button
        LoadSysType("SCH_TERM_TYPE", {COM_PERIOD}, {"SCH_PERIOD"})
        ' This column order fixes the cell indexes used everywhere below: 0 code, 1 name, 2 days,
        ' 3 terms, 4 description, 5 accrue method, 6 inactive.
        GridHeader(DGV, {"Term Type Code", "Term Type Name", "Number of Day", "Number of Term", "Description", "Accrue Method", "Inactive"}, {12, 25, 10, 10, 25, 10, 6}, {"Inactive"}, {ColumnType.CHECKBOX})
        ' The code column is the key that CellValueChanged uses to match rows in Ls. The accrue
        ' method column changes only through the pop-up button.
        GridCellReadOnly(True, DGV, {"Term Type Code", "Accrue Method"})
        ' Column 5 shows the grid button that raises BTN_GRID.Click.
        DGV.ShowButtonIndex = {5}
        ' Days and terms accept integers only and are displayed in N0 format, e.g. 1200 shows as
        ' 1,200.
        DGV.IsNumberIntegerIndex = {2, 3}
        DGV.IsNumberIntegerFormatIndex = {"N0", "N0"}
        Da = CustomModule.MySqlDataAdapter({"sch_term_type"}, "SCH_TERM_TYPE", {"var_id = @var_id"}, Ds)
        Loading()
        Ls = New List(Of DataGridViewRow)
    End Sub
    ''' <summary>
    ''' Reloads the grid through the stored procedure, passing the trimmed ID text and the literal
    ''' FALSE. Mode 2 of Pagination_GridView is used for this load, while the page buttons use modes
    ''' 3 and 4.
    ''' </summary>
    Sub Loading()
        Param = New List(Of Object)()
        Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_TYPE"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        Pagination_GridView(DGV, T_Page, L_Page, 2)
    End Sub
    ''' <summary>
    ''' Enter reloads the grid with the ID text as the filter, then clears the box so that a later
    ''' Save takes the grid-edit path.
    ''' </summary>
    Sub T_Id_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress
        If e.KeyChar = vbCr Then
            Loading()
            T_ID.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Returns True after focusing the offending field when the new record must not be saved.
    ''' Checks run only when an ID is typed; with an empty ID it returns False, and the Save handler
    ''' validates the grid instead. The name uniqueness check runs before the empty-name check.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            If Exist("sch_term_type", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"Term Type Code", T_ID.Text.Trim}) Then
                T_ID.Focus() : Return True
            End If
            If Exist("sch_term_type", "var_name", {"var_name", "=", T_NAME.Text.Trim}, {"Term Type Name", T_NAME.Text.Trim}) Then
                T_NAME.Focus() : Return True
            End If
            If T_NAME.Text.Trim = "" Then
                Loading_Message(MSG_TYPE.WARNING, MSG_KEY.EMPTY_NAME) : T_NAME.Focus() : Return True
            End If
            If ToDouble(T_NUM_DAY.Text.Trim, 0) <= 0 Then
                MsgBox("The number of day must be positive value.", vbExclamation, AppMsg) : T_NUM_DAY.Focus() : Return True
            End If
            If ToDouble(T_NUM_TERM.Text.Trim, 0) <= 0 Then
                MsgBox("The number of term must be positive value.", vbExclamation, AppMsg) : T_NUM_TERM.Focus() : Return True
            End If
            If InvalidComboBox(COM_PERIOD, {"Accrue Method"}) Then Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' A single handler serves every menu item and branches on the sender.
    ''' </summary>
    Sub MS_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MS_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_ATTACH.Click, M_DUP.Click, M_DELETE.Click, M_NEW.Click, M_SAVE.Click
        If sender Is M_NEW Then
            ' A True result from MyPermission ends the handler without any change.
            If MyPermission(FrmRep.SYS_TERM_TYPE, Permission.SAVE, UCase(Me.Name)) Then Exit Sub
            DGV.EndEdit()
            ' Yes runs the full Save path, which clears the fields itself. No discards the entry
            ' fields and the pending grid edits in Ls. Cancel leaves everything as it is.
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", vbYesNoCancel + vbQuestion, AppMsg)
                    Case vbYes
                        M_SAVE.PerformClick()
                    Case vbNo
                        Edited = False
                        ClearCtrl({T_ID, T_NAME, T_DESC, T_NUM_DAY, T_NUM_TERM, K_INA, COM_PERIOD}, True) : Ls.Clear()
                    Case Else
                        Exit Sub
                End Select
            Else
                ClearCtrl({T_ID, T_NAME, T_DESC, T_NUM_DAY, T_NUM_TERM, K_INA, COM_PERIOD}, True) : Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                ' The kind of permission checked depends on whether the ID box holds text, which
                ' also selects insert or batch edit below.
                If T_ID.Text.Trim <> "" Then
                    If MyPermission(FrmRep.SYS_TERM_TYPE, Permission.SAVE, UCase(Me.Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.SYS_TERM_TYPE, Permission.EDIT, UCase(Me.Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub
                If T_ID.Text.Trim <> "" Then
                    InsertTable("sch_term_type", {"var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", IIf(K_INA.Checked, 1, 0), "int_day", ToDouble(T_NUM_DAY.Text.Trim, 0), "int_term", ToDouble(T_NUM_TERM.Text.Trim, 0), "var_period", COM_PERIOD.Text.Trim, "var_create", UID, "dat_create", Now()})
                    MyLog(ModuleType.SYS_TERM_TYPE, ActionType.SAVE, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.SMS_SAVE, {"School Term Type", T_ID.Text.Trim})
                    ' The row is appended locally in GridHeader column order instead of reloading
                    ' the page, and then scrolled into view.
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, ToDouble(T_NUM_DAY.Text.Trim, 0), ToDouble(T_NUM_TERM.Text.Trim, 0), T_DESC.Text.Trim, COM_PERIOD.Text.Trim, K_INA.Checked)
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0) : DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    ' Commits any open cell edit so that its CellValueChanged has updated Ls
                    ' before the Ls.Count check.
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' The blank-name check covers every non-new grid row, not only the rows in
                        ' Ls.
                        Dim Iv = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And NullOK(r.Cells(1).Value).Trim = "").Select(Function(r) r.Cells(1)).FirstOrDefault
                        If Not IsNothing(Iv) Then Loading_Message(MSG_TYPE.WARNING, MSG_KEY.EMPTY_NAME) : DGV.CurrentCell = Iv : DGV.Focus() : Exit Sub

                        ' Groups rows by lower-cased name, so "Semester" and "semester" collide; a
                        ' blank name is not treated as a duplicate. Only the first duplicate group
                        ' found is reported.
                        Dim Dup = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow).AsEnumerable Where Not r.IsNewRow
                                   Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group
                                   Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault()
                        If Not IsNothing(Dup) Then
                            If MsgBox("The term type name: '" & Dup.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then
                                ' On No, focus moves to the last row carrying the duplicated name
                                ' so the user can rename it.
                                DGV.Focus() : DGV.CurrentCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) LCase(r.Cells(1).Value) = Dup.Name.ItemId).Select(Function(r) r.Cells(1)).LastOrDefault
                                Exit Sub
                            End If
                        End If
                        ' Number of day
                        Dim Iv1 = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And ToDouble(r.Cells(2).Value, 0) <= 0).Select(Function(r) r.Cells(2)).FirstOrDefault
                        If Not IsNothing(Iv1) Then MsgBox("The number of day must be positive value.", vbExclamation, AppMsg) : DGV.CurrentCell = Iv1 : DGV.Focus() : Exit Sub
                        ' Number of term
                        Dim Iv2 = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And ToDouble(r.Cells(3).Value, 0) <= 0).Select(Function(r) r.Cells(3)).FirstOrDefault
                        If Not IsNothing(Iv2) Then MsgBox("The number of term must be positive value.", vbExclamation, AppMsg) : DGV.CurrentCell = Iv2 : DGV.Focus() : Exit Sub
                        ' Accrue method
                        Dim Iv3 = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And NullOK(r.Cells(5).Value).Trim = "").Select(Function(r) r.Cells(5)).FirstOrDefault
                        ' A blank accrue method reuses the empty-name warning.
                        If Not IsNothing(Iv3) Then Loading_Message(MSG_TYPE.WARNING, MSG_KEY.EMPTY_NAME) : DGV.CurrentCell = Iv3 : DGV.Focus() : Exit Sub

                        ' The table is rebuilt from Ls alone. Values are passed by position, so
                        ' this order must follow the column order of Ds.Tables(0) and not the grid
                        ' order.
                        Ds.Tables(0).Rows.Clear()
                        Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(4).Value, r.Cells(6).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(5).Value))
                        ' AcceptChanges followed by SetModified marks every row as Modified rather
                        ' than Added, so Update issues the builder's UPDATE command for existing
                        ' codes instead of INSERT.
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified)
                        ' The command builder derives the update command from the adapter's
                        ' select. v collects the saved codes for the log and the message.
                        Dim Bd As New MySqlCommandBuilder(Da(0)) : Da(0).Update(Ds.Tables(0)) : Dim v = Ls.Select(Function(r) r.Cells(0).Value).ToArray
                        MyLog(ModuleType.SYS_TERM_TYPE, ActionType.EDIT, String.Join(", ", v))
                        Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.SMS_EDIT, {"term type", String.Join(", ", v)})
                    End If
                End If
                ' Edited is reset only on this path, and grid edits still pending after an insert
                ' keep it True. A failed validation or an exception leaves it True.
                If T_ID.Text.Trim = "" Then Ls.Clear()
                ClearCtrl({T_ID, T_NAME, T_DESC, T_NUM_DAY, T_NUM_TERM, K_INA, COM_PERIOD}, True) : Edited = Ls.Count > 0
            Catch ex As Exception
                ' On an exception the fields, Ls and Edited are left unchanged, so FormClosing
                ' will still ask to save.
                Loading_Message(MSG_TYPE.ERROR_, MSG_KEY.ERROR_MESSAGE, {ex.Message})
            End Try
        ElseIf sender Is M_DUP Then
            ' Copies the current row into the entry fields and selects the code so the user can
            ' type a new one. Setting Edited makes a later New or close prompt.
            If MyPermission(FrmRep.SYS_TERM_TYPE, Permission.SAVE, UCase(Me.Name)) Then Exit Sub
            If Not IsNothing(DGV.CurrentCell) Then
                Dim r = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(r.Cells(0).Value)
                T_NAME.Text = NullOK(r.Cells(1).Value)
                T_NUM_DAY.Text = NullOK(r.Cells(2).Value)
                T_NUM_TERM.Text = NullOK(r.Cells(3).Value)
                T_DESC.Text = NullOK(r.Cells(4).Value)
                COM_PERIOD.Text = NullOK(r.Cells(5).Value)
                K_INA.Checked = ToBoolean(r.Cells(6).Value)
                T_ID.Focus() : T_ID.SelectAll() : Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(DGV.CurrentCell) Then
                Dim Row = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(Row) Then
                    ' Opens the upload dialog with the module name and the row code, then
                    ' refreshes the attachment state of M_ATTACH for that code's folder.
                    With New MT.MT_UPLOAD
                        .Param.Add("SCH_TERM_TYPE") : .Param.Add(Row.Cells(0).Value) : .ShowDialog()
                        MyAttachFile("SCH_TERM_TYPE\" & NullOK(Row.Cells(0).Value), , M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.SYS_TERM_TYPE, Permission.DEL, UCase(Me.Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' The code is taken from the first selected row; a True result from SysInUsed
                ' stops the delete.
                Dim Id As String = DGV.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value).FirstOrDefault
                If SysInUsed("SCH_TERM_TYPE", Id) Then Exit Sub
                If Loading_Message(MSG_TYPE.CONFIRM_DELETE, MSG_KEY.ITEM_SELECTED, {"Term Type", Id}) Then
                    DeleteTable("sch_term_type", {"var_id", "=", Id})
                    MyLog(ModuleType.SYS_TERM_TYPE, ActionType.DELETE, Id)
                    Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.SMS_DELETE, {"Term Type", Id})
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                    ' Drops the deleted code from Ls so a later batch save does not write it back.
                    ' Edited stays True only if other grid edits are still pending.
                    ClearCtrl({T_ID, T_NAME, T_DESC, T_NUM_DAY, T_NUM_TERM, K_INA, COM_PERIOD}, True) : Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = Id) : Edited = Ls.Count > 0
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.SCH_TERM_TYPE, "term type")
                .Text = "Term Type"
                ' The grid reloads only when the import dialog returns OK.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then Loading()
            End With
        ElseIf sender Is M_EXPORT Then
            With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.SCH_TERM_TYPE, "term type")
                .Text = "Term Type" : .ShowDialog()
            End With
        ElseIf sender Is MS_CLOSE Then
            Me.Close()
        End If
    End Sub
    Sub GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        ' The Delete key goes through the menu handler, so the same permission check and
        ' confirmation apply.
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub
    ''' <summary>
    ''' The first change to a row adds that grid row to Ls. A later change to a row whose code is
    ''' already there copies cells 1 to 6 into the stored entry. Matching is by code, so two grid
    ''' rows with the same code share one entry.
    ''' </summary>
    Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim Ror = Ls.Find(Function(r) r.Cells(0).Value = DGV.Rows(e.RowIndex).Cells(0).Value)
            If IsNothing(Ror) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            Else
                Dim Src As DataGridViewRow = DGV.Rows(e.RowIndex)
                With Ror
                    .Cells(1).Value = Src.Cells(1).Value : .Cells(2).Value = Src.Cells(2).Value
                    .Cells(3).Value = Src.Cells(3).Value : .Cells(4).Value = Src.Cells(4).Value
                    .Cells(5).Value = Src.Cells(5).Value : .Cells(6).Value = Src.Cells(6).Value
                End With
            End If
            Edited = True
        End If
    End Sub
    ''' <summary>
    ''' First goes to page 1 unless already there. Previous steps back only from a page above 1,
    ''' e.g. page 3 becomes 2. Next steps forward from any positive page, and since Val of
    ''' non-numeric text is 0, Next does nothing then. Last calls mode 4 with the current page.
    ''' </summary>
    Sub GridView_Pagination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_L.Click, B_P.Click, B_N.Click, B_F.Click
        If sender Is B_F Then
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Pagination_GridView(DGV, T_Page, L_Page, 3)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub
    ''' <summary>
    ''' The Focused test keeps changes made in code, such as ClearCtrl or Dup, from marking edits.
    ''' The day, term and accrue method controls are not wired to this handler.
    ''' </summary>
    Sub T_ID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_DESC.TextChanged
        If sender.Focused Then Edited = True
    End Sub
    Sub K_INACTIVE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub
    Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Commits an open cell so that its change reaches Ls and Edited before the flag is read.
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", vbYesNoCancel + vbQuestion, AppMsg)
                Case vbYes
                    ' If Edited is still True after saving, because of failed validation, an
                    ' exception or grid edits left pending after an insert, the close is
                    ' cancelled. No closes without saving.
                    M_SAVE.PerformClick() : If Edited Then e.Cancel = True
                Case vbCancel
                    e.Cancel = True
            End Select
        End If
    End Sub
    Sub MT_LOC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub
    Sub T_SORT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_NUM_DAY.KeyPress, T_NUM_TERM.KeyPress
        ' Restricts day and term input to integer keystrokes.
        IntegerInput(e, sender)
    End Sub
    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim r As DataGridViewRow = DGV.Rows(e.RowIndex)
            ' Refreshes the attachment state of M_ATTACH for each row the user enters.
            MyAttachFile("SCH_TERM_TYPE\" & NullOK(r.Cells(0).Value), , M_ATTACH)
        End If
    End Sub

#Region "Temp Form in the CellDoubleClick"
    Enum CTRL_KEYPRESS
        T_PERIOD
    End Enum
    ''' <summary>
    ''' Builds a SHOW pop-up holding a two-row table of Daily and Monthly and hands it the current
    ''' cell value through Pro_ProcedureName. It is hosted as a child control of this form because
    ''' TopLevel is False.
    ''' </summary>
    Private Sub ButtonInGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            Dim r As DataGridViewRow = DGV.Rows.Item(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Accrue Method"
                    Dim Frm As New SHOW With {.TopLevel = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right}
                    With Frm
                        Dim Dgv_1 As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                        AddHandler .FormClosing, New FormClosingEventHandler(AddressOf Temp_Form_Closing)
                        AddHandler Dgv_1.CellDoubleClick, New DataGridViewCellEventHandler(AddressOf Temp_GridView_CellDoubleClick)
                        AddHandler Dgv_1.KeyDown, New KeyEventHandler(AddressOf Temp_GridView_KeyDown)

                        Dim Dt As New DataTable()
                        Dt.Columns.Add("Accrue Method", GetType(String))
                        Dt.Rows.Add("Daily") : Dt.Rows.Add("Monthly")
                        .Pro_DT = Dt
                        .Pro_ProcedureName = NullOK(r.Cells("Accrue Method").Value)
                        CTRL = CTRL_KEYPRESS.T_PERIOD

                        ' To show the form pop-up in the screen
                        Me.Controls.Add(Frm)
                        Dim R_Tangle As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        ' A cell in the lower half of the grid gets the pop-up pinned to the
                        ' grid's top; otherwise it opens just below the cell. It is always one
                        ' cell wide and three cell heights tall; with a grid height of 400 and a
                        ' cell Y of 250, the pop-up is pinned to the top.
                        If R_Tangle.Y > DGV.Height / 2 Then
                            .Size = New Size(R_Tangle.Width, R_Tangle.Height * 3)
                            .Location = New Point(R_Tangle.X + DGV.Left, 0 + DGV.Top)
                        Else
                            .Size = New Size(R_Tangle.Width, R_Tangle.Height * 3)
                            .Location = New Point(R_Tangle.X + DGV.Left, R_Tangle.Y + R_Tangle.Height - 1 + DGV.Top)
                        End If
                        .BringToFront()
                        .Show() : .DGV.Focus()
                        ' With no rows the pop-up closes with a warning, and with exactly one row
                        ' that row is applied at once.
                        Select Case .DGV.RowCount
                            Case 0 : .Close() : Loading_Message(MSG_TYPE.WARNING, MSG_KEY.NO_RECORD)
                            Case 1 : DoubleClick_KeyPress(Dgv_1)
                        End Select
                    End With
            End Select
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_, MSG_KEY.ERROR_MESSAGE, {ex.Message})
        End Try
    End Sub
    Private Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : DoubleClick_KeyPress(sender)
        End Select
    End Sub
    Private Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub
    ''' <summary>
    ''' Returns focus to the main grid whenever the pop-up closes.
    ''' </summary>
    Private Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        DGV.Focus() : DGV.Select()
    End Sub
    ''' <summary>
    ''' Finds the pop-up by the control name SHOW and writes its first selected value into cell 5 of
    ''' the main grid's current row. That assignment raises CellValueChanged, which records the row
    ''' in Ls and sets Edited.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim Form_Show As Form = TryCast(Me.Controls.Item("SHOW"), Form)
        Dim Dgv_Popup As CustomDataGridView = TryCast(sender, CustomDataGridView) : Dim Dgv_2 As DataGridViewRow
        If Dgv_Popup.SelectedRows.Count > 0 Then
            Dim Rw As DataGridViewRow = Dgv_Popup.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_PERIOD
                    Dgv_2 = DGV.Rows.Item(DGV.CurrentCell.RowIndex)
                    Dgv_2.Cells(5).Value = Rw.Cells(0).Value
                    Form_Show.Close()
                Case Else : Exit Sub
            End Select
        End If
    End Sub
#End Region
End Class
