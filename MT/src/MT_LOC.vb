' Maintains location master records in the dorvolio_mt_loc table through a Windows Forms screen.
' The header text boxes add one new location at a time, and the grid lists existing locations page
' by page and allows them to be edited in place. The grid's cell-change handler collects edited
' rows in Ls, and a save with an empty code box writes those rows back through the adapter built
' in the constructor. The Edited flag is set by the text, check box, grid and duplicate handlers
' and is read by the New command and by form closing to offer saving unsaved work.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Public Class MT_LOC
    ''' <summary>
    ''' True while there is unsaved work; after a save or delete it is recomputed as Ls.Count &gt;
    ''' 0, so pending grid edits keep it set.
    ''' </summary>
    Dim Edited As Boolean
    ''' <summary>
    ''' Only the first adapter, Da(0), is used, for the bulk grid save.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    ''' <summary>
    ''' Its first table is used only as a staging table for the bulk save; it is cleared and
    ''' refilled from Ls each time.
    ''' </summary>
    Dim Ds As DataSet
    ''' <summary>
    ''' Grid rows edited since the last grid save, one entry per location code, as matched in
    ''' GridView_CellValueChanged.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)
    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Call GridHeader(DGV,
                       New String() {"Location Code", "Location Name", "Address", "Remark", "POS Location", "Inactive"},
                       New Integer() {10, 25, 25, 25, 10, 6},
                       New String() {"POS Location", "Inactive"},
                       New ColumnType() {ColumnType.CheckBoxColumn, ColumnType.CheckBoxColumn},
                       Nothing
                       )

        ' The code column stays read-only in the grid because it is the key for both the adapter's
        ' var_id condition and the Ls lookup.
        Call GridCellReadOnly(True, DGV, New String() {"Location Code"})

        ' The adapter's key condition on var_id is what lets the bulk save update existing rows by
        ' location code.
        Da = CustomClass.CustomModule.MySqlDataAdapter(New String() {"dorvolio_mt_loc"},
                              "MT_LOC",
                              New String() {"var_id = @var_id"},
                              Ds
                              )
        ' Ls is only created after this first load, so the list is Nothing while the initial page
        ' is being filled.
        Call Loading()
        Ls = New List(Of DataGridViewRow)
    End Sub
    ''' <summary>
    ''' Pro_ProcedureName and Pro_Param are shared settings read by Pagination_GridView, so they
    ''' must be set before it is called; the first parameter filters by whatever is typed in the
    ''' code box.
    ''' </summary>
    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")

        Call Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub
    Sub T_Id_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress
        ' Enter (character 13) reloads the grid filtered by the typed code, then clears the box
        ' for the next entry.
        If e.KeyChar = Chr(13) Then
            Loading()
            T_ID.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Returns True to block a save. Checks run only for a single new record, when the code box is
    ''' filled; a grid save always passes here. Example: code "L01" already in the table gives True.
    ''' A name used by another code only asks for confirmation, with No as the default answer.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            If Exist("dorvolio_mt_loc", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"location code", T_ID.Text.Trim}, True) Then
                T_ID.Focus()
                Return True
            ElseIf T_NAME.Text.Trim = "" Then
                Call Loading_Message(MSG_TYPE._Warning_, MSG_KEY._M016)
                T_NAME.Focus()
                Return True
            ElseIf Exist("dorvolio_mt_loc", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"location name", T_NAME.Text.Trim}, False) Then
                If MsgBox("The location name: '" & T_NAME.Text.Trim & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                    T_NAME.Focus()
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' One handler for every menu command; the branch is chosen by comparing sender with each menu
    ''' item.
    ''' </summary>
    Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, MS_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            ' MyPermission returns True when the action is refused, so each branch exits on True.
            If MyPermission(0, 1, UCase(Me.Name)) Then Exit Sub

            ' Commits any cell still being edited, so that CellValueChanged runs and Edited is
            ' current before it is tested.
            DGV.EndEdit()
            If Edited = True Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes
                        M_SAVE.PerformClick()
                    Case MsgBoxResult.Cancel
                        Exit Sub
                    Case MsgBoxResult.No
                        Edited = False
                        Call ClearCtrl(New Control() {T_ID, T_NAME, T_ADDR, T_DESC, K_INA, K_POS}, True)
                        Ls.Clear()
                End Select
            Else
                Call ClearCtrl(New Control() {T_ID, T_NAME, T_ADDR, T_DESC, K_INA, K_POS}, True)
                Ls.Clear()
            End If

        ElseIf sender Is M_SAVE Then
            Try
                ' A filled code box means inserting one new location from the header; an empty box
                ' means writing back the edited grid rows. The two cases are checked against
                ' different permission numbers.
                If T_ID.Text.Trim <> "" Then
                    If MyPermission(0, 1, UCase(Me.Name)) Then Exit Sub
                Else
                    If MyPermission(0, 2, UCase(Me.Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub
                If T_ID.Text.Trim <> "" Then
                    InsertTable("dorvolio_mt_loc", "var_id", T_ID.Text.Trim, 'Location Code
                                "var_name", T_NAME.Text.Trim, 'Location Name
                                "var_addr", T_ADDR.Text.Trim, 'Location Address
                                "var_desc", T_DESC.Text.Trim, 'Remark
                                "tin_inactive", If(K_INA.Checked, 1, 0),
                                "tin_posloc", If(K_POS.Checked, 1, 0)
                                )
                    Call MyLog(ModuleType._MT_LOC_, ActionType._INSERT_, T_ID.Text.Trim)
                    Call Loading_Message(MSG_TYPE._Information_, MSG_KEY._K000, New String() {"location", T_ID.Text.Trim})
                    ' The new row is appended to the grid directly instead of reloading, then
                    ' selected and scrolled into view.
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, T_ADDR.Text.Trim, T_DESC.Text.Trim, K_POS.Checked, K_INA.Checked)
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = (DGV.RowCount - 1)
                Else
                    DGV.EndEdit()

                    If Ls.Count > 0 Then
                        ' Blank names are checked on every non-new row in the grid, not only on
                        ' the edited rows in Ls.
                        Dim EmptyName = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And NullOK(r.Cells(1).Value).Trim = "").Select(Function(r) r.Cells(1)).FirstOrDefault
                        If Not IsNothing(EmptyName) Then
                            Call Loading_Message(MSG_TYPE._Warning_, MSG_KEY._M016)
                            DGV.CurrentCell = EmptyName
                            DGV.Focus()
                            Exit Sub
                        End If

                        ' Rows are grouped by lower-cased name, and the first name shared by two
                        ' or more rows is taken. Example: "Store A" and "store a" both become
                        ' "store a", giving a group of 2, so the user is prompted with the
                        ' lower-cased name.
                        Dim CheckName = (From r In DGV.Rows.Cast(Of DataGridViewRow)
                                        Where Not r.IsNewRow
                                        Group By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group
                                        Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault
                        If Not IsNothing(CheckName) Then
                            If MsgBox("The location name: '" & CheckName.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                                DGV.Focus()
                                ' On No, focus moves to the last grid row carrying the duplicate
                                ' name.
                                DGV.CurrentCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) LCase(r.Cells(1).Value) = CheckName.Name.ItemId).Select(Function(r) r.Cells(1)).LastOrDefault
                                Exit Sub
                            End If
                        End If

                        ' Values are added by position in grid column order (code, name, address,
                        ' remark, POS, inactive), so the table's columns must follow that same
                        ' order.
                        Ds.Tables(0).Rows.Clear()
                        Ls.ForEach(Sub(r)
                                       Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, r.Cells(5).Value)
                                   End Sub)

                        ' AcceptChanges turns the added rows into Unchanged, and SetModified then
                        ' marks them Modified. This makes Update issue UPDATE statements keyed on
                        ' var_id instead of inserting the rows again.
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())

                        ' Creating the command builder attaches it to the adapter so that Update
                        ' can generate the UPDATE command; it must exist before Update is called.
                        Dim cmb As New MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))

                        ' The codes of the saved rows are joined for both the log entry and the
                        ' confirmation message.
                        Dim Rs() = Ls.Select(Function(r) r.Cells(0).Value).ToArray
                        Call MyLog(ModuleType._MT_LOC_, ActionType._EDIT_, String.Join(", ", Rs))
                        Call Loading_Message(MSG_TYPE._Information_, MSG_KEY._K002, New String() {"location", String.Join(", ", Rs)})
                    End If
                End If
                ' Pending grid edits are cleared only after a grid save, so edits made before a
                ' single-record insert survive it. If an exception is caught, Ls and Edited are
                ' left unchanged.
                If T_ID.Text.Trim = "" Then Ls.Clear()
                Call ClearCtrl(New Control() {T_ID, T_NAME, T_ADDR, T_DESC, K_INA, K_POS}, True)
                Edited = Ls.Count > 0
            Catch ex As Exception
                Call Loading_Message(MSG_TYPE._Error_, MSG_KEY._V009, New String() {ex.Message})
            End Try

        ElseIf sender Is M_DUP Then
            ' Copies the current grid row into the header fields as a template; the code must then
            ' be changed, or Permission_Save rejects it as existing.
            If MyPermission(0, 1, UCase(Me.Name)) Then Exit Sub

            If Not IsNothing(DGV.CurrentCell) Then
                With DGV.Rows(DGV.CurrentCell.RowIndex)
                    T_ID.Text = NullOK(.Cells(0).Value)
                    T_NAME.Text = NullOK(.Cells(1).Value)
                    T_ADDR.Text = NullOK(.Cells(2).Value)
                    T_DESC.Text = NullOK(.Cells(3).Value)
                    K_POS.Checked = ToBoolean(.Cells(4).Value)
                    K_INA.Checked = ToBoolean(.Cells(5).Value)
                End With
                T_ID.Focus()
                T_ID.SelectAll()
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            ' Opens the upload dialog with the module name and row code, then refreshes the
            ' attachment indicator for the folder "MT_LOC\" plus the code.
            If Not IsNothing(DGV.CurrentCell) Then
                Dim R = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(R) Then
                    With New MT_UPLOAD
                        .Param.Add("MT_LOC")
                        .Param.Add(R.Cells(0).Value)
                        Call .ShowDialog()
                        Call MyAttachFile("MT_LOC\" & NullOK(R.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(0, 3, UCase(Me.Name)) Then Exit Sub

            If DGV.SelectedRows.Count > 0 Then
                ' The in-use check, database delete, log and messages all use the code of the
                ' first selected row.
                Dim ID As String = DGV.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value).FirstOrDefault
                If SysInUsed("MT_LOC", ID) Then Exit Sub
                ' For a question message, Loading_Message returns True when the user confirms.
                If Loading_Message(MSG_TYPE._Question_, MSG_KEY._K005, New String() {"location", ID}) Then
                    DeleteTable("dorvolio_mt_loc", "var_id", "=", ID)
                    Call MyLog(ModuleType._MT_LOC_, ActionType._DELETE_, ID)
                    Call Loading_Message(MSG_TYPE._Information_, MSG_KEY._K001, New String() {"location", ID})

                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                    Call ClearCtrl(New Control() {T_ID, T_NAME, T_ADDR, T_DESC, K_INA, K_POS}, True)
                    ' Drops any pending edit for the deleted code so a later grid save does not
                    ' write it back.
                    Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = ID)
                    Edited = Ls.Count > 0
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            'IMPORT
            If MyPermission(0, 8, UCase(Me.Name)) Then Exit Sub

            With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IM, _
                               IE.SYS_IE.FORM_NAME.L_Location, _
                               "location")
                .Text = "Location"
                ' The grid is reloaded only when the import dialog returns OK.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then Call Loading()
            End With
        ElseIf sender Is M_EXPORT Then
            If MyPermission(0, 9, UCase(Me.Name)) Then Exit Sub

            With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EX, _
                               IE.SYS_IE.FORM_NAME.L_Location, _
                               "location")
                .Text = "Location"
                .ShowDialog()
            End With
        ElseIf sender Is MS_CLOSE Then
            'CLOSE
            Me.Close()
        End If
    End Sub

    Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        ' The Delete key goes through the same delete command, including its permission check.
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub

    ''' <summary>
    ''' Header cells (index -1) are ignored. A row is recorded on its first change; if its code is
    ''' already in Ls, columns 1 to 4 are copied onto the stored row instead.
    ''' </summary>
    Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim Find = Ls.Find(Function(r) r.Cells(0).Value = DGV(0, e.RowIndex).Value)

            If IsNothing(Find) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            Else
                With DGV.Rows(e.RowIndex)
                    Find.Cells(1).Value = .Cells(1).Value
                    Find.Cells(2).Value = .Cells(2).Value
                    Find.Cells(3).Value = .Cells(3).Value
                    Find.Cells(4).Value = .Cells(4).Value
                End With
            End If
            Edited = True
        End If
    End Sub

    ''' <summary>
    ''' B_F goes to the first page, B_P to the previous one and B_N to the next; anything else,
    ''' which is B_L, goes to the last. The page box is updated before the call, for example "3"
    ''' with B_P becomes 2 and page 2 is requested.
    ''' </summary>
    Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_N.Click, B_P.Click, B_L.Click

        If sender Is B_F Then
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Call Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Call Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Call Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            Call Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If


    End Sub

    Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_DESC.TextChanged, T_ADDR.TextChanged
        ' Only changes made while the control has focus count as edits, so text set by code
        ' (clearing, duplicating, loading) does not mark the form as changed.
        If sender.Focused Then Edited = True
    End Sub

    Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged, K_POS.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub

    ''' <summary>
    ''' Asks about unsaved work before closing. After a Yes, the close is cancelled if Edited is
    ''' still True, because validation stopped the save, the save failed, or grid edits remain.
    ''' </summary>
    Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited = True Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    If Edited = True Then e.Cancel = True
                Case MsgBoxResult.No

                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    Sub MT_LOC_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call MyIcon(Me)
        Call MyOverFlowMenuStrip(MAIN)
    End Sub

    ''' <summary>
    ''' Whenever a cell is entered, the attachment indicator is refreshed for that row's location
    ''' code.
    ''' </summary>
    Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            With DGV.Rows(e.RowIndex)
                Call MyAttachFile("MT_LOC\" & NullOK(.Cells(0).Value), "", M_ATTACH)
            End With
        End If
    End Sub
End Class
