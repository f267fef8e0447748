' Configures and prints a statement report from a form whose option controls can be saved to, and
' restored from, templates in dorvolio_sys_pro_pri_2. Each template keeps its option values packed
' into one pipe-separated var_desc string. Form_Load fetches DTS, whose first table lists
' templates and whose second holds signature rows. MyRefreshProfilePrinting then binds the
' template list, applies the chosen descriptor to the controls and fills the signature grid. Grid
' edits are written to dorvolio_sys_sign as they happen, and the EditMode and PrintMode flags
' decide when MyResetSignature puts back the rows loaded at start.
Imports CustomClass.CustomModule
''' <summary>
''' Statement setup form: the header, logo, date and balance options can be saved as named
''' templates. Signature lines are stored per template in dorvolio_sys_sign and keyed by var_id, int_line
''' and int_sortor.
''' </summary>
Public Class RPT_CS
    ''' <summary>
    ''' Filled by the load procedure in Form_Load. Table 0 lists templates (int_line, var_name,
    ''' var_desc and flag columns), and table 1 holds signature rows whose column 7 is int_line. It
    ''' stays as the snapshot that MyResetSignature restores from.
    ''' </summary>
    Private DTS As DataSet
    Private Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    ''' <summary>
    ''' Dataset filled by the constructor's adapter. Save and MyResetSignature add rows to its first
    ''' table and push them through Da(0).
    ''' </summary>
    Private Ds As DataSet
    ''' <summary>
    ''' Index 2 is the module id, used as var_modid for templates and as var_id for signature rows.
    ''' Indexes 0 and 1 are passed unchanged as the first and fourth report values.
    ''' </summary>
    Public Property Param As List(Of Object)
    Public Property UserID As String
    Public Property RoleID As String
    ''' <summary>
    ''' int_line of the template being saved: its own line when editing, or the next free line for
    ''' the module when adding.
    ''' </summary>
    Public Property MAX_LINE As Integer

    ''' <summary>
    ''' EditMode is set once any grid cell has been written to the database, and PrintMode once a
    ''' report has been opened. Together they choose whether the signature restore runs on close or
    ''' after the report has loaded.
    ''' </summary>
    Private EditMode, PrintMode As Boolean
    Public Sub New()
        InitializeComponent()
        CustomClass.CustomModule.MyIcon(Me)
        ' BTN_GRID_Click reads this button's Tag to pick which lookup to open.
        BTN_GRID = DGV.att_Button

        Param = New List(Of Object)
        ' The key condition matches exactly one signature line, so changes sent through this
        ' adapter address rows by var_id, int_line and int_sortor.
        Da = MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)
    End Sub


    Public Sub MyVisible()
        ' Only header choices 0 and 2 offer a logo. The path box and browse button also need the
        ' logo box checked, and any other header hides all three.
        If {0, 2}.Contains(C_HEADER.SelectedIndex) Then
            K_LOGO.Visible = True
            If K_LOGO.Checked Then
                VisibleCtrl(True, T_LOGO, B_LOGO)
            Else
                VisibleCtrl(False, T_LOGO, B_LOGO)
            End If
        Else
            VisibleCtrl(False, K_LOGO, T_LOGO, B_LOGO)
        End If
    End Sub
    ''' <summary>
    ''' Packs ten option values in the same order as the Ctrls array in MyRefreshProfilePrinting,
    ''' which reads them back by position, so changing either order misreads saved templates.
    ''' Example: first tab, header 2, range 1, symbol on, include off, period on, logo on with
    ''' C:\a.png and no custom report gives 0|2|1|1|0|1|0|1|C:\a.png|-1.
    ''' </summary>
    Public Function MyCondition() As String
        Dim RET As String = ""

        RET += TC.SelectedIndex & "|" & _
              C_HEADER.SelectedIndex & "|" & _
              C_RANGE.SelectedIndex & "|" & _
              If(K_SYMBOL.Checked, 1, 0) & "|" & _
              If(K_INCLUDE.Checked, 1, 0) & "|" & _
              If(R_PERIOD.Checked, 1, 0) & "|" & _
              If(R_ASOF.Checked, 1, 0) & "|" & _
              If(K_LOGO.Checked, 1, 0) & "|" & _
              T_LOGO.Text.Trim & "|" & _
              C_REP.SelectedIndex

        Return RET
    End Function
    Public Sub MyRefreshProfilePrinting(SelectedValueChanged As Boolean)
        Try
            ' In ADD mode the template list and stored descriptor are skipped, and only the
            ' signature grid is filled.
            If Me.Tag <> "ADD" Then
                C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)


                Dim Ctrls As Control() = {TC, C_HEADER, C_RANGE, K_SYMBOL, K_INCLUDE, R_PERIOD, R_ASOF, K_LOGO, T_LOGO, C_REP}
                ' Simple style means one named template is being edited, so its line comes from
                ' C_PRO_PRINT.Tag rather than from a list pick.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then

                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag

                    Dim RW = (From r1 As DataRow In DTS.Tables(0).Rows _
                            Where NullOK(r1!int_line) = NullOK(C_PRO_PRINT.SelectedValue) _
                            Select r1).FirstOrDefault

                    ' Each field goes to the control at the same position, with booleans stored as
                    ' 1 or 0 for CBool. If fewer fields are stored, the remaining controls keep
                    ' their current values.
                    Dim S() As String = NullOK(RW!var_desc).Split("|")
                    For I As Integer = 0 To S.Length - 1
                        If TypeOf Ctrls(I) Is TabControl Then
                            DirectCast(Ctrls(I), TabControl).SelectedIndex = CInt(S(I))

                        ElseIf TypeOf Ctrls(I) Is ComboBox Then
                            DirectCast(Ctrls(I), ComboBox).SelectedIndex = CInt(S(I))

                        ElseIf TypeOf Ctrls(I) Is CheckBox Then
                            DirectCast(Ctrls(I), CheckBox).Checked = CBool(S(I))

                        ElseIf TypeOf Ctrls(I) Is RadioButton Then
                            DirectCast(Ctrls(I), RadioButton).Checked = CBool(S(I))

                        ElseIf TypeOf Ctrls(I) Is TextBox Then
                            DirectCast(Ctrls(I), TextBox).Text = S(I)

                        End If
                    Next
                    K_PRO_PRINT.Checked = ToBoolean(RW!tin_per2)
                    MyVisible()

                Else
                    ' The list is usable only when at least one template has tin_per1 set to 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows _
                            Where r1!tin_per1 = 1 _
                            Select r1).FirstOrDefault)

                    ' On first load the template flagged with tin_focus is chosen. With none
                    ' flagged and no user pick, nothing is selected and the options tab is locked.
                    Dim RW = (From r1 As DataRow In DTS.Tables(0).Rows _
                             Where r1!tin_focus = 1 _
                             Select r1).FirstOrDefault

                    If IsNothing(RW) And SelectedValueChanged = False Then
                        C_PRO_PRINT.SelectedValue = -1
                        TC.Enabled = False
                    Else
                        If SelectedValueChanged = False Then
                            C_PRO_PRINT.SelectedValue = RW!int_line
                        Else
                            ' After a user pick, the row is found from the selected int_line
                            ' instead of from tin_focus.
                            RW = (From r1 As DataRow In DTS.Tables(0).Rows _
                                    Where NullOK(r1!int_line) = NullOK(C_PRO_PRINT.SelectedValue) _
                                    Select r1).FirstOrDefault
                        End If

                        If Not IsNothing(RW) Then
                            ' tin_per2 both unlocks the options tab and sets K_PRO_PRINT.
                            TC.Enabled = ToBoolean(RW!tin_per2)
                            Dim S() As String = NullOK(RW!var_desc).Split("|")
                            For I As Integer = 0 To S.Length - 1
                                If TypeOf Ctrls(I) Is TabControl Then
                                    DirectCast(Ctrls(I), TabControl).SelectedIndex = CInt(S(I))

                                ElseIf TypeOf Ctrls(I) Is ComboBox Then
                                    DirectCast(Ctrls(I), ComboBox).SelectedIndex = CInt(S(I))

                                ElseIf TypeOf Ctrls(I) Is CheckBox Then
                                    DirectCast(Ctrls(I), CheckBox).Checked = CBool(S(I))

                                ElseIf TypeOf Ctrls(I) Is RadioButton Then
                                    DirectCast(Ctrls(I), RadioButton).Checked = CBool(S(I))

                                ElseIf TypeOf Ctrls(I) Is TextBox Then
                                    DirectCast(Ctrls(I), TextBox).Text = S(I)

                                End If
                            Next
                            K_PRO_PRINT.Checked = ToBoolean(RW!tin_per2)
                            MyVisible()
                        End If
                    End If

                End If
            End If

            DGV.Rows.Clear()
            Call (From r1 As DataRow In DTS.Tables(1).Rows _
             Where ToDouble(r1!int_line, 0R) = ToDouble(C_PRO_PRINT.SelectedValue, 0R) _
             Select r1).ToList.ForEach(Sub(r1) DGV.Rows.Add(r1.ItemArray))

            ' A template with no lines of its own shows the rows stored under int_line 0 as
            ' defaults. Those rows keep 0 in column 7, which is then the line that cell writes and
            ' the restore target.
            If DGV.RowCount = 0 Then
                Call (From r1 As DataRow In DTS.Tables(1).Rows _
                   Where ToDouble(r1!int_line, 0R) = 0R _
                   Select r1).ToList.ForEach(Sub(r1) DGV.Rows.Add(r1.ItemArray))
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Custom, ex.Message)
        End Try
    End Sub


    Public Sub Form_Load(sender As Object, e As EventArgs) _
         Handles Me.Load
        ' The range list must be loaded before LoadSysDateRange below fills the from and to dates
        ' from it.
        LoadSysType("POST", {C_RANGE}, {"DATE_RANGE"})
        Me.Top = 0

        GridProperty("SIGNATURE", "RPT", DGV)
        DGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) _
             c.SortMode = DataGridViewColumnSortMode.NotSortable)


        ' Custom reports are listed only for a custom client, filtered by that client and the
        ' module.
        If Not Custom_Client = "" Then
            Dim Tbl As DataTable = CustomClass.CustomModule.GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", {"T1.var_cusid", "=", Custom_Client, "AND", "T1.var_modid", "=", Param(2)})
            C_REP.ValueMember = "var_id"
            C_REP.DisplayMember = "var_name"
            C_REP.DataSource = Tbl
        End If

        ' Must run before MyRefreshProfilePrinting, which reads both tables of DTS.
        DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", "P1", NullOK(Param(2)), "P2", RoleID, "P3", UID, "P4", Me.Tag)

        MyRefreshProfilePrinting(False)
        ' The custom report tab is dropped when there is no custom client. This happens after the
        ' refresh has already applied any saved tab index.
        If Custom_Client = "" Then TC.TabPages.RemoveAt(1)

        CustomClass.CustomModule.LoadSysDateRange(C_RANGE, D_F, D_T)
        ' As-of mode has no include option. The radio handler only reacts to user clicks, so the
        ' starting state is set here.
        If R_ASOF.Checked Then K_INCLUDE.Enabled = False

    End Sub
    Public Sub Menu_Click(sender As Object, e As EventArgs) _
        Handles M_PRINT.Click, _
                M_SAVE.Click, _
                M_CLOSE.Click

        If sender Is M_PRINT Then
            DGV.EndEdit()
            Dim RPT As New CrystalView
            With RPT
                .Name = Me.Name
                ' The first tab prints the module's standard report; for example, Param(2) "AC-01"
                ' gives File\RPT\DORVOLIO_AC_01.RPT under the start-up folder. Otherwise the
                ' selected custom report file is used. With none selected, the sub exits without
                ' closing the form.
                If TC.SelectedTab Is TP1 Then
                    .RepPath = Application.StartupPath & "\File\RPT\" & "DORVOLIO_" & Param(2).ToString.Replace("-", "_") & ".RPT"
                ElseIf C_REP.SelectedIndex <> -1 Then
                    .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & C_REP.SelectedValue
                Else
                    Exit Sub
                End If

                ' Report values are added by position: Param(0), header, logo path or blank,
                ' Param(1), statement date, period flag, range text, from and to dates, include
                ' and symbol flags, then the template line.
                .Value.Add(Param(0))
                .Value.Add(C_HEADER.SelectedIndex)
                .Value.Add(If(K_LOGO.Checked, T_LOGO.Text.Trim, ""))
                .Value.Add(Param(1))

                .Value.Add(D_STATEMENT.Value.Date)
                .Value.Add(Convert.ToInt16(R_PERIOD.Checked))

                .Value.Add(C_RANGE.Text.Trim)
                .Value.Add(D_F.Value.Date)
                .Value.Add(D_T.Value.Date)

                .Value.Add(Convert.ToInt16(K_INCLUDE.Checked))
                .Value.Add(Convert.ToInt16(K_SYMBOL.Checked))

                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue))

                .MdiParent = F
                .BringToFront()
                .Show()

                ' PrintMode keeps FormClosed from restoring the signatures while the report still
                ' reads them. The viewer's cursor change starts the restore instead.
                PrintMode = True
                AddHandler .CRV.CursorChanged, AddressOf Delegate_MyResetSignature
            End With

        ElseIf sender Is M_SAVE Then
            ' Save acts only while a template is being named. In list style it just closes the
            ' form.
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation, AppMsg)
                    C_PRO_PRINT.Focus()
                    ' Setting DialogResult to None and exiting before Me.Close keeps the form open
                    ' so the name can be entered.
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If

                If Me.Tag = "EDIT" Then
                    ' Names must be unique within the module. The template's own line is excluded,
                    ' so keeping its current name passes.
                    If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(2)), "AND", "int_line", "<>", C_PRO_PRINT.Tag, "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                        Me.DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0R)

                    UpdateTable("dorvolio_sys_pro_pri_2", _
                                {"var_modid", "=", NullOK(Param(2)), "AND", "int_line", "=", C_PRO_PRINT.Tag}, _
                                {"var_name", C_PRO_PRINT.Text.Trim, _
                                 "var_desc", MyCondition, _
                                 "tin_per", If(K_PRO_PRINT.Checked, 1, 0)})

                Else
                    If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(2)), "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                        Me.DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If
                    MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, {"var_modid", "=", Param(2)}).AsEnumerable.ElementAtOrDefault(0)(0)

                    InsertTable("dorvolio_sys_pro_pri_2", _
                                {"int_line", MAX_LINE, _
                                 "var_modid", Param(2), _
                                 "var_name", C_PRO_PRINT.Text.Trim, _
                                 "var_desc", MyCondition, _
                                 "tin_per", If(K_PRO_PRINT.Checked, 1, 0)})
                End If


                ' Old lines for this template are deleted first so the rows added below go in as
                ' fresh inserts. int_sortor is renumbered from grid order, so the third grid row
                ' becomes 3.
                DeleteTable("dorvolio_sys_sign", {"var_id", "=", NullOK(Param(2)), "AND", "int_line", "=", MAX_LINE})

                DGV.EndEdit()
                DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r)
                                                                     ' Values are positional: var_id, int_line,
                                                                     ' int_sortor, cells 1 to 3, then cell 0 and cells 4
                                                                     ' to 6. This follows the same cell mapping that
                                                                     ' DGV_CellValueChanged uses for var_desc1,
                                                                     ' var_desc2, var_empid, tin_display and tin_per1 to
                                                                     ' tin_per3.
                                                                     Ds.Tables(0).Rows.Add(NullOK(Param(2)), MAX_LINE, r.Index + 1, NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value), ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value))
                                                                 End Sub)
                ' Creating a command builder on Da(0) supplies the INSERT command that Update
                ' needs for the added rows.
                Dim cmd As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))

                ' An OK result also tells MyResetSignature not to overwrite the lines just saved.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

        ' Print and Save both fall through to here and close the form.
        Me.Close()
    End Sub
    Public Sub R_PERIOD_CheckedChanged(sender As Object, e As EventArgs) _
        Handles R_PERIOD.CheckedChanged, _
                R_ASOF.CheckedChanged

        ' Only a click by the user on the focused button changes the include option.
        If sender.Focused Then
            If sender Is R_PERIOD Then
                K_INCLUDE.Enabled = True

            ElseIf sender Is R_ASOF Then
                K_INCLUDE.Enabled = False

            End If
        End If
    End Sub
    Private WithEvents BTN_GRID As Button
    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) _
    Handles BTN_GRID.Click
        Try
            Dim DRV As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            ' BTN_GRID.Tag names the grid column being looked up, and only Employee ID is handled.
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Dim DIA As New CustomClass.DIALOG
                    With DIA
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(DRV.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim DRV1 As DataGridViewRow = .dgv.SelectedRows(0)
                            ' The first cell of the chosen dialog row goes into the grid, which
                            ' raises CellValueChanged and so writes it to the database.
                            DRV.Cells("Employee ID").Value = DRV1.Cells(0).Value
                        End If
                    End With
            End Select
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Custom, ex.Message)
        End Try
    End Sub
    Public Sub C_HEADER_SelectedIndexChanged(sender As Object, e As EventArgs) _
         Handles C_RANGE.SelectedIndexChanged, _
                C_HEADER.SelectedIndexChanged, _
                C_PRO_PRINT.SelectedIndexChanged
        ' Only changes made by the user on a focused control are acted on. Values set in code
        ' while a template is applied do not start further reloads.
        If sender.Focused Then
            If sender Is C_HEADER Then
                MyVisible()
            ElseIf sender Is C_RANGE Then
                LoadSysDateRange(C_RANGE, D_F, D_T)
            Else
                ' Passing True makes the refresh find the template row from the selected value.
                MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub
    Public Sub K_LOGO_CheckedChanged(sender As Object, e As EventArgs) _
         Handles K_LOGO.CheckedChanged
        If sender.Focused Then MyVisible()
    End Sub
    Public Sub B_LOGO_Click(sender As Object, e As EventArgs) _
         Handles B_LOGO.Click
        Dim OFD As New OpenFileDialog
        OFD.Title = "Print Chosen Logo"
        ' The first filter entry groups every listed image type. The chosen full path ends up both
        ' in the descriptor and in the report values.
        OFD.Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
        If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then T_LOGO.Text = OFD.FileName
    End Sub
    Public Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) _
        Handles DGV.CellValueChanged
        ' Header cells report index -1 and are skipped.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Dim R As DataGridViewRow = DGV.Rows(e.RowIndex)
            ' Each cell edit is written to dorvolio_sys_sign at once. Column 7 holds int_line, and the
            ' row position plus 1 must equal the stored int_sortor.
            UpdateTable("dorvolio_sys_sign", {"var_id", "=", Param(2), "AND", "int_line", "=", R.Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1}, _
                        {"var_desc1", NullOK(R.Cells(1).Value), _
                         "var_desc2", NullOK(R.Cells(2).Value), _
                         "var_empid", NullOK(R.Cells(3).Value), _
                         "tin_per1", ToBoolean(R.Cells(4).Value), _
                         "tin_per2", ToBoolean(R.Cells(5).Value), _
                         "tin_per3", ToBoolean(R.Cells(6).Value), _
                         "tin_display", ToBoolean(R.Cells(0).Value)
            })
            ' Marks the database as holding unsaved edits that a later restore must undo.
            EditMode = True
        End If
    End Sub
    Public Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) _
     Handles DGV.CellContentDoubleClick, _
             DGV.CellContentClick
        If Not e.RowIndex = -1 Then
            Select Case e.ColumnIndex
                ' Columns 0 and 4 to 6 are check boxes, whose value is committed only when editing
                ' ends. Ending the edit on click makes CellValueChanged write the change at once.
                Case 0, 4, 5, 6
                    DGV.EndEdit()
            End Select
        End If
    End Sub
    Public Sub RPT_CB_CAR_FormClosing(sender As Object, e As FormClosedEventArgs) _
        Handles Me.FormClosed
        ' With no print pending, live edits are undone when the form closes. After a print,
        ' Delegate_MyResetSignature does it instead.
        If EditMode And Not PrintMode Then
            MyResetSignature()
        End If
    End Sub
    Public Sub Delegate_MyResetSignature(sender As Object, e As EventArgs)
        If EditMode And PrintMode Then
            Dim CRV As CrystalDecisions.Windows.Forms.CrystalReportViewer = TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
            ' The restore waits until the viewer's cursor is no longer the wait cursor. The
            ' handler is removed first so the restore runs only once.
            If CRV.Cursor <> Cursors.WaitCursor Then
                RemoveHandler CRV.CursorChanged, AddressOf Delegate_MyResetSignature
                MyResetSignature()
            End If
        End If
    End Sub
    Public Sub MyResetSignature()
        ' A saved template had its lines written by Save, so no restore is done.
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple And Me.DialogResult = Windows.Forms.DialogResult.OK Then Exit Sub

        DGV.EndEdit()


        ' The int_line of the shown lines is read from the first grid row's column 7. An empty
        ' grid leaves nothing to restore.
        Dim C As DataGridViewCell = (From R As DataGridViewRow In DGV.Rows _
                                     Select R.Cells(7)).FirstOrDefault
        If IsNothing(C) Then Exit Sub

        Dim I As Integer
        ' Original rows come from the DTS snapshot and are renumbered 1, 2 and so on in table
        ' order. For example, two stored lines for int_line 3 become (Param(2), 3, 1, …) and
        ' (Param(2), 3, 2, …).
        DTS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) ToDouble(r(7), 0R) = ToDouble(C.Value, 0R)).ToList.ForEach(Sub(r)
                                                                                                                                                 I += 1
                                                                                                                                                 Ds.Tables(0).Rows.Add(NullOK(Param(2)), ToDouble(C.Value, 0R), I, NullOK(r(1)), NullOK(r(2)), NullOK(r(3)), ToBoolean(r(0)), ToBoolean(r(4)), ToBoolean(r(5)), ToBoolean(r(6)))
                                                                                                                                             End Sub)

        ' AcceptChanges followed by SetModified turns the added rows into modified ones. Update
        ' then issues UPDATEs keyed on var_id, int_line and int_sortor, overwriting the live edits
        ' instead of inserting duplicates.
        Ds.Tables(0).AcceptChanges()
        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
        ' A row that fails is marked with its error, and the remaining rows are still updated.
        Da(0).ContinueUpdateOnError = True
        Da(0).Update(Ds.Tables(0))
    End Sub

End Class
