' Maintains school session records (code, name, description and inactive flag) in the sch_sess
' table through a paged grid and a set of entry fields. New sessions are typed into the fields and
' inserted one at a time. Edits made directly in the grid are collected in the row cache Ls by the
' cell-change handler and written back together on save through the data adapter. A filled Session
' Code field is what makes save insert rather than update from the grid. The Edited flag is set by
' field, checkbox and grid changes and recomputed after save and delete; it drives the save
' prompts on New and on closing.
Imports MT
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports CustomClass.CustomModule
Imports IE
Imports System.ComponentModel

Public Class SCH_SESSION
    ''' <summary>
    ''' True while field or grid changes are unsaved; checked by New and by FormClosing before
    ''' offering to save.
    ''' </summary>
    Dim Edited As Boolean
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Grid rows edited since the last update save, one per session code; they are replayed into Ds
    ''' on save and trimmed on delete.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)
    Public Sub New()
        InitializeComponent()
        With DGV
            Call CustomModule.GridHeader(DGV, {"Session Code", "Session Name", "Description", "Inactive"}, {12, 25, 25, 6}, {"Inactive"}, {ColumnType.CheckBoxColumn}, Nothing)
            Call CustomModule.GridCellReadOnly(True, DGV, {"Session Code"})
        End With
        ' Adapters are built once with a var_id key filter; the save handler uses only Da(0),
        ' whose update commands are generated at save time.
        Da = CustomModule.MySqlDataAdapter({"sch_sess"}, "SCH_SESSION", {"var_id = @var_id"}, Ds)
        Call Loading()
        Ls = New List(Of DataGridViewRow)
        Exit Sub
    End Sub
    Public Sub Loading()
        CustomModule.Param = New List(Of Object)()
        CustomModule.Pro_ProcedureName = "DORVOLIO_PRO_SCH_SESSION"
        ' The Session Code field text goes in as the first procedure parameter, followed by the
        ' literal FALSE, before the grid is filled from page 0.
        CustomModule.Pro_Param.Add(T_ID.Text.Trim())
        CustomModule.Pro_Param.Add("FALSE")
        CustomModule.Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
        Exit Sub
    End Sub
    Public Sub T_Id_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_ID.KeyPress
        ' Enter reloads the grid using the typed text, then clears the field so the next save does
        ' not take it as a new Session Code.
        If e.KeyChar = ChrW(13) Then
            Call Loading()
            T_ID.Clear()
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Returns True to block the save. Checks run only when the Session Code field is filled (the
    ''' insert case), in this order: code already in sch_sess, name already in sch_sess, then empty
    ''' name, focusing the offending field. An empty code returns False, so grid updates pass
    ''' straight through.
    ''' </summary>
    Public Function Permission_Save() As Boolean

        '// Check If Posibile value is nothing, then prompt user to fill value
        If T_ID.Text.Trim() <> "" Then '// Session Code, Required
            If CustomModule.Exist("sch_sess", "var_id", {"var_id", "=", T_ID.Text.Trim()}, {"Session Code", T_ID.Text.Trim()}, True) Then
                T_ID.Focus()
                Return True
            End If
            If CustomModule.Exist("sch_sess", "var_name", {"var_name", "=", T_NAME.Text.Trim()}, {"Session Name", T_NAME.Text.Trim()}, True) Then
                T_NAME.Focus()
                Return True
            End If
            If T_NAME.Text.Trim() = "" Then
                CustomModule.Loading_Message(MSG_TYPE.Req, MSG_KEY.Populate, {})
                T_NAME.Focus()
                Return True
            End If
        End If
        Return False
    End Function
    Public Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_IMPORT.Click, M_EXPORT.Click, MS_CLOSE.Click, M_DELETE.Click, M_ATTACH.Click, M_DUP.Click
        If sender Is M_NEW Then
            ' MyPermission returning True means the action is refused, so the handler stops here.
            If CustomModule.MyPermission(FrmRep.None, Permission.Add, UCase(Me.Name)) Then Exit Sub
            DGV.EndEdit()
            If Edited = True Then
                ' Yes runs the save handler, which clears the fields itself on success; No
                ' discards the field values and the pending grid edits in Ls; Cancel leaves
                ' everything as it is.
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton1, CustomModule.AppMsg)
                    Case MsgBoxResult.Yes
                        M_SAVE.PerformClick()
                    Case MsgBoxResult.No
                        Edited = False
                        ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True)
                        Ls.Clear() '// Clear item save cache

                    Case Else
                        Exit Sub
                End Select
            Else
                ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True)
                Ls.Clear() '// Clear item save cache
            End If
        ElseIf sender Is M_SAVE Then

            '// Save data into database
            Try
                '// Check Permission
                If T_ID.Text.Trim() <> "" Then
                    ' A filled code is an insert and needs Add rights; an empty code means a grid
                    ' update and needs Edit rights.
                    If CustomModule.MyPermission(FrmRep.None, Permission.Add, UCase(Me.Name)) Then Exit Sub
                Else
                    If CustomModule.MyPermission(FrmRep.None, Permission.Edit, UCase(Me.Name)) Then Exit Sub
                End If
                '// Check Permission
                If Permission_Save() Then Exit Sub
                '// Save into database
                If T_ID.Text.Trim() <> "" Then
                    '// INSERT INTO database
                    CustomModule.InsertTable("sch_sess", {"var_id", T_ID.Text.Trim(), "var_name", T_NAME.Text.Trim(), "var_desc", T_DESC.Text.Trim(), "tin_inactive", If(K_INA.Checked, 1, 0), "var_create", UID, "dat_create", Now})

                    '// ENTRY AUDIT TRAIL
                    CustomModule.MyLog(CustomModule.ModuleType.SCH_SESSION, CustomModule.ActionType.Create, T_ID.Text.Trim())

                    '// PROMP VISUAL
                    Call CustomModule.Loading_Message(CustomModule.MSG_TYPE.Suc, CustomModule.MSG_KEY.Save, {"Session", T_ID.Text.Trim()})

                    ' The new row is appended to the grid instead of reloading it, then selected
                    ' and scrolled into view.
                    DGV.Rows.Add(T_ID.Text.Trim(), T_NAME.Text.Trim(), T_DESC.Text.Trim(), K_INA.Checked) '//Add New Row into grid view
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    '// Update On Database
                    DGV.EndEdit()

                    ' With no cached grid edits, the update path writes nothing.
                    If Ls.Count > 0 Then

                        '// Check 1. Bidden save dublicate record On Database
                        Dim firstEmptyCodeCtrl = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow And CustomModule.NullOK(r.Cells(1).Value).Trim() = "").Select(Function(r) r.Cells(1)).FirstOrDefault()
                        ' Any grid row with a blank name stops the whole batch and puts the cursor
                        ' on that cell.
                        If Not IsNothing(firstEmptyCodeCtrl) Then
                            CustomModule.Loading_Message(MSG_TYPE.Req, MSG_KEY.Populate, {})
                            DGV.CurrentCell = firstEmptyCodeCtrl
                            DGV.Focus()
                            Exit Sub
                        End If

                        ' Groups every grid row by lower-cased name and takes the first name held
                        ' by two or more rows; for example "Term 1" and "term 1" both fall under
                        ' "term 1". This only warns, so the user may still save.
                        Dim sameCodeCollection = (From r In DGV.Rows.Cast(Of DataGridViewRow)()
                         Where Not r.IsNewRow
                         Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group
                         Where NameGroup.Count > 1 And Name.ItemId <> ""
                         Select New With {Name, NameGroup}).FirstOrDefault()

                        If Not IsNothing(sameCodeCollection) Then
                            If MsgBox("The session name: '" & sameCodeCollection.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, CustomModule.AppMsg) = MsgBoxResult.No Then
                                DGV.Focus()
                                ' Moves to the last row carrying the duplicated name.
                                DGV.CurrentCell = (From r In DGV.Rows.Cast(Of DataGridViewRow)()
                                                                 Where LCase(r.Cells(1).Value) = sameCodeCollection.Name.ItemId
                                                                 Select r.Cells(1)).LastOrDefault()
                                Exit Sub
                            End If
                        End If

                        '// Update On Dataset
                        Ds.Tables(0).Rows.Clear()
                        ' Ds is rebuilt from the cached rows only, in column order code, name,
                        ' description, inactive.
                        Ls.ForEach(Sub(r)
                                       Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value)
                                   End Sub)

                        ' AcceptChanges marks the added rows Unchanged, and SetModified then flags
                        ' each one Modified, so Update sends UPDATE statements rather than INSERTs
                        ' for rows that already exist.
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r) r.SetModified()) '// Flag For Update

                        '// Update On Database
                        Using Cmd = New MySqlCommandBuilder(Da(0))
                            ' The command builder derives the UPDATE command from Da(0)'s select
                            ' for the duration of this call.
                            Da(0).Update(Ds.Tables(0))
                        End Using

                        '// Collect revision
                        Dim LogIdColl() As Object = Ls.Select(Function(r) r.Cells(0).Value).ToArray()

                        '// ENTRY AUDIT TRAIL
                        CustomModule.MyLog(CustomModule.ModuleType.SCH_SESSION, CustomModule.ActionType.Update, String.Join(", ", LogIdColl))

                        '// PROMP VISUAL
                        Call CustomModule.Loading_Message(CustomModule.MSG_TYPE.Suc, CustomModule.MSG_KEY.Updated, {"session", String.Join(", ", LogIdColl)})

                    End If

                End If

                '// CLEAR FORM
                If T_ID.Text.Trim = "" Then Ls.Clear() '// Clear item save cache
                ' The cache is emptied only on the update path, so grid edits made before
                ' inserting a new record stay pending.
                ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True)
                ' After an insert with cached grid edits this stays True, which makes closing
                ' prompt again; after an update it becomes False.
                Edited = Ls.Count > 0
            Catch ex As Exception
                ' Errors, like a blocked validation, leave Edited unchanged, so a close that
                ' triggered this save stays cancelled.
                Call CustomModule.Loading_Message(CustomModule.MSG_TYPE.Err, CustomModule.MSG_KEY.None, {ex.Message})
            End Try

        ElseIf sender Is M_DUP Then
            If CustomModule.MyPermission(FrmRep.None, Permission.Add, UCase(Me.Name)) Then Exit Sub
            If Not IsNothing(DGV.CurrentCell) Then
                ' Copies the current row into the fields. The code is unchanged, so
                ' Permission_Save rejects it until the user edits it.
                Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                '// POPULATE DATA ON FORM CONTROL
                T_ID.Text = CustomModule.NullOK(Row.Cells(0).Value)
                T_NAME.Text = CustomModule.NullOK(Row.Cells(1).Value)
                T_DESC.Text = CustomModule.NullOK(Row.Cells(2).Value)
                K_INA.Checked = CustomModule.ToBoolean(Row.Cells(3).Value)
                T_ID.Focus()
                T_ID.SelectAll()
                ' Set explicitly because the focused-only text handlers ignore these programmatic
                ' changes.
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(DGV.CurrentCell) Then
                Dim Row = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(Row) Then
                    ' The upload dialog receives the module name and the session code; afterwards
                    ' the attachment indicator is refreshed for the path SCH_SESSION\ plus the
                    ' code.
                    Using Doc As New MT_UPLOAD()
                        With Doc
                            .Param.Add("SCH_SESSION")
                            .Param.Add(CType(Row.Cells(0).Value, String))
                            .ShowDialog()

                            '// MY ATTACH FILE
                            Call CustomModule.MyAttachFile("SCH_SESSION\" & CustomModule.NullOK(Row.Cells(0).Value), "", M_ATTACH)
                        End With
                    End Using

                End If
            End If
        ElseIf sender Is M_DELETE Then
            '// Delete In Database
            If CustomModule.MyPermission(FrmRep.None, Permission.Delete, UCase(Me.Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' Only the first selected row's code is checked, deleted and logged.
                Dim ItemId = CType((From Row As DataGridViewRow In DGV.SelectedRows Select Row.Cells(0).Value).FirstOrDefault(), String)

                '// CHECK IF ITEM IS IN USE
                If CustomModule.SysInUsed("SCH_SESSION", ItemId) Then
                    Exit Sub
                End If

                If CustomModule.Loading_Message(MSG_TYPE.Cfm, MSG_KEY.Delete, {"Session", ItemId}) Then
                    CustomModule.DeleteTable("sch_sess", {"var_id", "=", ItemId})

                    '// ENTRY AUDIT TRAIL
                    CustomModule.MyLog(CustomModule.ModuleType.SCH_SESSION, CustomModule.ActionType.Delete, ItemId)

                    '// PROMP VISUAL 
                    CustomModule.Loading_Message(MSG_TYPE.Suc, MSG_KEY.Deleted, {"Session", ItemId})

                    '// REMOVE ROW ON GRID VIEW
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList().ForEach(Sub(r) DGV.Rows.Remove(r))

                    '// Clear form control
                    ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True)
                    Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = ItemId) '// Drop the deleted item from the save cache
                    ' Recomputed so a delete does not clear the unsaved state of other pending
                    ' grid edits.
                    Edited = Ls.Count > 0
                End If

            End If
        ElseIf sender Is M_IMPORT Then

            Using Imp As SYS_IE = New SYS_IE(SYS_IE.IMP_EXP.IMPORT, SYS_IE.FORM_NAME.Session, "session")
                Imp.Text = "Session"
                With Imp
                    ' The grid reloads only when the import dialog returns OK.
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Call Loading()
                    End If
                End With
            End Using


        ElseIf sender Is M_EXPORT Then

            Using Exp As SYS_IE = New SYS_IE(SYS_IE.IMP_EXP.EXPORT, SYS_IE.FORM_NAME.Session, "session")
                Exp.Text = "Session"
                With Exp
                    .ShowDialog()
                End With
            End Using

        ElseIf sender Is MS_CLOSE Then
            Me.Close()

        End If
    End Sub

    Public Sub GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' The Delete key goes through the same permission, in-use and confirmation checks as
            ' the menu item.
            M_DELETE.PerformClick()
        End If
    End Sub

    Public Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        '// UPDATE ROW IN SAVE STACK
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then

            ' Looks up the cache by Session Code, which is read-only in the grid and so a stable
            ' key. An uncached code adds the grid row object itself. Otherwise name, description
            ' and inactive are copied into the cached row, keeping it current when it is not the
            ' same row object.
            Dim r As DataGridViewRow = Ls.Find(Function(x) x.Cells(0).Value = DGV.Item(0, e.RowIndex).Value)
            If IsNothing(r) Then
                Ls.Add(DGV.Rows(e.RowIndex)) '// Add New Flagged In Save Update Stack
            Else
                With r
                    .Cells(1).Value = DGV.Rows(e.RowIndex).Cells(1).Value
                    .Cells(2).Value = DGV.Rows(e.RowIndex).Cells(2).Value
                    .Cells(3).Value = DGV.Rows(e.RowIndex).Cells(3).Value
                End With
            End If
            Edited = True
        End If
    End Sub

    Public Sub GridView_Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click

        If sender Is B_F Then
            ' First page: for example, from page 3 the field becomes 1 and mode 3 is requested
            ' with page 0; on page 1 nothing happens.
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                CustomModule.Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If


        ElseIf sender Is B_P Then

            ' Previous page: from page 3 the field becomes 2 and page 2 is requested; page 1 stays
            ' put.
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                CustomModule.Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        ElseIf sender Is B_N Then

            ' Next page only needs a positive current page; no upper bound is checked here.
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                CustomModule.Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            ' The remaining button, B_L, requests mode 4 with the current page number.
            CustomModule.Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub

    Public Sub T_ID_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_DESC.TextChanged
        ' Only typing in a focused control counts as an edit, so ClearCtrl and programmatic fills
        ' do not set the flag.
        If sender.Focused Then Edited = True
    End Sub

    Public Sub K_INACTIVE_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub

    Public Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Committing an in-progress cell first lets CellValueChanged update Ls and Edited before
        ' the prompt.
        DGV.EndEdit()
        If Edited = True Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton1, CustomModule.AppMsg)
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    ' The form stays open when the save did not clear Edited: blocked validation,
                    ' an error, or grid edits still cached after inserting a new record.
                    If Edited = True Then e.Cancel = True
                Case MsgBoxResult.No
                Case Else
                    e.Cancel = True
            End Select
        End If

    End Sub
    Public Sub MT_LOC_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Call CustomModule.MyIcon(Me)
    End Sub
    Private Sub T_SORT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        '// ALLOW DOUBLE
        DoubleInput(e, CType(sender, TextBox))
    End Sub

    Public Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        ' Header cells are skipped; entering any data cell refreshes the attachment indicator for
        ' that row's session code.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim Row = DGV.Rows(e.RowIndex)
            '// MY ATTACH FILE
            Call CustomModule.MyAttachFile("SCH_SESSION\" & CustomModule.NullOK(Row.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub

End Class
