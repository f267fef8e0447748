' Maintains school terms in the sch_term table through one form. The entry controls create a
' single new term, while the grid shows existing terms page by page and its edited rows are
' written back in bulk. Loading and the pagination buttons fill the grid from a stored procedure,
' cell edits are collected in Ls, and Edited marks unsaved work. MS_SAVE_Click dispatches every
' menu command: Save inserts when T_ID holds a code, and otherwise validates and updates the rows
' in Ls through the adapter in Da and the table in Ds, both built in the constructor. Term type
' lookups open a popup grid, and CTRL records where the picked code goes.
Imports CustomClass
Public Class SCH_TERM
    ''' <summary>
    ''' Unsaved-work flag. It is set by user typing, checkbox changes, Duplicate and grid cell
    ''' edits, and read by New and by FormClosing to decide whether to prompt.
    ''' </summary>
    Dim Edited As Boolean
    ''' <summary>
    ''' Adapters returned by the MySqlDataAdapter helper; only Da(0) is used, by the bulk update in
    ''' the Save branch.
    ''' </summary>
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    ''' <summary>
    ''' Filled alongside Da by the same helper; Tables(0) is rebuilt from Ls on each bulk update.
    ''' </summary>
    Dim Ds As DataSet
    ''' <summary>
    ''' Grid rows edited since the last save, keyed by the Term Code in cell 0;
    ''' GridView_CellValueChanged adds to it and Save, New and Delete clear or trim it.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)
    ''' <summary>
    ''' Sets up the grid columns, the adapter and the first page, in that order; Ls is created only
    ''' after Loading has run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.BTN_GRID = Me.DGV.att_Button
        With Me.DGV
            Call GridHeader(Me.DGV,
                              New String() {
                                            "Term Code",
                                            "Term Name",
                                            "Description",
                                            "Term Type Code",
                                            "Start Date",
                                            "End Date",
                                            "Accounting Start Date",
                                            "Accounting End Date",
                                            "Sequence",
                                            "Inactive"
                                            },
                              New Integer() {
                                            10,
                                            25,
                                            25,
                                            12,
                                            09,
                                            09,
                                            13,
                                            13,
                                            07,
                                            06
                                             },
                              New String() {
                                            "Start Date",
                                            "End Date",
                                            "Accounting Start Date",
                                            "Accounting End Date",
                                            "Inactive"
                                            },
                              New ColumnType() {
                                            ColumnType.DateTime,
                                            ColumnType.DateTime,
                                            ColumnType.DateTime,
                                            ColumnType.DateTime,
                                            ColumnType.CheckBox},
                              Nothing
                             )
            ' Columns 4 to 7 are the four date columns, so each shows as day-month-year text.
            .Columns.Cast(Of DataGridViewColumn).Where(Function(c As DataGridViewColumn) {4, 5, 6, 7}.Contains(c.Index)).ToList.ForEach(Sub(c As DataGridViewColumn) c.DefaultCellStyle.Format = "dd-MMM-yyyy")
            ' Term Code and Sequence are passed to GridCellReadOnly, so an existing row's key and
            ' order are set only by the insert path.
            Call GridCellReadOnly(True, DGV, {"Term Code", "Sequence"})
            ' Column 3 is Term Type Code; its button and BTN_GRID drive the term type lookup for
            ' grid rows.
            .ShowButtonIndex = New Integer() {3}
            ' Column 8 is Sequence, formatted with N0 as a whole number.
            .IsNumberIntegerIndex = New Integer() {8}
            .IsNumberIntegerFormatIndex = New String() {"N0"}
        End With

        ' The adapter targets sch_term and is keyed on var_id = @var_id; the command builder in
        ' Save derives its UPDATE from this.
        Da = MySqlDataAdapter(New String() {"sch_term"}, "SCH_TERM", New String() {"var_id = @var_id"}, Ds)
        Call Loading()
        Ls = New List(Of DataGridViewRow)()
    End Sub
    ''' <summary>
    ''' Reloads the grid through the stored procedure, filtered by whatever is in T_ID, with "FALSE"
    ''' as the second parameter.
    ''' </summary>
    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM"
        ' The trimmed T_ID text is the filter, so an empty box loads without a code filter.
        Pro_Param.Add(T_ID.Text.Trim())
        Pro_Param.Add("FALSE")
        Call Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub
    ''' <summary>
    ''' Enter in T_ID runs a filtered reload, then clears the box so it is not mistaken for a new
    ''' code to insert.
    ''' </summary>
    Sub T_Id_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            Call Loading()
            T_ID.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Validates the entry controls before an insert and returns True to block the save. The checks
    ''' run only when T_ID has a code, so the grid-update path skips them entirely.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            ' An existing var_id blocks the insert and puts focus back on the code box.
            If Exist("sch_term", "var_id", New Object() {"var_id", "=", T_ID.Text.Trim},
     New String() {"Term Code", T_ID.Text.Trim}, True) Then
                T_ID.Focus()
                Return True
            End If
            ' The name must be unique too; this check runs before the empty-name check below.
            If Exist("sch_term", "var_id", New Object() {"var_name", "=", T_NAME.Text.Trim},
         New String() {"Term Name", T_NAME.Text.Trim}, True) Then
                T_NAME.Focus()
                Return True
            End If
            If T_NAME.Text.Trim = "" Then
                Call Loading_Message(MSG_TYPE.Information, MSG_KEY.K0016)
                T_NAME.Focus()
                Return True
            End If

            ' The term type must exist and be active; COALESCE treats a null inactive flag as 0,
            ' so such types still count as active.
            If InvalidTextBoxDatabase(T_TERM_TYPE, {"Term Type"}, "sch_term_type", "var_id", New Object() {"var_id", "=", T_TERM_TYPE.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then
                Return True
            End If

            ' Only the date parts are compared, so a same-day start and end passes even if the
            ' times differ.
            If D_DATE_BEG.Value.Date > D_DATE_END.Value.Date Then
                MsgBox("Start Date must be equal to or earlier than End Date.", MsgBoxStyle.Exclamation, AppMsg)
                D_DATE_END.Focus()
                Return True
            End If
            If D_DATE_BEG_ACC.Value.Date > D_DATE_END_ACC.Value.Date Then
                MsgBox("Accounting Start Date must be equal to or earlier than Accounting End Date.", MsgBoxStyle.Exclamation, AppMsg)
                D_DATE_END_ACC.Focus()
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Handles every menu command, telling them apart by sender.
    ''' </summary>
    Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, MS_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            ' MyPermission returning True means the action is refused, so each branch exits at
            ' once.
            If MyPermission(FrmRep.No_Rep, Permission.Add, UCase(Me.Name)) Then
                Exit Sub
            End If
            ' Commits any open cell edit first, so CellValueChanged can set Edited before it is
            ' tested.
            Me.DGV.EndEdit()
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes
                        ' Runs the full Save branch; the entry controls are then cleared there
                        ' only if the save got through.
                        M_SAVE.PerformClick()
                    Case MsgBoxResult.No
                        Edited = False
                        Call ClearCtrl(New Control() {T_ID,
                                                      T_NAME,
                                                      T_DESC,
                                                      T_TERM_TYPE,
                                                      T_TERM_TYPE_NAME,
                                                      K_INA,
                                                      D_DATE_BEG,
                                                      D_DATE_END,
                                                      D_DATE_BEG_ACC,
                                                      D_DATE_END_ACC}, True)
                        Ls.Clear()
                    Case Else
                        Exit Sub
                End Select
            Else
                Call ClearCtrl(New Control() {T_ID,
                                              T_NAME,
                                              T_DESC,
                                              T_TERM_TYPE,
                                              T_TERM_TYPE_NAME,
                                              K_INA,
                                              D_DATE_BEG,
                                              D_DATE_END,
                                              D_DATE_BEG_ACC,
                                              D_DATE_END_ACC}, True)
                Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                If T_ID.Text.Trim <> "" Then
                    ' Insert is checked against the Add right and the grid update against the Save
                    ' right.
                    If MyPermission(FrmRep.No_Rep, Permission.Add, UCase(Me.Name)) Then
                        Exit Sub
                    End If
                Else
                    If MyPermission(FrmRep.No_Rep, Permission.Save, UCase(Me.Name)) Then
                        Exit Sub
                    End If
                End If
                If Permission_Save() Then
                    Exit Sub
                End If
                If T_ID.Text.Trim <> "" Then
                    ' The new term goes to the end of the order: with existing orders 1 to 7 the
                    ' query gives 8, and on an empty table COALESCE yields 0 + 1 = 1.
                    Dim int_max As Integer = CInt(GetTable("sch_term", "COALESCE(MAX(int_order), 0) + 1", Nothing, Nothing, Nothing, Nothing).Rows(0).Item(0))
                    Call InsertTable("sch_term",
                                     "var_id", T_ID.Text.Trim(),
                                     "var_name", T_NAME.Text.Trim(),
                                     "var_desc", T_DESC.Text.Trim(),
                                     "var_term_type", T_TERM_TYPE.Text.Trim(),
                                     "int_order", int_max,
                                     "tin_inactive", IIf(K_INA.Checked = True, 1, 0),
                                     "dat_start", D_DATE_BEG.Value.Date,
                                     "dat_end", D_DATE_END.Value.Date,
                                     "dat_acc_start", D_DATE_BEG_ACC.Value.Date,
                                     "dat_acc_end", D_DATE_END_ACC.Value.Date,
                                     "var_create", UID,
                                     "dat_create", Now
                                     )
                    Call MyLog(ModuleType.School_Term, ActionType.Insert, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Complete, MSG_KEY.K0000, "School Term", T_ID.Text.Trim)
                    ' Appends the saved term to the grid without reloading, using the same column
                    ' order as the header, then selects and scrolls to it.
                    DGV.Rows.Add(
                                    T_ID.Text.Trim,
                                    T_NAME.Text.Trim,
                                    T_DESC.Text.Trim,
                                    T_TERM_TYPE.Text.Trim,
                                    D_DATE_BEG.Value.Date,
                                    D_DATE_END.Value.Date,
                                    D_DATE_BEG_ACC.Value.Date,
                                    D_DATE_END_ACC.Value.Date,
                                    int_max,
                                    K_INA.Checked
                                )
                    Me.DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    ' Commits the open cell so its value reaches Ls before validation.
                    Me.DGV.EndEdit()
                    If Ls.Count > 0 Then
                        Dim dgvc As DataGridViewCell
                        ' A blank Term Name in any grid row, not just edited ones, stops the save
                        ' and moves the cursor to that cell.
                        dgvc = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r As DataGridViewRow) Not r.IsNewRow And NullOK(r.Cells(1).Value).Trim = "").Select(Function(r As DataGridViewRow) r.Cells(1)).FirstOrDefault
                        If Not IsNothing(dgvc) Then
                            Call Loading_Message(MSG_TYPE.Information, MSG_KEY.K0016)
                            DGV.CurrentCell = dgvc
                            DGV.Focus()
                            Exit Sub
                        End If

                        ' Groups all grid rows by lower-cased name, so "Term 1" and "term 1" count
                        ' as the same name; blank names are left out.
                        Dim Work = (From r As DataGridViewRow In Me.DGV.Rows.Cast(Of DataGridViewRow)()
                                    Where Not r.IsNewRow
                                    Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)}
                                    Into NameGroup = Group
                                    Where NameGroup.Count > 1 And Name.ItemId <> ""
                                   ).FirstOrDefault

                        If Not IsNothing(Work) Then
                            ' A duplicate only triggers a warning. No is the default button and
                            ' stops the save at the last matching cell; Yes carries on.
                            If MsgBox("The Term name: '" & Work.Name.ItemId & "' is already existed." & vbNewLine & _
                                      "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                                Call Me.DGV.Focus()
                                Me.DGV.CurrentCell = (From r As DataGridViewRow In Me.DGV.Rows.Cast(Of DataGridViewRow)
                                                      Where LCase(r.Cells(1).Value) = Work.Name.ItemId
                                                      Select r.Cells(1)).LastOrDefault
                                Exit Sub
                            End If
                        End If

                        ' Loads active term type codes and makes column 0 the primary key, so
                        ' Rows.Find can look up each edited row's type code.
                        Dim Work1 As DataTable = GetTable("sch_term_type", "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
                        Work1.PrimaryKey = New DataColumn() {Work1.Columns(0)}
                        dgvc = Ls.Where(Function(r As DataGridViewRow) Not r.IsNewRow And IsNothing(Work1.Rows.Find(r.Cells(3).Value))).Select(Function(r As DataGridViewRow) r.Cells(3)).FirstOrDefault
                        If Not IsNothing(dgvc) Then
                            Call Loading_Message(MSG_TYPE.Information, MSG_KEY.K0011, "Term Type")
                            DGV.CurrentCell = dgvc
                            Exit Sub
                        End If

                        ' The four date checks run before the range checks below, so the CDate
                        ' conversions there only see values IsDate accepted.
                        dgvc = Ls.Where(Function(r As DataGridViewRow) Not r.IsNewRow And IsDate(NullOK(r.Cells(4).Value)) = False).Select(Function(r As DataGridViewRow) r.Cells(4)).FirstOrDefault
                        If Not IsNothing(dgvc) Then
                            Call Loading_Message(MSG_TYPE.Information, MSG_KEY.K0011, "Start Date")
                            DGV.CurrentCell = dgvc
                            Exit Sub
                        End If

                        dgvc = Ls.Where(Function(r As DataGridViewRow) Not r.IsNewRow And IsDate(NullOK(r.Cells(5).Value)) = False).Select(Function(r As DataGridViewRow) r.Cells(5)).FirstOrDefault
                        If Not IsNothing(dgvc) Then
                            Call Loading_Message(MSG_TYPE.Information, MSG_KEY.K0011, "End Date")
                            DGV.CurrentCell = dgvc
                            Exit Sub
                        End If

                        dgvc = Ls.Where(Function(r As DataGridViewRow) Not r.IsNewRow And IsDate(NullOK(r.Cells(6).Value)) = False).Select(Function(r As DataGridViewRow) r.Cells(6)).FirstOrDefault
                        If Not IsNothing(dgvc) Then
                            Call Loading_Message(MSG_TYPE.Information, MSG_KEY.K0011, "Accounting Start Date")
                            DGV.CurrentCell = dgvc
                            Exit Sub
                        End If

                        dgvc = Ls.Where(Function(r As DataGridViewRow) Not r.IsNewRow And IsDate(NullOK(r.Cells(7).Value)) = False).Select(Function(r As DataGridViewRow) r.Cells(7)).FirstOrDefault
                        If Not IsNothing(dgvc) Then
                            Call Loading_Message(MSG_TYPE.Information, MSG_KEY.K0011, "Accounting End Date")
                            DGV.CurrentCell = dgvc
                            Exit Sub
                        End If

                        ' Rows whose start falls after their end are rejected, and the cursor goes
                        ' to the end-date cell; for example, 01-Jun against 31-May fails.
                        dgvc = Ls.Where(Function(r As DataGridViewRow) Not r.IsNewRow And CDate(r.Cells(4).Value) > CDate(r.Cells(5).Value)).Select(Function(r As DataGridViewRow) r.Cells(5)).FirstOrDefault
                        If Not IsNothing(dgvc) Then
                            MsgBox("Start Date must be equal to or earlier than End Date.", MsgBoxStyle.Exclamation, AppMsg)
                            DGV.CurrentCell = dgvc
                            Exit Sub
                        End If

                        dgvc = Ls.Where(Function(r As DataGridViewRow) Not r.IsNewRow And CDate(r.Cells(6).Value) > CDate(r.Cells(7).Value)).Select(Function(r As DataGridViewRow) r.Cells(7)).FirstOrDefault
                        If Not IsNothing(dgvc) Then
                            MsgBox("Accounting Start Date must be equal to or earlier than Accounting End Date.", MsgBoxStyle.Exclamation, AppMsg)
                            DGV.CurrentCell = dgvc
                            Exit Sub
                        End If

                        ' Rebuilds the adapter's table from Ls only, copying the ten grid columns
                        ' in order.
                        Ds.Tables(0).Rows.Clear()
                        Ls.ForEach(Sub(r As DataGridViewRow)
                                       Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, r.Cells(5).Value, r.Cells(6).Value, r.Cells(7).Value, r.Cells(8).Value, r.Cells(9).Value)
                                   End Sub)
                        ' AcceptChanges marks the added rows as unchanged and SetModified then
                        ' flags each one, so Update issues an UPDATE by var_id for every row
                        ' instead of an INSERT.
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) r.SetModified())
                        ' The command builder attaches to Da(0) and generates the UPDATE command
                        ' that Update then uses.
                        Dim sqlcom = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))

                        ' The edited term codes are joined with commas for the log entry and the
                        ' completion message.
                        Dim To_String = Ls.Select(Function(r As DataGridViewRow) r.Cells(0).Value).ToArray
                        Call MyLog(ModuleType.School_Term, ActionType.Update, String.Join(", ", To_String))
                        Loading_Message(MSG_TYPE.Complete, MSG_KEY.K0002, "school term", String.Join(", ", To_String))
                    End If
                End If
                ' Reached only when nothing above exited early. Clearing Edited here, unless grid
                ' edits are still pending after an insert, is what lets New and form closing
                ' proceed after a save.
                If T_ID.Text.Trim = "" Then Ls.Clear()
                Call ClearCtrl(New Control() {T_ID,
                                              T_NAME,
                                              T_DESC,
                                              T_TERM_TYPE,
                                              T_TERM_TYPE_NAME,
                                              K_INA,
                                              D_DATE_BEG,
                                              D_DATE_END,
                                              D_DATE_BEG_ACC,
                                              D_DATE_END_ACC}, True)
                ' Edited stays True only while edited rows remain in Ls.
                Edited = Ls.Count > 0
            Catch ex As Exception
                ' Any exception during a save is shown as a message, leaving the controls and Ls
                ' as they were.
                Loading_Message(MSG_TYPE.Critical, MSG_KEY.K0009, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.No_Rep, Permission.Add, UCase(Me.Name)) Then
                Exit Sub
            End If
            If Not IsNothing(DGV.CurrentCell) Then
                DGV.EndEdit()
                Dim dgvr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(dgvr.Cells(0).Value)
                T_NAME.Text = NullOK(dgvr.Cells(1).Value)
                T_DESC.Text = NullOK(dgvr.Cells(2).Value)
                T_TERM_TYPE.Text = NullOK(dgvr.Cells(3).Value)
                D_DATE_BEG.Text = NullOK(dgvr.Cells(4).Value)
                D_DATE_END.Text = NullOK(dgvr.Cells(5).Value)
                D_DATE_BEG_ACC.Text = NullOK(dgvr.Cells(6).Value)
                D_DATE_END_ACC.Text = NullOK(dgvr.Cells(7).Value)
                ' Cell 9 is Inactive; cell 8, the sequence, is skipped on purpose.
                K_INA.Checked = ToBoolean(dgvr.Cells(9).Value)
                T_ID.Focus()
                T_ID.SelectAll()
                ' Programmatic text changes do not set Edited because those controls are
                ' unfocused, so it is set here explicitly.
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(DGV.CurrentCell) Then
                Dim dgvr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(dgvr) Then
                    ' Opens the upload dialog with the module key and the term code, then calls
                    ' MyAttachFile with the same key that DGV_CellEnter uses.
                    Dim f As MT.MT_UPLOAD = New MT.MT_UPLOAD()
                    With f
                        .Param.Add("SCH_TERM")
                        .Param.Add(CStr(dgvr.Cells(0).Value))
                        .ShowDialog()
                        Call MyAttachFile("SCH_TERM\" & NullOK(dgvr.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.No_Rep, Permission.Del, UCase(Me.Name)) Then
                Exit Sub
            End If
            ' Delete always targets the term with the highest int_order, not the selected row.
            ' With orders 1 to 5, the term at 5 is the one deleted.
            Dim latest_seq As Integer = CInt(GetTable("sch_term", "COALESCE(MAX(int_order), 0)", Nothing, Nothing, Nothing, Nothing).Rows(0).Item(0))
            ' When the table is empty, COALESCE gives 0 and nothing happens.
            If latest_seq > 0 Then
                Dim Work = New With {.Code = CStr(GetTable("sch_term", "var_id", Nothing, {"int_order", "=", latest_seq}, Nothing, Nothing).Rows(0).Item(0))}
                Dim Dgvr As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r1 As DataGridViewRow) NullOK(r1.Cells(0).Value).ToUpper = Work.Code.ToUpper).FirstOrDefault
                ' SysInUsed returning True stops the delete of a term that is referenced
                ' elsewhere.
                If SysInUsed("SCH_TERM", Work.Code) Then
                    Exit Sub
                End If
                ' The Question message returns the user's confirmation.
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.K0005, "Term", Work.Code) Then
                    Call DeleteTable("sch_term", "var_id", "=", Work.Code)
                    Call MyLog(ModuleType.School_Term, ActionType.Delete, Work.Code)
                    Loading_Message(MSG_TYPE.Complete, MSG_KEY.K0001, "Term", Work.Code)
                    If Not IsNothing(Dgvr) Then
                        DGV.Rows.Remove(Dgvr)
                    End If
                    Call ClearCtrl(New Control() {T_ID,
                                                  T_NAME,
                                                  T_DESC,
                                                  T_TERM_TYPE,
                                                  T_TERM_TYPE_NAME,
                                                  K_INA,
                                                  D_DATE_BEG,
                                                  D_DATE_END,
                                                  D_DATE_BEG_ACC,
                                                  D_DATE_END_ACC}, True)

                    ' Drops any pending edits for the deleted code, so a later save does not try
                    ' to update a row that is gone.
                    Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = Work.Code)
                    Edited = Ls.Count > 0
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            ' After a successful import, the grid reloads so the imported terms appear; export
            ' needs no reload.
            With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.School_Term, "term") With {.Text = "Term"}
                If .ShowDialog = DialogResult.OK Then
                    Call Loading()
                End If
            End With
        ElseIf sender Is M_EXPORT Then
            With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.School_Term, "term") With {.Text = "Term"}
                .ShowDialog()
            End With
        ElseIf sender Is MS_CLOSE Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Records each edited grid row in Ls, matched by Term Code, and marks the form as edited.
    ''' Header cells, with index -1, are ignored.
    ''' </summary>
    Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim Ls_Work = Ls.Find(Function(r As DataGridViewRow) r.Cells(0).Value = DGV(0, e.RowIndex).Value)
            If IsNothing(Ls_Work) Then
                ' Stores the grid row object itself, so later edits to that row are seen through
                ' Ls.
                Ls.Add(DGV.Rows(e.RowIndex))
            Else
                Dim dgvr As DataGridViewRow = DGV.Rows(e.RowIndex)
                ' For a code already in Ls, copies the current values onto the stored row; cell 0
                ' is the match key, and cell 4 is not copied.
                With Ls_Work
                    .Cells(1).Value = dgvr.Cells(1).Value
                    .Cells(2).Value = dgvr.Cells(2).Value
                    .Cells(3).Value = dgvr.Cells(3).Value
                    .Cells(5).Value = dgvr.Cells(5).Value
                    .Cells(6).Value = dgvr.Cells(6).Value
                    .Cells(7).Value = dgvr.Cells(7).Value
                    .Cells(8).Value = dgvr.Cells(8).Value
                    .Cells(9).Value = dgvr.Cells(9).Value
                End With
            End If
            Edited = True
        End If
    End Sub
    ''' <summary>
    ''' The page buttons keep T_Page as the current page number and pass Pagination_GridView a
    ''' different mode argument for first, previous and next than for the remaining button.
    ''' </summary>
    Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        If sender Is B_F Then
            ' First only reloads when not already on page 1.
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Call Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            ' Previous stops at page 1; for example, page 3 becomes page 2 and page 2 is reloaded.
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Call Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))

            End If
        ElseIf sender Is B_N Then
            ' Next only runs once a page number above 0 is shown.
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Call Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            Call Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub
    ''' <summary>
    ''' The Focused test counts only changes made while the user is in the control, so ClearCtrl and
    ''' Duplicate do not mark the form dirty.
    ''' </summary>
    Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_DESC.TextChanged
        If sender.Focused = True Then
            Edited = True
        End If
    End Sub
    Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then
            Edited = True
        End If
    End Sub
    ''' <summary>
    ''' Asks about unsaved work before closing. Yes saves, and the close is cancelled if Edited is
    ''' still True afterwards, for example when a validation stopped the save or grid edits remain.
    ''' No closes without saving, and Cancel keeps the form open.
    ''' </summary>
    Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Commits any cell still being edited, so its change counts as unsaved.
        Me.DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    If Edited Then
                        e.Cancel = True
                    End If
                Case MsgBoxResult.No
                    Exit Sub
                Case Else
                    e.Cancel = True
            End Select
        End If
    End Sub
    Private Sub T_SORT_KeyPress(sender As Object, e As KeyPressEventArgs)
        DoubleInput(e, sender)
    End Sub
    ''' <summary>
    ''' On each cell entry, calls MyAttachFile with the key SCH_TERM\ plus the row's term code and
    ''' the M_ATTACH item.
    ''' </summary>
    Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            Dim dgvr As DataGridViewRow = DGV.Rows(e.RowIndex)
            Call MyAttachFile("SCH_TERM\" & NullOK(dgvr.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub
    ''' <summary>
    ''' Picks a term type for the entry controls from a dialog filtered by the current T_TERM_TYPE
    ''' text, and copies both its code and its name on OK.
    ''' </summary>
    Private Sub B_TERM_TYPE_Click(sender As Object, e As EventArgs) Handles B_TERM_TYPE.Click
        Try
            If sender Is B_TERM_TYPE Then
                With New DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_TYPE"
                    .Pro_Param.Add(T_TERM_TYPE.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim dgvr As DataGridViewRow = .dgv.SelectedRows.Item(0)
                        T_TERM_TYPE.Text = CStr(dgvr.Cells(0).Value)
                        T_TERM_TYPE_NAME.Text = CStr(dgvr.Cells(1).Value)
                    End If
                End With
            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Critical, MSG_KEY.K0009, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Enter in T_TERM_TYPE opens an inline lookup: a SHOW form embedded as a child control just
    ''' below the text box, stretching to the grid's right edge.
    ''' </summary>
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_TERM_TYPE.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                If sender Is T_ID Then
                    Call Loading()
                    T_ID.Clear()
                Else
                    Dim temp_form = New SHOW With {.TopLevel = False,
                         .Pro_TextBox = sender,
                         .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right,
                         .Location = New Point(sender.Left, sender.Bottom - 1),
                         .Width = DGV.Right - sender.Left
                                                  }
                    Dim temp_grid As CustomDataGridView = TryCast(temp_form.Controls("dgv"), CustomDataGridView)
                    ' Wires the popup's close, double-click and Enter events to this form, so a
                    ' pick goes through DoubleClick_KeyPress.
                    AddHandler temp_form.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler temp_grid.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler temp_grid.KeyDown, AddressOf Temp_GridView_KeyDown

                    If sender Is T_TERM_TYPE Then
                        ' CTRL is set before the popup opens, so DoubleClick_KeyPress and
                        ' Temp_Form_Closing send the result back to the entry box.
                        CTRL = CTRL_KEYPRESS.T_TERM_TYPE
                        With temp_form
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_TYPE"
                            .Pro_Param.Add(T_TERM_TYPE.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        End With
                    End If
                    Call Me.Controls.Add(temp_form)
                    With temp_form
                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        ' When there are no matches, the popup closes with a message; a single
                        ' match is picked at once without waiting for the user.
                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.Information, MSG_KEY.K0012)
                            Case 1
                                Call DoubleClick_KeyPress(temp_grid)
                        End Select
                    End With
                End If
            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Critical, MSG_KEY.K0009, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Target of the lookup popup: T_TERM_TYPE fills the entry box, and T_TERM_TYPE_D fills the
    ''' Term Type Code cell of the grid's current row.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_TERM_TYPE = 0
        T_TERM_TYPE_D = 1
    End Enum
    ''' <summary>
    ''' Shared between the code that opens a popup and the handlers that consume its pick; it holds
    ''' its last value until a popup sets it again.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Call DoubleClick_KeyPress(sender)
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                Call DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' When the popup closes, focus returns to where the lookup started: the term type box, or else
    ''' the grid.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_TERM_TYPE
                T_TERM_TYPE.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub
    ''' <summary>
    ''' Applies the popup's selected row to the target given by CTRL and closes the popup. The popup
    ''' is found in Me.Controls under the key "SHOW".
    ''' </summary>
    Sub DoubleClick_KeyPress(sender As Object)
        Dim temp_form As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim temp_grid As CustomDataGridView = TryCast(sender, CustomDataGridView)
        ' Nothing happens if no row is selected in the popup.
        If temp_grid.SelectedRows.Count > 0 Then
            Dim dgvr As DataGridViewRow = temp_grid.SelectedRows.Item(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_TERM_TYPE
                    T_TERM_TYPE.Text = CStr(dgvr.Cells(0).Value)
                    T_TERM_TYPE_NAME.Text = CStr(dgvr.Cells(1).Value)
                    temp_form.Close()
                Case CTRL_KEYPRESS.T_TERM_TYPE_D
                    Dim dgvr1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ' Writing the grid cell raises CellValueChanged, which records the row in Ls.
                    dgvr1.Cells("Term Type Code").Value = dgvr.Cells(0).Value
                    temp_form.Close()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' F5 in the grid opens the term type dialog through BTN_GRID.
    ''' </summary>
    Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                Me.BTN_GRID.PerformClick()
        End Select
    End Sub
    ''' <summary>
    ''' The Delete key runs the menu Delete, which removes the highest-sequence term whatever row is
    ''' selected.
    ''' </summary>
    Sub GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then
            Me.M_DELETE.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Assigned from DGV.att_Button in the constructor; WithEvents lets ButtonInGrid_Click handle
    ''' its clicks.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' The grid's current editing TextBox, captured in DGV_EditingControlShowing and read by
    ''' OnKeyDownCell for its text and Tag.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox
    Sub MT_ACC_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call MyIcon(Me)
        Me.Top = 0
    End Sub
    ''' <summary>
    ''' The grid can hand back the same editing TextBox each time, so the handler is removed before
    ''' it is added to keep a single KeyDown subscription.
    ''' </summary>
    Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        If TypeOf e.Control Is TextBox Then
            TXT_GRID = TryCast(e.Control, TextBox)

            If TXT_GRID.IsHandleCreated Then
                RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
            End If

            AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
    End Sub
    ''' <summary>
    ''' Key handling while a grid cell is being edited: F5 opens the dialog lookup, and F12 opens
    ''' the inline popup. The editor's Tag selects what F12 does.
    ''' </summary>
    Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                Me.BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim temp_form = New SHOW With {.TopLevel = False,
                     .Pro_TextBox = TXT_GRID,
                     .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    }
                Dim temp_grid As CustomDataGridView = TryCast(temp_form.Controls("dgv"), CustomDataGridView)
                AddHandler temp_form.FormClosing, AddressOf Temp_Form_Closing
                AddHandler temp_grid.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler temp_grid.KeyDown, AddressOf Temp_GridView_KeyDown

                Select Case TXT_GRID.Tag
                    Case "Term Type Code"
                        CTRL = CTRL_KEYPRESS.T_TERM_TYPE_D
                        With temp_form
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_TYPE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        End With
                    ' These columns get no lookup.
                    Case "Term Type Name", "Description"
                        Exit Sub
                    Case Else
                        ' Any other column jumps to the first cell of the last row instead of
                        ' opening a lookup.
                        If Me.DGV.RowCount > 0 Then
                            Me.DGV.CurrentCell = Me.DGV.Rows(Me.DGV.RowCount - 1).Cells(0)
                            Exit Sub
                        End If
                End Select

                Call Me.Controls.Add(temp_form)
                Dim rect As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                ' Places the popup where there is more room. A cell in the lower half gets the
                ' popup above it, from the grid top down to the cell; for example, with a grid 400
                ' high and the cell at Y 300, the popup is 300 high. Otherwise the popup sits
                ' under the cell and reaches the grid bottom; a cell at Y 100 and 22 high gives a
                ' height of 400 - 122 + 1 = 279.
                If rect.Y > (DGV.Height / 2) Then
                    temp_form.Size = New System.Drawing.Size((DGV.Width - rect.Left), rect.Y)
                    temp_form.Location = New System.Drawing.Point(rect.X + DGV.Left, 0 + DGV.Top)
                Else
                    temp_form.Size = New System.Drawing.Size((DGV.Width - rect.Left), (DGV.Height - rect.Bottom) + 1)
                    temp_form.Location = New System.Drawing.Point(rect.X + DGV.Left, rect.Y + rect.Height - 1 + DGV.Top)
                End If
                With temp_form
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Information, MSG_KEY.K0012)
                        Case 1
                            Call DoubleClick_KeyPress(temp_grid)
                    End Select
                End With
            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Critical, MSG_KEY.K0009, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the term type dialog for the current grid row, prefiltered by that row's Term Type
    ''' Code. On OK, the chosen code is written into the cell, which marks the row as edited through
    ''' CellValueChanged.
    ''' </summary>
    Sub ButtonInGrid_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            ' Ends the cell edit first, so the dialog sees the committed cell value.
            Me.DGV.EndEdit()
            Me.DGV.Select()
            Dim dgvr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Term Type Code"
                    With New DIALOG
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_TYPE"
                        .Pro_Param.Add(dgvr.Cells("Term Type Code").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim dgvr1 As DataGridViewRow = .dgv.SelectedRows.Item(0)
                            dgvr.Cells("Term Type Code").Value = dgvr1.Cells(0).Value
                        End If
                    End With
            End Select
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Critical, MSG_KEY.K0009, ex.Message)
        End Try
    End Sub
End Class
