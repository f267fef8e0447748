' Maintains the unit-of-measure master table in a form with a paged grid for browsing and bulk
' editing, and text boxes for adding one record at a time. CellValueChanged collects grid edits in
' Ls, and a save with an empty ID box writes them back in one adapter update. A save with a filled
' ID box inserts a new row instead. Edited is set by focused text changes and by grid changes, and
' it drives the save prompts on New and on closing. One handler dispatches every menu item by
' sender, and most actions first call MyPermission, stopping when it returns True.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Public Class MT_UOM
    ''' <summary>
    ''' True while there are unsaved text-box or grid changes; read by New and FormClosing to decide
    ''' whether to prompt.
    ''' </summary>
    Dim Edited As Boolean
    ''' <summary>
    ''' Adapters built in the constructor; only Da(0) is used, for the bulk grid update.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Grid rows changed since the last grid save, one entry per UOM code, used as the source rows
    ''' for the update.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        '-- DATAGRID
        With DGV
            ' Inactive is a checkbox column; widths are given per header in the same order.
            Call CustomClass.CustomModule.GridHeader(DGV, {"UOM Code", "UOM Name", "Remark", "Inactive"}, {10, 25, 25, 6}, {"Inactive"}, {ColumnType.CBX}, Nothing)
            ' Codes can't be edited in the grid because the code is the key Ls matches on and the
            ' update writes by.
            Call CustomClass.CustomModule.GridCellReadOnly(True, DGV, {"UOM Code"})
        End With

        '-- DATA ADAPTER
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_mt_uom"}, "MT_UOM", {"var_id = @var_id"}, Ds)

        '-- LOADING
        Call Loading()

        Ls = New List(Of DataGridViewRow)

    End Sub
    Sub Loading()
        '-- LOADING DATAGRID
        Param = New List(Of Object) : Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_UOM"
        ' Parameters are the trimmed ID box text and "FALSE", added before the grid is paged.
        Pro_Param.Add(T_ID.Text.Trim()) : Pro_Param.Add("FALSE")
        Call Pagination_GridView(DGV, T_Page, L_Page, 2, 0)

    End Sub
    Sub T_Id_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress
        If e.KeyChar = Chr(Keys.Return) Then
            ' Enter reloads the grid using the typed code, then empties the box.
            Call Loading() : T_ID.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Returns True to block the save. It only validates the insert path, when the ID box is
    ''' filled; grid saves are checked inside the save handler.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim() <> "" Then
            '--> UOM EXIST
            If CustomClass.CustomModule.Exist("dorvolio_mt_uom", "var_id", {"var_id", "=", T_ID.Text.Trim()}, {"uom code", T_ID.Text.Trim()}, True) Then
                ' When the code already exists, focus returns to the ID box and the insert is
                ' blocked.
                Call T_ID.Focus() : Return True
            End If

            '--> NAME EMPTY
            If T_NAME.Text.Trim() = "" Then
                Loading_Message(MSG_TYPE.WAR, MSG_KEY.INFORMATION_REQUIRED)
                Call T_NAME.Focus() : Return True
            End If

            '--> UOM NAME EXIST
            If CustomClass.CustomModule.Exist("dorvolio_mt_uom", "var_id", {"var_name", "=", T_NAME.Text.Trim(), "AND", "var_id", "<>", T_ID.Text.Trim()}, {"uom name", T_NAME.Text.Trim()}, False) Then
                ' Same names under other codes only warn; DefaultButton2 makes No the default, so
                ' pressing Enter cancels.
                If MsgBox("The uom name: '" & T_NAME.Text.Trim() & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                    Call T_NAME.Focus() : Return True
                End If
            End If

        End If

        Return False
    End Function
    Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_SAVE.Click, M_DELETE.Click, M_DUP.Click, M_ATTACH.Click, _
        M_NEW.Click, M_IMPORT.Click, M_EXPORT.Click, M_CLOSE.Click
        ' New: if there are pending changes, Yes saves first, No discards them together with the
        ' Ls edits, and Cancel keeps everything.
        If sender Is M_NEW Then
            '--> PERMISSION NO ADD
            If MyPermission(FrmRep.APP_MASTERTABLE_UOM, Permission.ADD, UCase(Me.Name)) Then Exit Sub

            '--> SAVE GRID VIEW
            Call DGV.EndEdit()

            '--> CHECK CHANGE VALUES FROM TEXT BOX
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes
                        Call M_SAVE.PerformClick()
                    Case MsgBoxResult.No
                        Edited = False : Call ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True) : Call Ls.Clear()
                    Case Else
                        Exit Sub
                End Select
            Else
                Call ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True) : Call Ls.Clear()
            End If

        ElseIf sender Is M_SAVE Then
            Try
                '--> PERMISSION NO ADD & EDIT
                If T_ID.Text.Trim() <> "" Then
                    ' A filled ID box means an insert and needs ADD; an empty one means grid edits
                    ' and needs EDIT.
                    If MyPermission(FrmRep.APP_MASTERTABLE_UOM, Permission.ADD, UCase(Me.Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.APP_MASTERTABLE_UOM, Permission.EDIT, UCase(Me.Name)) Then Exit Sub
                End If

                '--> CHECK INPUT
                If Permission_Save() Then Exit Sub

                '--> SAVE
                If T_ID.Text.Trim() <> "" Then
                    '--> BY NEW
                    Call InsertTable("dorvolio_mt_uom", _
                                                {"var_id", T_ID.Text.Trim(), "var_name", T_NAME.Text.Trim(), "var_desc", T_DESC.Text.Trim(), "tin_inactive", If(K_INA.Checked, 1, 0)})
                    Call MyLog(ModuleType.MT_UOM, ActionType.ADD, T_ID.Text.Trim())
                    Call Loading_Message(MSG_TYPE.COL, MSG_KEY.SAVED, {"unit of measure", T_ID.Text.Trim()})

                    '--> DISPLAY
                    Call DGV.Rows.Add({T_ID.Text.Trim(), T_NAME.Text.Trim(), T_DESC.Text.Trim(), K_INA.Checked})
                    ' Selects and scrolls to the newly added row, which was appended as the last
                    ' grid row.
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    '--> BY DGV
                    Call DGV.EndEdit()
                    If Ls.Count <> 0 Then
                        Dim Cell As DataGridViewCell
                        ' Blocks the save on the first non-new row whose name cell is blank, and
                        ' moves the cursor there.
                        Cell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And NullOK(r.Cells(1).Value).Trim() = "").Select(Function(r) r.Cells(1)).FirstOrDefault()
                        If Not IsNothing(Cell) Then
                            Call Loading_Message(MSG_TYPE.WAR, MSG_KEY.INFORMATION_REQUIRED)
                            DGV.CurrentCell = Cell
                            Call DGV.Focus() : Exit Sub
                        Else
                            ' Groups rows by lower-cased name and takes the first group with more
                            ' than one row. For example, rows "Box", "box" and "Kg" give the group
                            ' "box" with a count of 2, which triggers the prompt.
                            Dim L = DGV.Rows.Cast(Of DataGridViewRow)().AsEnumerable().Where(Function(r) Not r.IsNewRow).GroupBy(Function(r) New With {Key .ItemId = LCase(r.Cells(1).Value)}, Function(r) r, Function(Name, Rs) New With {.Name = Name, .NameGroup = Rs}).Where(Function(z) z.NameGroup.Count > 1 And z.Name.ItemId <> "").FirstOrDefault()
                            If Not IsNothing(L) Then
                                If MsgBox("The uom name: '" & L.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                                    ' On No, the cursor goes to the last row carrying the
                                    ' duplicated name.
                                    Call DGV.Focus() : DGV.CurrentCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) LCase(r.Cells(1).Value) = L.Name.ItemId).Select(Function(r) r.Cells(1)).LastOrDefault() : Exit Sub
                                End If
                            End If
                        End If

                        '--> EDIT
                        Ds.Tables(0).Rows.Clear()
                        ' The table is refilled only from the changed rows in Ls, with columns in
                        ' grid order: code, name, remark, inactive.
                        Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value))
                        ' Rows.Add marks rows as Added, which Update would turn into inserts.
                        ' AcceptChanges followed by SetModified makes the adapter issue updates
                        ' for every changed row instead.
                        Call Ds.Tables(0).AcceptChanges()
                        Call Ds.Tables(0).Rows.Cast(Of DataRow).ToList().ForEach(Sub(r) r.SetModified())
                        ' The command builder generates the update command for Da(0) from its
                        ' select before Update runs.
                        Dim Cmd As MySqlCommandBuilder = New MySqlCommandBuilder(Da(0)) : Call Da(0).Update(Ds.Tables(0))
                        ' The changed codes are joined for the log and the message, for example
                        ' "KG, PCS".
                        Dim Business_Id() As Object = Ls.Select(Function(r) r.Cells(0).Value).ToArray()
                        Call MyLog(ModuleType.MT_UOM, ActionType.EDIT, String.Join(", ", Business_Id))
                        Call Loading_Message(MSG_TYPE.COL, MSG_KEY.UPDATED, {"unit of measure", String.Join(", ", Business_Id)})
                    End If
                End If

                '--> RESET
                If T_ID.Text.Trim() = "" Then Call Ls.Clear()
                ' Ls is cleared only after a grid save, and before ClearCtrl empties the ID box
                ' that this check reads. After an insert, any pending grid edits stay in Ls, so
                ' Edited stays True.
                Call ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True) : Edited = Ls.Count > 0

            Catch ex As Exception
                ' Any failure leaves Ls and the boxes untouched, so Edited stays set and closing
                ' still prompts.
                Call Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERROR, {ex.Message})
            End Try

        ElseIf sender Is M_DUP Then
            '--> PERMISSION NO ADD
            If MyPermission(FrmRep.APP_MASTERTABLE_UOM, Permission.ADD, UCase(Me.Name)) Then Exit Sub
            ' Duplicate copies the current row into the boxes so that a save inserts it as a new
            ' record. The code must be changed or the existence check in Permission_Save stops the
            ' insert.
            If Not IsNothing(DGV.CurrentCell) Then
                Dim R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(R.Cells(0).Value)
                T_NAME.Text = NullOK(R.Cells(1).Value)
                T_DESC.Text = NullOK(R.Cells(2).Value)
                K_INA.Checked = CustomClass.CustomModule.ToBoolean(R.Cells(3).Value)
                ' Programmatic text changes don't set Edited because the boxes aren't focused, so
                ' it is set here.
                Call T_ID.Focus() : Edited = True
            End If


        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(DGV.CurrentCell) Then
                '--> DIALOG UPLOAD CHILD
                Dim R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(R) Then
                    Dim f As New MT_UPLOAD()
                    With f
                        ' The upload dialog is modal, so the attachment refresh runs after it
                        ' closes.
                        Call .Param.Add("MT_UOM") : Call .Param.Add(R.Cells(0).Value) : Call f.ShowDialog()
                        Call CustomClass.CustomModule.MyAttachFile("MT_UOM\" & NullOK(R.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If

        ElseIf sender Is M_DELETE Then
            '--> PERMISSION NO DELETE
            If MyPermission(FrmRep.APP_MASTERTABLE_UOM, Permission.DELETE, UCase(Me.Name)) Then Exit Sub

            '-- USING IN USED
            If DGV.SelectedRows.Count > 0 Then
                ' The code is taken from the first selected row and checked with SysInUsed; when
                ' that returns True, nothing is deleted.
                Dim BusinessId As String = DGV.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) NullOK(r.Cells(0).Value)).FirstOrDefault()
                If SysInUsed("MT_UOM", BusinessId) Then Exit Sub
                If Loading_Message(MSG_TYPE.CON, MSG_KEY.DELETE, {"unit of measure", BusinessId}) Then
                    '-- DELETE
                    Call DeleteTable("dorvolio_mt_uom", {"var_id", "=", BusinessId})
                    Call MyLog(ModuleType.MT_UOM, ActionType.DEL, BusinessId)
                    Call Loading_Message(MSG_TYPE.COL, MSG_KEY.DELETED, {"unit of measure", BusinessId})

                    '-- DISPLAY & RESET & SELECT
                    Call DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                    ' Drops the deleted code from Ls so a later grid save doesn't write it back.
                    Call ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True) : Call Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = BusinessId) : Edited = Ls.Count > 0
                End If
            End If

        ElseIf sender Is M_IMPORT Then
            '--> PERMISSION NO IMPORT
            If MyPermission(FrmRep.APP_MASTERTABLE_UOM, Permission.IMPORT, UCase(Me.Name)) Then Exit Sub

            Dim f As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.MT_UOM, "unit of measure") : f.Text = "Unit of Measure"
            ' The grid is reloaded only when the import dialog returns OK.
            If f.ShowDialog() = DialogResult.OK Then Call Loading()

        ElseIf sender Is M_EXPORT Then
            '--> PERMISSION NO EXPORT
            If MyPermission(FrmRep.APP_MASTERTABLE_UOM, Permission.EXPORT, UCase(Me.Name)) Then Exit Sub
            Dim Fm As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.MT_UOM, "unit of measure") : Fm.Text = "Unit of Measure"
            Fm.ShowDialog()

        ElseIf sender Is M_CLOSE Then
            Call Me.Close()

        End If
    End Sub
    Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then Call M_DELETE.PerformClick()

    End Sub
    Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' Rows are matched by code. A row is added once, and later edits to the same code copy
            ' its name, remark and inactive values into the stored entry.
            Dim Found As DataGridViewRow = Ls.Find(Function(r) r.Cells(0).Value = Me.DGV.Item(0, e.RowIndex).Value)
            If IsNothing(Found) Then
                Call Ls.Add(Me.DGV.Rows(e.RowIndex))
            Else
                With Found
                    .Cells(1).Value = Me.DGV.Item(1, e.RowIndex).Value
                    .Cells(2).Value = Me.DGV.Item(2, e.RowIndex).Value
                    .Cells(3).Value = Me.DGV.Item(3, e.RowIndex).Value
                End With
            End If
            Edited = True
        End If

    End Sub
    Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_N.Click, B_L.Click, B_P.Click, B_F.Click
        If sender Is B_F Then
            ' First page only when not already on page 1. Previous only above page 1, for example
            ' page "3" becomes 2 and 2 is passed. Next for any positive page. The remaining
            ' button, B_L, passes the current page.
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1 : Call Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1 : Call Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1 : Call Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            Call Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If

    End Sub
    Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_DESC.TextChanged
        ' Only a focused control counts, so values set by ClearCtrl or Duplicate don't mark the
        ' form as edited.
        If sender.Focused Then Edited = True
    End Sub
    Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub
    Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '--> SAVE GRID VIEW
        Call DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                ' If Edited is still True after the save, because the save was blocked, failed, or
                ' grid edits remain after an insert, the close is cancelled. Choosing No closes
                ' without saving.
                Case MsgBoxResult.Yes : Call M_SAVE.PerformClick() : If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub
    Sub MT_UOM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call CustomClass.CustomModule.MyIcon(Me) : Call CustomClass.CustomModule.MyOverFlowMenuStrip(MAIN)
    End Sub

    Public Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim R As DataGridViewRow = Me.DGV.Rows(e.RowIndex)

            '--> DISPLAY UPLOAD
            Call CustomClass.CustomModule.MyAttachFile("MT_UOM\" & NullOK(R.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub
End Class
