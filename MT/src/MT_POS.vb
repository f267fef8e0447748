' Maintains position master records in a grid form, inserting new ones from the text boxes and
' writing edited grid rows back through a MySQL data adapter. Loading fills the grid through a
' stored procedure and Pagination_GridView, and the page buttons call the same routine with other
' arguments. Cell edits are collected in Ls and written only when Save runs with T_ID empty. The
' Edited flag is shared by the New, Save, Delete and FormClosing paths: it decides whether the
' user is asked to save, and whether closing is cancelled after a Save that did not finish.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports System.Linq
Public Class MT_POS
    ''' <summary>
    ''' Unsaved-changes flag. It is set by focused text box or check box changes, grid cell edits
    ''' and Duplicate, and recomputed from Ls after a Save or Delete that completes.
    ''' </summary>
    Dim Edited As Boolean
    ''' <summary>
    ''' Adapters built in the constructor for dorvolio_mt_pos. Only the first one is used, for the
    ''' grid update on Save.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    ''' <summary>
    ''' Filled through the constructor's adapter call. Its first table is refilled from Ls on each
    ''' grid save.
    ''' </summary>
    Dim Ds As DataSet
    ''' <summary>
    ''' Grid rows edited since the last grid save, with one entry per position code.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        GridHeader(DGV, {"Position Code", "Position Name", "Position Name (S.L)", "Remark", "Inactive"}, {10, 25, 25, 25, 6},
                    {"Inactive"}, {CustomClass.CustomModule.ColumnType.Check})

        GridCellReadOnly(True, DGV, {"Position Code"})
        ' Adapters are built against a var_id filter. Save later gets its UPDATE command from
        ' Da(0) through MySqlCommandBuilder.
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_mt_pos"}, "MT_POS", {"var_id = @var_id"}, Ds)

        Me.Loading()

        Ls = New List(Of DataGridViewRow)
    End Sub

    Sub Loading()
        ' Resets the procedure parameters, then adds the ID filter and the flag before
        ' Pagination_GridView reads them to fill DGV.
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_POS"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub
    Sub T_Id_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_ID.KeyPress
        ' Enter reloads the grid filtered by the typed code, then clears the box so that it does
        ' not count as a new record on Save.
        If e.KeyChar = Chr(13) Then
            Me.Loading()
            T_ID.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Returns True to block the insert. Checks run only when T_ID has text, which is the insert
    ''' path. A code that already exists blocks, an empty name blocks, and a name used by another
    ''' code blocks only if the user answers No.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            If Exist("dorvolio_mt_pos", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"position code", T_ID.Text.Trim}, True) = True Then
                T_ID.Focus()
                Return True
            End If
            If T_NAME.Text.Trim = "" Then
                Loading_Message(3, 16)
                T_NAME.Focus()
                Return True
            ElseIf Exist("dorvolio_mt_pos", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"position name", T_NAME.Text.Trim}, False) = True Then
                ' DefaultButton2 makes No the default answer, so pressing Enter keeps the
                ' duplicate name from being saved.
                If MsgBox("The position name: '" & T_NAME.Text.Trim & "' is already existed." & vbNewLine &
                          "Do you want to continue to save this name?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, AppMsg) = vbNo Then
                    T_NAME.Focus()
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' One handler serves every menu item, and each branch tests the sender. Where a MyPermission
    ''' call returns True, the branch stops before doing anything.
    ''' </summary>
    Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MS_CLOSE.Click, M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_DUP.Click,
        M_ATTACH.Click, M_IMPORT.Click, M_EXPORT.Click
        If sender Is M_NEW Then
            If MyPermission(CustomClass.CustomModule.FrmRep.MT_POS, Permission.Add, UCase(Me.Name)) = True Then Exit Sub
            ' Commits any open cell edit so CellValueChanged records it in Ls and sets Edited
            ' before the flag is read.
            DGV.EndEdit()
            If Edited = True Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, AppMsg)
                    Case vbYes
                        ' Save clears the text boxes itself. If Save is blocked or fails, the form
                        ' is left as it was.
                        M_SAVE.PerformClick()
                    Case vbNo
                        Edited = False
                        ' Discards the pending grid edits by emptying Ls, so a later Save no
                        ' longer writes them.
                        ClearCtrl({T_ID, T_NAME, T_ADDR, T_DESC, K_INA}, True)
                        Ls.Clear()
                    Case Else
                        Exit Sub
                End Select
            Else
                ClearCtrl({T_ID, T_NAME, T_ADDR, T_DESC, K_INA}, True)
                Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                ' A filled T_ID means a new record from the text boxes. An empty T_ID means saving
                ' the grid rows collected in Ls.
                If T_ID.Text.Trim <> "" Then
                    If MyPermission(CustomClass.CustomModule.FrmRep.MT_POS, Permission.Add, UCase(Me.Name)) = True Then Exit Sub
                Else
                    If MyPermission(CustomClass.CustomModule.FrmRep.MT_POS, Permission.Edit, UCase(Me.Name)) = True Then Exit Sub
                End If

                If Permission_Save() = True Then Exit Sub

                If T_ID.Text.Trim <> "" Then
                    InsertTable("dorvolio_mt_pos", "var_id", T_ID.Text.Trim,
                                     "var_name", T_NAME.Text.Trim,
                                     "var_addr", T_ADDR.Text.Trim,
                                     "var_desc", T_DESC.Text.Trim,
                                     "tin_inactive", If(K_INA.Checked = True, 1, 0))
                    MyLog(ModuleType.Pos, ActionType.Add, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Success, MSG_KEY.InsertSuccess, {"position", T_ID.Text.Trim})

                    ' Appends the inserted record to the grid and scrolls to it, rather than
                    ' reloading the page.
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, T_ADDR.Text.Trim, T_DESC.Text.Trim, K_INA.Checked)

                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' Looks for the first real grid row whose name column is blank. It scans
                        ' every row on the page, not just the edited ones.
                        Dim ErrCell = (From r In DGV.Rows.Cast(Of DataGridViewRow)()
                                      Where r.IsNewRow = False And NullOK(r.Cells(1).Value).Trim = "" Select r.Cells(1)).FirstOrDefault

                        If Not IsNothing(ErrCell) Then
                            Loading_Message(3, 16)
                            DGV.CurrentCell = ErrCell
                            DGV.Focus()
                            Exit Sub

                        Else
                            ' Groups all grid rows by lower-cased name and takes the first name
                            ' shared by two or more rows. For example, "Clerk" and "clerk" form
                            ' one group of 2 and trigger the question.
                            Dim ErrRow = (From r As DataGridViewRow _
                                     In DGV.Rows.Cast(Of DataGridViewRow)() Where r.IsNewRow = False
                                     Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group
                                     Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault

                            If Not IsNothing(ErrRow) Then
                                If MsgBox("The position name: '" & ErrRow.Name.ItemId & "' is already existed." & vbNewLine &
                                                 "Do you want to continue to save this name?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, AppMsg) = vbNo Then
                                    DGV.Focus()
                                    ' Puts the cursor on the last row carrying the duplicated
                                    ' name.
                                    DGV.CurrentCell = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) LCase(r.Cells(1).Value) = ErrRow.Name.ItemId).Select(Function(r) r.Cells(1)).LastOrDefault
                                    Exit Sub
                                End If
                            End If
                        End If
                        ' Rebuilds the table from Ls in column order. AcceptChanges followed by
                        ' SetModified marks every row Modified, so Update issues UPDATEs for them
                        ' instead of INSERTs.
                        Ds.Tables(0).Rows.Clear()
                        Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value))
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())

                        Dim DBCommand = New MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))

                        ' The log and message list the saved codes. For example, edits to P01 and
                        ' P02 give "P01, P02".
                        Dim ls_tmp() As Object = Ls.Select(Function(r) r.Cells(0).Value).ToArray
                        MyLog(ModuleType.Pos, ActionType.Edit, String.Join(", ", ls_tmp))
                        Loading_Message(MSG_TYPE.Success, MSG_KEY.UpdateSuccess, {"position", String.Join(", ", ls_tmp)})
                    End If
                End If
                ' Both save paths end here. Grid edits still pending after an insert stay pending.
                If T_ID.Text.Trim = "" Then Ls.Clear()
                ' This must come after the T_ID test above, because ClearCtrl empties T_ID and the
                ' test would then always clear Ls.
                ClearCtrl({T_ID, T_NAME, T_ADDR, T_DESC, K_INA}, True)
                Edited = Ls.Count > 0
            Catch ex As Exception
                ' On an error Edited is left unchanged, so FormClosing still treats the data as
                ' unsaved.
                Loading_Message(MSG_TYPE.Critical, MSG_KEY.ErrorSaving, {ex.Message})
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(CustomClass.CustomModule.FrmRep.MT_POS, Permission.Add, UCase(Me.Name)) = True Then Exit Sub
            ' Copies the current row into the text boxes so that entering a new code and saving
            ' inserts a copy. The code is selected so that typing replaces it.
            If IsNothing(DGV.CurrentCell) = False Then
                Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(Row.Cells(0).Value)
                T_NAME.Text = NullOK(Row.Cells(1).Value)
                T_ADDR.Text = NullOK(Row.Cells(2).Value)
                T_DESC.Text = NullOK(Row.Cells(3).Value)
                K_INA.Checked = ToBoolean(Row.Cells(4).Value)
                T_ID.Focus()
                T_ID.SelectAll()
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If IsNothing(DGV.CurrentCell) = False Then
                Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If IsNothing(Row) = False Then
                    Dim attachfile = New MT_UPLOAD
                    With attachfile
                        .Param.Add("MT_POS")
                        .Param.Add(Row.Cells(0).Value)
                        ' After the upload dialog closes, MyAttachFile is called with the same
                        ' path form that DGV_CellEnter uses, MT_POS\ followed by the code.
                        .ShowDialog()
                        MyAttachFile("MT_POS\" & NullOK(Row.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(CustomClass.CustomModule.FrmRep.MT_POS, Permission.Delete, UCase(Me.Name)) = True Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' Only the first code in SelectedRows is checked, deleted and logged.
                Dim ID As String = (From r As DataGridViewRow In DGV.SelectedRows.Cast(Of DataGridViewRow)()
                                    Select NullOK(r.Cells(0).Value)).FirstOrDefault
                ' Deletion stops when SysInUsed returns True for the code.
                If SysInUsed("MT_POS", ID) = True Then Exit Sub
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.DeleteQuestion, {"position", ID}) = True Then
                    DeleteTable("dorvolio_mt_pos", "var_id", "=", ID)

                    MyLog(ModuleType.Pos, ActionType.Delete, ID)
                    Loading_Message(MSG_TYPE.Success, MSG_KEY.DeleteSuccess, {"position", ID})

                    DGV.SelectedRows.Cast(Of DataGridViewRow)().ToList.ForEach(Sub(r) DGV.Rows.Remove(r))

                    ClearCtrl({T_ID, T_NAME, T_ADDR, T_DESC, K_INA}, True)
                    ' Drops any pending edits for the deleted code, so a later grid save does not
                    ' write that row.
                    Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = ID)
                    Edited = Ls.Count > 0
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            If MyPermission(CustomClass.CustomModule.FrmRep.MT_POS, Permission.ImportExcel, UCase(Me.Name)) = True Then Exit Sub
            With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.MT_POS, "position")
                .Text = "Position"
                If .ShowDialog = Windows.Forms.DialogResult.OK Then Loading()
            End With
        ElseIf sender Is M_EXPORT Then
            If MyPermission(CustomClass.CustomModule.FrmRep.MT_POS, Permission.ExportToExcel, UCase(Me.Name)) = True Then Exit Sub
            With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.MT_POS, "position")
                .Text = "Position"
                .ShowDialog()
            End With
        ElseIf sender Is MS_CLOSE Then
            Me.Close()
        End If
    End Sub

    Sub GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        ' Delete goes through the same permission check and confirmation as the menu item.
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub

    Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' Skips header cells, whose index is -1.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' Ls is matched by the code column. An unseen code adds the grid row itself. A known
            ' code has its entry's cells overwritten with this row's values, so the save writes
            ' the latest ones.
            Dim ExistRow = Ls.Find(Function(r) r.Cells(0).Value = DGV(0, e.RowIndex).Value)
            If IsNothing(ExistRow) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            Else
                Dim _Row = DGV.Rows(e.RowIndex)
                With ExistRow
                    .Cells(1).Value = _Row.Cells(1).Value
                    .Cells(2).Value = _Row.Cells(2).Value
                    .Cells(3).Value = _Row.Cells(3).Value
                    .Cells(4).Value = _Row.Cells(4).Value
                End With
            End If
            Edited = True
        End If
    End Sub

    ''' <summary>
    ''' Val turns non-numeric page text into 0. For example, Previous on "3" sets "2" and passes 2,
    ''' while Next on "0" or blank text does nothing.
    ''' </summary>
    Sub GridView_Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_L.Click, B_N.Click, B_P.Click, B_F.Click
        If sender Is B_F Then
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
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

    Sub T_ID_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged,
        T_DESC.TextChanged, T_ADDR.TextChanged
        ' Only changes made while the control has focus count as edits, so ClearCtrl and the
        ' Duplicate fill do not set the flag by themselves.
        If CBool(sender.Focused) = True Then
            Edited = True
        End If
    End Sub

    Sub K_INACTIVE_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles K_INA.CheckedChanged
        If CBool(sender.Focused) = True Then
            Edited = True
        End If
    End Sub

    Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Commits an open cell edit so it counts toward Edited before the user is asked.
        DGV.EndEdit()
        If Edited = True Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, AppMsg)
                Case vbYes
                    M_SAVE.PerformClick()
                    ' Save leaves Edited True when it was blocked, failed, or left grid edits
                    ' pending after an insert, and in those cases closing is cancelled.
                    If Edited = True Then e.Cancel = True
                Case vbNo
                Case vbCancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    Sub MT_POS_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(Me.MAIN)
    End Sub

    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim _Row = DGV.Rows(e.RowIndex)
            ' Calls MyAttachFile with the entered row's code on each cell entry, using the same
            ' path form as the Attach menu.
            MyAttachFile("MT_POS\" & NullOK(_Row.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub

End Class
