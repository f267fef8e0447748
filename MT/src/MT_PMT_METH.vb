' Maintains payment method records in the dorvolio_mt_pmt_meth table through a form with a paged
' grid and a set of entry fields. New codes are typed into the fields and inserted one at a time,
' while existing rows are edited in the grid. Each changed grid row is collected in Ls and written
' back in one batch on Save through a MySQL data adapter. Edited tracks unsaved work in the fields
' and grid and drives the save prompts on New and on closing. One menu handler dispatches every
' toolbar action by sender.
Imports CustomClass

Public Class MT_PMT_METH
    ''' <summary>
    ''' True while the fields or grid hold unsaved changes; New and closing test it to offer a save.
    ''' </summary>
    Private Edited As Boolean
    ''' <summary>
    ''' Only the first adapter is used, to write grid edits back to the table.
    ''' </summary>
    Private Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    ''' <summary>
    ''' Its first table is emptied and rebuilt from Ls on each batch save.
    ''' </summary>
    Private Ds As DataSet
    ''' <summary>
    ''' Grid rows edited since the last load or save, kept one per payment method code.
    ''' </summary>
    Private Ls As List(Of DataGridViewRow)


    Public Sub New()
        InitializeComponent()
        Try
            Ls = New List(Of DataGridViewRow)
            ' Headers and widths pair up in order; the Inactive column is shown as a check box.
            GridHeader(DGV, {"Payment Method Code", "Description", "Remark", "Inactive"}, {13, 25, 25, 6}, {"Inactive"}, {ColumnType.CheckBox}, Nothing)
            ' The code column is read-only because the code matches edited rows in Ls and selects
            ' the row the update changes.
            GridCellReadOnly(True, DGV, {"Payment Method Code"})
            ' The var_id condition makes the adapter's updates match rows by code.
            Da = MySqlDataAdapter({"dorvolio_mt_pmt_meth"}, "MT_PMT_METH", {"var_id = @var_id"}, Ds)
            Call Loading()
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.System, MSG_KEY.Sys_Message, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Pages the grid with the code in T_ID as the procedure parameter, then drops every pending
    ''' grid edit and resets Edited, so unsaved grid changes are lost.
    ''' </summary>
    Public Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
        Pro_Param.Add(T_ID.Text.Trim) 'psv_id
        Pro_Param.Add("FALSE")


        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)

        Ls.Clear()
        Edited = False
    End Sub
    Public Sub T_Id_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress
        ' Loading reads T_ID before it is cleared, so these two steps must stay in this order.
        If e.KeyChar = ChrW(Keys.Enter) Then Call Loading() : T_ID.Clear()
    End Sub
    ''' <summary>
    ''' Returns True when the save must stop. The checks run only for a new record, when T_ID is
    ''' filled; otherwise the function ends without a Return and gives False.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            ' An existing code blocks the insert outright.
            If Exist("dorvolio_mt_pmt_meth", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"payment method code", T_ID.Text.Trim}, True) Then T_ID.Focus() : Return True
            If T_NAME.Text.Trim = "" Then Loading_Message(MSG_TYPE.Warn, MSG_KEY.Sys_Required) : T_NAME.Focus() : Return True
            ' A repeated description only warns; the var_id <> condition keeps the record from
            ' matching itself.
            If Exist("dorvolio_mt_pmt_meth", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"payment method description", T_NAME.Text.Trim}, False) Then
                If MsgBox("The payment method description: '" & T_NAME.Text.Trim & "' is already existed." & vbNewLine & "Do you want to continue to save this description?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then T_NAME.Focus() : Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' MyPermission returns True when the action is denied, so each branch exits on True.
    ''' </summary>
    Public Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_IMPORT.Click, M_EXPORT.Click, M_ATTACH.Click, M_NEW.Click, M_CLOSE.Click, M_DUP.Click, M_DELETE.Click, M_SAVE.Click
        If sender Is M_NEW Then
            If MyPermission(FrmRep.FALSE_, Permission.Add, UCase(Name)) Then Exit Sub
            ' Committing the cell being edited lets CellValueChanged set Edited before it is
            ' tested.
            DGV.EndEdit()
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg) '2 7 6
                    ' The save clears the fields itself, so the Yes case needs no clearing here.
                    Case vbYes : M_SAVE.PerformClick()
                    Case vbNo
                        Edited = False
                        ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True)
                        Ls.Clear()
                    Case Else : Exit Sub
                End Select
            Else
                ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True)
                Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                ' A filled T_ID means a new record to insert; an empty T_ID means the pending grid
                ' edits are saved.
                If T_ID.Text.Trim <> "" Then
                    If MyPermission(FrmRep.FALSE_, Permission.Add, UCase(Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.FALSE_, Permission.Edit, UCase(Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub
                If T_ID.Text.Trim <> "" Then
                    InsertTable("dorvolio_mt_pmt_meth", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", If(K_INA.Checked = True, 1, 0))
                    MyLog(ModuleType.PMT_METH, ActionType.Add, T_ID.Text.Trim)
                    Call Loading_Message(MSG_TYPE.Information, MSG_KEY.Sys_Added, {"payment method", T_ID.Text.Trim})
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, T_DESC.Text.Trim, K_INA.Checked)
                    ' Selects and scrolls to the appended row so the new record is visible.
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' Finds the first non-new row with a blank description; the save stops
                        ' there with that cell selected.
                        Dim FoundRequire = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And CustomClass.CustomModule.NullOK(r.Cells(1).Value).Trim = "").Select(Function(r) r.Cells(1)).FirstOrDefault
                        If Not IsNothing(FoundRequire) Then Call Loading_Message(MSG_TYPE.Warn, MSG_KEY.Sys_Required) : DGV.CurrentCell = FoundRequire : DGV.Focus() : Exit Sub

                        ' Groups rows by lowercase description, so "Cash" and "cash" form one
                        ' group of two and trigger the prompt; blank descriptions are skipped.
                        Dim DuplicateProduct = (From Row In DGV.Rows.Cast(Of DataGridViewRow).AsEnumerable
                                                Where Not Row.IsNewRow
                                                Group Row By Name = New With {Key .ItemId = LCase(Row.Cells(1).Value)} Into NameGroup = Group
                                                Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault
                        If Not IsNothing(DuplicateProduct) Then
                            If MsgBox("The payment method description: '" & DuplicateProduct.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this description?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then
                                DGV.Focus() : DGV.CurrentCell = (From Row In DGV.Rows.Cast(Of DataGridViewRow) Where LCase(Row.Cells(1).Value) = DuplicateProduct.Name.ItemId Select Row.Cells(1)).LastOrDefault
                                Exit Sub
                            End If
                        End If

                        ' Only the pending rows go into the table. AcceptChanges followed by
                        ' SetModified makes them count as changed rows rather than new ones, so
                        ' Update issues updates matched on var_id instead of inserts.
                        Ds.Tables(0).Rows.Clear()
                        Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value))
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
                        ' The command builder gives Da(0) the update command that Update needs.
                        Dim Builder = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))

                        Dim KeyValue = Ls.Select(Function(r) r.Cells(0).Value).ToArray
                        MyLog(ModuleType.PMT_METH, ActionType.Edit, String.Join(", ", KeyValue))
                        Call Loading_Message(MSG_TYPE.Information, MSG_KEY.Sys_Edited, {"payment method", String.Join(", ", KeyValue)})
                    End If
                End If
                ' After an insert the pending grid edits are kept, so Edited stays True if any
                ' remain. After a grid save they are cleared.
                If T_ID.Text.Trim = "" Then Ls.Clear()
                ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True)
                Edited = Ls.Count > 0
                ' A modal caller receives Yes as the dialog result.
                If Me.Modal = True Then Me.DialogResult = Windows.Forms.DialogResult.Yes
            Catch ex As Exception
                Call Loading_Message(MSG_TYPE.System, MSG_KEY.Sys_Message, {ex.Message})
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.FALSE_, Permission.Add, UCase(Name)) Then Exit Sub
            If Not IsNothing(DGV.CurrentCell) Then
                ' Copies the current row into the fields with the code selected, so a new code can
                ' be typed and saved as a new record.
                With DGV.Rows(DGV.CurrentCell.RowIndex)
                    T_ID.Text = NullOK(.Cells(0).Value)
                    T_NAME.Text = NullOK(.Cells(1).Value)
                    T_DESC.Text = NullOK(.Cells(2).Value)
                    K_INA.Checked = ToBoolean(.Cells(3).Value)
                    T_ID.Focus : T_ID.SelectAll()
                    ' Set directly because the fields were not focused when filled, and
                    ' TextChanged ignores that.
                    Edited = True
                End With
            End If
        ElseIf sender Is M_ATTACH Then
            If IsNothing(DGV.CurrentCell) = False Then
                Dim Row = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(Row) Then
                    Dim FORM As New MT_UPLOAD
                    With FORM
                        .Param.Add("MT_PMT_METH")
                        .Param.Add(Row.Cells(0).Value)
                        .ShowDialog()
                        ' Refreshes the attachment state of the menu item after the upload dialog
                        ' closes.
                        MyAttachFile("MT_PMT_METH\" & NullOK(Row.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.FALSE_, Permission.Delete, UCase(Name)) Then Exit Sub

            If DGV.SelectedRows.Count > 0 Then
                ' The code of the first selected row is the one checked for use, deleted and
                ' logged.
                Dim KeyId = DGV.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) NullOK(r.Cells(0).Value)).FirstOrDefault
                ' Deletion stops when SysInUsed returns True for the code.
                If SysInUsed("MT_PMT_METH", KeyId) Then Exit Sub
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.Sys_DeleteConfirm, {"payment method", KeyId}) Then
                    DeleteTable("dorvolio_mt_pmt_meth", "var_id", "=", KeyId)
                    MyLog(ModuleType.PMT_METH, ActionType.Delete, KeyId)
                    Call Loading_Message(MSG_TYPE.Information, MSG_KEY.Sys_Deleted, {"payment method", KeyId})
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                    ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True)
                    ' Drops pending edits for the deleted code so a later batch save does not
                    ' write it back.
                    Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = KeyId)
                    Edited = Ls.Count > 0
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            If MyPermission(FrmRep.FALSE_, Permission.Import, UCase(Name)) Then Exit Sub
            Dim FrmIE As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.MT_PMT_METH, "payment method")
            FrmIE.Text = "Payment Method"
            ' The grid reloads only when the import dialog returns OK.
            If FrmIE.ShowDialog() = DialogResult.OK Then Call Loading()
        ElseIf sender Is M_EXPORT Then
            If MyPermission(FrmRep.FALSE_, Permission.Export, UCase(Name)) Then Exit Sub
            Dim FrmIE As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.MT_PMT_METH, "payment method")
            FrmIE.Text = "Payment Method"
            FrmIE.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    Public Sub GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        ' The Delete key goes through the same permission check and confirmation as the menu item.
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub
    Public Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' Index -1 means a header cell, which holds no record value.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' Rows are matched by code. A code not yet tracked adds its row; a tracked code gets
            ' columns 1 to 3 copied in, so each code is saved once.
            Dim Found = Ls.Find(Function(r) r.Cells(0).Value = DGV(0, e.RowIndex).Value)
            If IsNothing(Found) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            Else
                With DGV.Rows(e.RowIndex)
                    Found.Cells(1).Value = .Cells(1).Value
                    Found.Cells(2).Value = .Cells(2).Value
                    Found.Cells(3).Value = .Cells(3).Value
                End With
            End If
            Edited = True
        End If
    End Sub
    Public Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_L.Click, B_P.Click, B_N.Click, B_F.Click
        If sender Is B_F Then
            ' Moves to page 1 only when not already there.
            If Val(T_Page.Text) <> 1 Then T_Page.Text = 1 : Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
        ElseIf sender Is B_P Then
            ' Example: page "3" becomes 2, and page 2 is requested; page 1 does not move back.
            If Val(T_Page.Text) > 1 Then T_Page.Text = Val(T_Page.Text) - 1 : Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
        ElseIf sender Is B_N Then
            ' The page number must be positive before it is increased.
            If Val(T_Page.Text) > 0 Then T_Page.Text = Val(T_Page.Text) + 1 : Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
        Else
            Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub
    Public Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles _
        T_ID.TextChanged, T_NAME.TextChanged, T_DESC.TextChanged
        ' Only typing in a focused control counts, so ClearCtrl and code that fills the fields do
        ' not mark the form edited.
        If sender.Focused Then Edited = True
    End Sub
    Public Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub
    Public Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg) '2 7 6
                Case vbYes
                    M_SAVE.PerformClick()
                    ' Edited stays True when the save was stopped or when grid edits remained
                    ' after an insert, so closing is cancelled.
                    If Edited Then e.Cancel = True
                Case vbCancel : e.Cancel = True
            End Select
        End If
    End Sub
    Public Sub MT_PMT_METH_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call MyIcon(Me)
        Call MyOverFlowMenuStrip(MAIN)
        ' Places the form at the top of the screen.
        Me.Top = 0
    End Sub
    Public Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim Row = DGV.Rows(e.RowIndex)
            ' Updates the attachment state of the menu item for the code of the row entered.
            MyAttachFile("MT_PMT_METH\" & NullOK(Row.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub
End Class
