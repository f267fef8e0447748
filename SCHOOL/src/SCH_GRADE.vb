' Maintains grade records in the MySQL table sch_grade through a paged grid and a set of header
' text boxes. A new grade is typed into the header boxes, checked by Permission_Save, inserted
' directly and appended to the grid. Edits made in the grid are gathered in Ls by
' GridView_CellValueChanged and written back together through the data adapter when Save runs with
' an empty code box. Edited tracks unsaved work and drives the save prompts on New and on closing.
' Program type codes are picked through an embedded SHOW popup or a modal DIALOG, with CTRL
' recording which target the popup fills.
Imports CustomClass.CustomModule
Imports CustomClass
Imports MySql.Data.MySqlClient
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.Drawing.Printing

Public Class SCH_GRADE

    ''' <summary>
    ''' Current grid cell's text editing control, captured in DGV_EditingControlShowing;
    ''' OnKeyDownCell reads its Tag to pick the column and its Text as the lookup filter.
    ''' </summary>
    Dim TXT_GRID As TextBox
    ''' <summary>
    ''' Button supplied by the grid itself; WithEvents lets ButtonInGrid_Click handle it, and F5
    ''' inside a cell clicks it.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Target of the embedded lookup: T_TERM_TYPE is the header box, T_TERM_TYPE_D is the grid's
    ''' Program Type Code cell.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_TERM_TYPE
        T_TERM_TYPE_D
    End Enum
    ''' <summary>
    ''' Set just before a SHOW popup opens and read by DoubleClick_KeyPress and Temp_Form_Closing;
    ''' until first set it holds the first member, T_TERM_TYPE.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' True while header or grid changes are unsaved; after a save it stays True only if Ls still
    ''' holds rows.
    ''' </summary>
    Dim Edited As Boolean
    ''' <summary>
    ''' Da(0) is the adapter built for sch_grade filtered by var_id, and Ds.Tables(0) is its table,
    ''' used for the batch update of grid edits.
    ''' </summary>
    Dim Da() As MySqlDataAdapter, Ds As DataSet
    ''' <summary>
    ''' Grid rows changed since the last save, one per grade code, written to the database by the
    ''' edit branch of Save.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)
    ''' <summary>
    ''' Order matters: the columns must exist before the read-only and button settings refer to
    ''' them, and the adapter is built before Loading fills the grid.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.BTN_GRID = DGV.att_Button
        GridHeader(DGV,
                   {"Grade Code", "Grade Name", "Description", "Program Type Code", "Inactive"},
                   {12, 25, 25, 12, 6},
                   {"Inactive"},
                   {ColumnType.CheckBox},
                   Nothing)
        ' Grade Code is read-only because edited rows are matched by this code in Ls and in the
        ' update.
        GridCellReadOnly(True, DGV, {"Grade Code"})
        ' Puts the lookup button on column index 3, Program Type Code.
        DGV.ShowButtonIndex = {3}
        Da = CustomModule.MySqlDataAdapter({"sch_grade"}, "SCH_GRADE", {"var_id = @var_id"}, Ds)
        Loading()
        Ls = New List(Of DataGridViewRow)
    End Sub
    Public Sub MT_LOC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub
    ''' <summary>
    ''' Fills the grid with one page from the stored procedure, filtered by whatever code is in
    ''' T_ID; it passes FALSE where the lookups pass TRUE, which they mark as only active.
    ''' </summary>
    Public Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_SCH_GRADE"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub
    Public Sub T_Id_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress
        ' Enter reloads the grid filtered by the typed code, then clears the box so it is not
        ' mistaken for a new record.
        If e.KeyChar = Chr(13) Then
            Loading()
            T_ID.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the save must stop. Checks run only when T_ID has text, that is, when
    ''' adding a grade; grid edits get their own checks inside SAVE_Click.
    ''' </summary>
    Public Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            ' The code is checked before the name, so a clash on code is reported first and focus
            ' goes to T_ID.
            If Exist("sch_grade",
                     "var_id", {"var_id", "=", T_ID.Text.Trim},
                     {"Grade Code", T_ID.Text.Trim},
                     True) Then
                T_ID.Focus()
                Return True
            End If
            If Exist("sch_grade",
                     "var_name", {"var_name", "=", T_NAME.Text.Trim},
                     {"Grade Name", T_NAME.Text.Trim},
                     True) Then
                T_NAME.Focus()
                Return True
            End If
            If T_NAME.Text.Trim = "" Then
                Loading_Message(MSG_TYPE.MSG_Information, MSG_KEY.Msg_36, {})
                T_NAME.Focus()
                Return True
            End If
            ' The program type must match an active sch_prog_type row; COALESCE makes a NULL
            ' inactive flag count as active.
            If InvalidTextBoxDatabase(T_TERM_TYPE,
                                      {"Program Type"},
                                      "sch_prog_type",
                                      "var_id",
                                      {"var_id", "=", T_TERM_TYPE.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then Return True

        End If
        Return False
    End Function
    ''' <summary>
    ''' One handler serves every menu item and branches on which item raised the click.
    ''' </summary>
    Public Sub SAVE_Click(sender As Object, e As EventArgs) Handles M_NEW.Click,
        M_SAVE.Click, M_DELETE.Click, M_IMPORT.Click, M_EXPORT.Click, MS_CLOSE.Click, M_DUP.Click, M_ATTACH.Click

        '----------NEW
        If sender Is M_NEW Then
            ' MyPermission returns True when the action is refused, so each branch exits on True.
            If MyPermission(FrmRep.SCH_GRADE, Permission.Add, UCase(Me.Name)) Then
                Exit Sub
            End If
            ' EndEdit commits a half-typed cell so CellValueChanged records it in Ls and sets
            ' Edited before the flag is read.
            DGV.EndEdit()
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + vbYesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes
                        ' Yes runs the whole Save path; if Save stops on a check, the header boxes
                        ' keep their values.
                        M_SAVE.PerformClick()
                    Case MsgBoxResult.No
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

            '----------SAVE
        ElseIf sender Is M_SAVE Then
            Try
                ' A filled code box means a new grade, an empty one means saving grid edits; the
                ' permission checked follows that choice.
                If T_ID.Text.Trim <> "" Then
                    If MyPermission(FrmRep.SCH_GRADE, Permission.Add, UCase(Me.Name)) Then
                        Exit Sub
                    End If
                Else
                    If MyPermission(FrmRep.SCH_GRADE, Permission.Edit, UCase(Me.Name)) Then
                        Exit Sub
                    End If
                End If
                If Permission_Save() Then
                    Exit Sub
                End If
                If T_ID.Text.Trim <> "" Then
                    '----------ADD NEW
                    InsertTable("sch_grade",
                                "var_id", T_ID.Text.Trim,
                                "var_name", T_NAME.Text.Trim,
                                "var_desc", T_DESC.Text.Trim,
                                "var_prog_type", T_TERM_TYPE.Text.Trim,
                                "var_create", UID,
                                "dat_create", Now(),
                                "tin_inactive", If(K_INA.Checked, 1, 0))
                    MyLog(ModuleType.Sch_Grade, ActionType.Add, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.MSG_Succeed, MSG_KEY.Msg_52, {"Grade", T_ID.Text.Trim})

                    ' The new row is appended locally instead of reloading the page, then selected
                    ' and scrolled into view.
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, T_DESC.Text.Trim, T_TERM_TYPE.Text.Trim, K_INA.Checked)
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    '----------EDIT
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' Every real grid row must have a name; the first blank one gets focus and
                        ' stops the save.
                        Dim Name = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.IsNewRow = False And NullOK(r.Cells(1).Value).Trim = "").Select(Function(r) r.Cells(1)).FirstOrDefault()
                        If Not IsNothing(Name) Then
                            Loading_Message(MSG_TYPE.MSG_Information, MSG_KEY.Msg_36, {})
                            DGV.CurrentCell = Name
                            DGV.Focus()
                            Exit Sub
                        End If
                        ' Groups all grid rows, not only edited ones, by lower-cased name; for
                        ' example "Grade 1" and "grade 1" both fall under "grade 1", so that group
                        ' has two rows and triggers the prompt.
                        Dim Name_D = DGV.Rows.Cast(Of DataGridViewRow)().AsEnumerable().Where(Function(r) r.IsNewRow = False).GroupBy(Function(r) New With {Key .ItemId = LCase(r.Cells(1).Value)}, Function(r) r, Function(G_Name, c) New With {.Name = G_Name, .NameGroup = c}).Where(Function(c) c.NameGroup.Count > 1 And c.Name.ItemId <> "").FirstOrDefault()
                        If Not IsNothing(Name_D) Then
                            ' The prompt defaults to No; answering No moves focus to the last row
                            ' carrying that name and cancels the save.
                            If MsgBox("The grade name: '" & Name_D.Name.ItemId & "' is already existed." & vbNewLine &
                                      "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + vbYesNo, AppMsg) = MsgBoxResult.No Then
                                DGV.Focus()
                                DGV.CurrentCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) LCase(r.Cells(1).Value) = Name_D.Name.ItemId).Select(Function(r) r.Cells(1)).LastOrDefault()
                                Exit Sub
                            End If
                        End If

                        ' Loads active program type codes and makes column 0 the key so Rows.Find
                        ' can look up each edited row's code; a code not found blocks the save
                        ' with Msg_40.
                        Dim Dt = GetTable("sch_prog_type", "var_id", Nothing,
                                          {"tin_inactive", "=", 0}, Nothing, Nothing)
                        Dt.PrimaryKey = {Dt.Columns(0)}

                        Name = Ls.Where(Function(r) r.IsNewRow = False And IsNothing(Dt.Rows.Find(r.Cells(3).Value))).Select(Function(r) r.Cells(3)).FirstOrDefault()
                        If Not IsNothing(Name) Then
                            Loading_Message(MSG_TYPE.MSG_Information, MSG_KEY.Msg_40, {"Program Type"})
                            DGV.CurrentCell = Name
                            Exit Sub
                        End If
                        ' Rebuilds the adapter table from Ls alone, so only edited rows take part
                        ' in the update.
                        Ds.Tables(0).Rows.Clear()

                        Ls.ForEach(Sub(r)
                                       ' Values are added by position, so grid columns 0 to 4 must
                                       ' line up with the adapter table's columns.
                                       Ds.Tables(0).Rows.Add(r.Cells(0).Value,
                                                          r.Cells(1).Value,
                                                          r.Cells(2).Value,
                                                          r.Cells(3).Value,
                                                          r.Cells(4).Value)
                                   End Sub)
                        ' AcceptChanges marks the new rows Unchanged and SetModified then flags
                        ' each as Modified, so Update issues UPDATE statements for existing grades
                        ' rather than INSERTs.
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r) r.SetModified())
                        ' The command builder generates the update command for Da(0) from its
                        ' select.
                        Dim CMD As New MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))
                        ' Edited codes are joined for the log and message, for example "G1, G2".
                        Dim Log = Ls.Select(Function(r) r.Cells(0).Value).ToArray()
                        MyLog(ModuleType.Sch_Grade, ActionType.Edit, String.Join(", ", Log))
                        Loading_Message(MSG_TYPE.MSG_Succeed, MSG_KEY.Msg_56, {"grade", String.Join(", ", Log)})
                    End If
                End If

                ' Ls is emptied only after a grid save; after an add, pending grid edits stay, so
                ' with two edited rows waiting Ls.Count is 2 and Edited remains True.
                If T_ID.Text.Trim = "" Then Ls.Clear()
                ClearCtrl({T_ID, T_NAME, T_DESC, T_TERM_TYPE, T_TERM_TYPE_NAME, K_INA}, True)
                Edited = Ls.Count > 0
            Catch ex As Exception
                ' On any failure Ls and Edited keep their values, so the user can correct and save
                ' again.
                Loading_Message(MSG_TYPE.MSG_Error, MSG_KEY.Msg_29, {ex.Message})
            End Try
            '----------DUPLICATE
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.SCH_GRADE, Permission.Add, UCase(Me.Name)) Then
                Exit Sub
            End If
            DGV.EndEdit()
            If Not IsNothing(DGV.CurrentCell) Then
                Dim r = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(r.Cells(0).Value)
                T_NAME.Text = NullOK(r.Cells(1).Value)
                T_DESC.Text = NullOK(r.Cells(2).Value)
                T_TERM_TYPE.Text = NullOK(r.Cells(3).Value)
                K_INA.Checked = ToBoolean(r.Cells(4).Value)
                T_ID.Focus()
                T_ID.SelectAll()
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            ' Opens the upload dialog with the module key and grade code, then refreshes the
            ' attachment state for the "SCH_GRADE\code" path.
            If Not IsNothing(DGV.CurrentCell) Then
                Dim R = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(R) Then
                    Dim Frm As New MT.MT_UPLOAD
                    With Frm
                        .Param.Add("SCH_GRADE")
                        .Param.Add(R.Cells(0).Value)
                        .ShowDialog()
                        MyAttachFile("SCH_GRADE\" & NullOK(R.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
            '----------DELETE
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.SCH_GRADE, Permission.Delete, UCase(Me.Name)) Then
                Exit Sub
            End If
            If DGV.SelectedRows.Count > 0 Then
                ' The code checked, deleted and logged is taken from the first selected row.
                Dim ID As String = DGV.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value).FirstOrDefault()
                ' SysInUsed returning True stops the delete before the confirmation.
                If SysInUsed("SCH_GRADE", ID) Then
                    Exit Sub
                End If
                If Loading_Message(MSG_TYPE.MSG_Question, MSG_KEY.Msg_31, {"Grade", ID}) Then

                    DeleteTable("sch_grade",
                                {"var_id", "=", ID})
                    MyLog(ModuleType.Sch_Grade, ActionType.Delete, ID)
                    Loading_Message(MSG_TYPE.MSG_Succeed, MSG_KEY.Msg_51, {"Grade", ID})

                    ' The grid is updated locally rather than reloaded.
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList().ForEach(Sub(r) DGV.Rows.Remove(r))
                    ClearCtrl({T_ID, T_NAME, T_DESC, T_TERM_TYPE, T_TERM_TYPE_NAME, K_INA}, True)
                    ' Drops pending edits for the deleted code so a later save cannot write that
                    ' row back.
                    Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = ID)
                    Edited = Ls.Count > 0
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            ' The grid reloads only when the import dialog returns OK; export leaves the grid as
            ' is.
            Dim Frm = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.SCH_GRADE, "grade") With {.Text = "Grade"}
            If Frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Loading()
            End If
        ElseIf sender Is M_EXPORT Then
            Dim Frm = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.SCH_GRADE, "grade") With {.Text = "Grade"}
            Frm.ShowDialog()
        ElseIf sender Is MS_CLOSE Then
            Me.Close()
        End If
    End Sub

    Public Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' Routes the Delete key through the same permission check and confirmation as the menu
            ' item.
            M_DELETE.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Records each edited row keyed by grade code; header cells, with index -1, are ignored.
    ''' </summary>
    Public Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' Rows are matched on cell 0; the first change of a code stores the grid row itself,
            ' and a later change to a row with the same code copies cells 1 to 4 onto the stored
            ' row.
            Dim Exist_R As DataGridViewRow = Ls.Find(Function(r) r.Cells(0).Value = DGV(0, e.RowIndex).Value)
            If IsNothing(Exist_R) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            Else
                Dim N_Row As DataGridViewRow = DGV.Rows(e.RowIndex)
                With Exist_R
                    .Cells(1).Value = N_Row.Cells(1).Value
                    .Cells(2).Value = N_Row.Cells(2).Value
                    .Cells(3).Value = N_Row.Cells(3).Value
                    .Cells(4).Value = N_Row.Cells(4).Value
                End With
            End If
            Edited = True
        End If
    End Sub

    ''' <summary>
    ''' B_F goes to page 1, B_P back one, B_N forward one, and any other button (B_L) is sent with
    ''' mode 4 and the current page.
    ''' </summary>
    Public Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        If sender Is B_F Then
            ' Going to page 1 is skipped when already there; Val turns non-numeric text into 0.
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
            ' A page box reading 0 or non-numeric text blocks moving forward.
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub

    ''' <summary>
    ''' Only typing into a focused box counts, so values filled by code, such as ClearCtrl or
    ''' lookups, do not mark the form as edited.
    ''' </summary>
    Public Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles T_NAME.TextChanged, T_DESC.TextChanged, T_ID.TextChanged
        If sender.Focused Then
            Edited = True
        End If
    End Sub

    ''' <summary>
    ''' Enter in the program type box opens the embedded lookup just below the box, stretched to the
    ''' grid's right edge and filtered by the typed text.
    ''' </summary>
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_TERM_TYPE.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                If sender Is T_ID Then
                    Loading()
                    T_ID.Clear()
                Else '--------------------------ShowGrid
                    Dim frm As New SHOW With {.TopLevel = False, .Pro_TextBox = sender, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right}
                    frm.Location = New Point(sender.Left, sender.Bottom - 1)
                    frm.Width = DGV.Right - sender.Left
                    With frm
                        ' Inside the With block DGV is the popup's own grid, not the form's.
                        Dim DGV = TryCast(frm.Controls.Item("dgv"), CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                        If sender Is T_TERM_TYPE Then
                            CTRL = CTRL_KEYPRESS.T_TERM_TYPE
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
                            .Pro_Param.Add(T_TERM_TYPE.Text.Trim)
                            .Pro_Param.Add("TRUE") '---------ONLY ACTIVE
                        End If
                        ' The popup is a child control, not a top-level window, so it is
                        ' positioned in form coordinates, and DoubleClick_KeyPress finds it by the
                        ' name "SHOW".
                        Me.Controls.Add(frm)
                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        ' No matches closes the popup with Msg_28; exactly one match is picked at
                        ' once.
                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.MSG_Information, MSG_KEY.Msg_28, {})
                            Case 1
                                DoubleClick_KeyPress(DGV)
                        End Select
                    End With
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_Error, MSG_KEY.Msg_29, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' The grid reuses its editing control, so the KeyDown handler is removed before being added to
    ''' keep only one subscription.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    ''' <summary>
    ''' F5 opens the modal lookup through the grid button; F12 opens the embedded popup next to the
    ''' cell being edited.
    ''' </summary>
    Public Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then '-------------- F5
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim Frm As New SHOW With {.TopLevel = False, .Pro_TextBox = TXT_GRID, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right}
                With Frm
                    Dim DGV = TryCast(.Controls.Item("dgv"), CustomDataGridView)
                    AddHandler Frm.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                    ' The editing box's Tag is matched against column names: Program Type Code
                    ' gets a lookup, Name and Description get none, and any other column jumps to
                    ' the last row's first cell.
                    Select Case TXT_GRID.Tag
                        Case "Program Type Code"
                            CTRL = CTRL_KEYPRESS.T_TERM_TYPE_D
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE") '---------ONLY ACTIVE
                        Case "Grade Name", "Description"
                            Exit Sub
                        Case Else
                            If Me.DGV.RowCount > 0 Then
                                Me.DGV.CurrentCell = Me.DGV.Rows(Me.DGV.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select
                    Me.Controls.Add(Frm)
                    ' A cell in the lower half of the grid gets the popup above it, from the grid
                    ' top down to the cell; otherwise the popup fills the space below. For a grid
                    ' 400 high and a cell at Y 300, the popup is 300 high at the grid top.
                    Dim rec As Rectangle = Me.DGV.GetCellDisplayRectangle(Me.DGV.CurrentCell.ColumnIndex, Me.DGV.CurrentCell.RowIndex, False)
                    If rec.Y > Me.DGV.Height / 2 Then
                        Frm.Size = New System.Drawing.Size(Me.DGV.Width - rec.Left, rec.Y)
                        Frm.Location = New Point(rec.X + Me.DGV.Left, 0 + Me.DGV.Top)
                    Else
                        Frm.Size = New System.Drawing.Size(Me.DGV.Width - rec.Left, Me.DGV.Height - rec.Bottom + 1)
                        Frm.Location = New Point(rec.X + Me.DGV.Left, rec.Y + rec.Height - 1 + Me.DGV.Top)
                    End If
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.MSG_Information, MSG_KEY.Msg_28, {})
                        Case 1
                            DoubleClick_KeyPress(DGV)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_Error, MSG_KEY.Msg_29, {ex.Message})
        End Try
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Ignores double clicks on header cells.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    ''' <summary>
    ''' Modal lookup for the current grid row; writing the chosen code into the cell raises
    ''' CellValueChanged, which records the row in Ls.
    ''' </summary>
    Public Sub ButtonInGrid_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            DGV.EndEdit()
            DGV.Select()
            ' With no current cell this throws, and the catch reports it with Msg_29.
            Dim R = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Program Type Code"
                    Dim Frm As New DIALOG
                    With Frm
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
                        .Pro_Param.Add(R.Cells("Program Type Code").Value)
                        .Pro_Param.Add("TRUE") '---------ONLY ACTIVE
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim Y = .dgv.SelectedRows(0)
                            R.Cells("Program Type Code").Value = Y.Cells(0).Value
                        End If
                    End With
            End Select
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_Error, MSG_KEY.Msg_29, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Enter in a popup grid selects the row, like a double click.
    ''' </summary>
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Returns focus to the header box when the popup served it, otherwise to the main grid.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_TERM_TYPE
                T_TERM_TYPE.Focus()
                Return
        End Select
        DGV.Focus()
        DGV.Select()
    End Sub
    ''' <summary>
    ''' Copies the popup's selected row into the target named by CTRL: code and name for the header
    ''' boxes, only the code for the grid cell, then closes the popup.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender)
        Dim Frm As Form = TryCast(Controls.Item("SHOW"), Form)
        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If DGV.SelectedRows.Count > 0 Then
            Dim R = DGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_TERM_TYPE
                    T_TERM_TYPE.Text = R.Cells(0).Value
                    T_TERM_TYPE_NAME.Text = R.Cells(1).Value
                    Frm.Close()
                Case CTRL_KEYPRESS.T_TERM_TYPE_D
                    ' Me.DGV is the form's grid; the local DGV is the popup's grid passed in as
                    ' sender.
                    Dim Rs As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    Rs.Cells("Program Type Code").Value = R.Cells(0).Value
                    Frm.Close()
            End Select
        End If
    End Sub
    Public Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged
        ' Same focus rule as the text boxes, so setting the box by code does not mark the form
        ' edited.
        If sender.Focused Then
            Edited = True
        End If
    End Sub
    ''' <summary>
    ''' Yes runs Save and keeps the form open if Edited is still True afterwards, which happens when
    ''' Save stopped or grid edits remain; Cancel keeps it open; No closes and drops the changes.
    ''' </summary>
    Public Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + vbYesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    If Edited Then
                        e.Cancel = True
                    End If
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Entering any cell refreshes the attachment state for that row's grade code.
    ''' </summary>
    Public Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim R = DGV.Rows(e.RowIndex)
            MyAttachFile("SCH_GRADE\" & NullOK(R.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub

    ''' <summary>
    ''' Modal lookup for the header box, filtered by its text and only active types; on OK both the
    ''' code and its name are filled.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles B_TERM_TYPE.Click
        Try
            If sender Is B_TERM_TYPE Then
                Dim Frm = New DIALOG
                With Frm
                    .Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
                    .Pro_Param.Add(T_TERM_TYPE.Text.Trim)
                    .Pro_Param.Add("TRUE") '---------ONLY ACTIVE
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim Y = .dgv.SelectedRows(0)
                        T_TERM_TYPE.Text = Y.Cells(0).Value
                        T_TERM_TYPE_NAME.Text = Y.Cells(1).Value
                    End If
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_Error, MSG_KEY.Msg_29, {ex.Message})
        End Try
    End Sub
End Class
