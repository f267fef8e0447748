' Runs the options form for printing a job report: it picks a print template, shows that
' template's signature lines in a grid, opens the chosen Crystal report layout in a viewer and can
' save the current options and lines as a template. Form_Load fetches a two-table set of templates
' and signature lines from a stored procedure. MyRefreshProfilePrinting then spreads the chosen
' template's pipe-delimited option string across the controls and fills the grid. Grid edits are
' written to dorvolio_sys_sign at once. After the form closes, or after the viewer finishes
' loading, MyResetSignature writes the loaded lines back unless a template was saved. The form's
' Tag and the template combo's DropDownStyle decide which path runs.
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports CustomClass.CustomModule
Public Class RPT_JC_JOB
    ''' <summary>
    ''' Param(0) is passed as the report's first value. Param(1) keys the templates (var_modid) and
    ''' the signature lines (var_id).
    ''' </summary>
    Public Property Param As List(Of Object)
    Public Property UserID As String
    Public Property RoleID As String

    ''' <summary>
    ''' Line number of the template being saved. Save uses it as int_line for the signature rows it
    ''' rewrites.
    ''' </summary>
    Property MAX_LINE As Integer
    ''' <summary>
    ''' Tables(0) holds templates (int_line, var_name, var_desc, tin_per1, tin_per2, tin_focus).
    ''' Tables(1) holds signature lines in the grid's column order. It is not changed by edits, so
    ''' MyResetSignature restores from it.
    ''' </summary>
    Dim DTS As DataSet
    Dim Da() As MySqlDataAdapter
    ''' <summary>
    ''' Filled and pushed through Da(0). Rows are added in the order var_id, int_line, sort order,
    ''' two descriptions, employee, display flag and three permission flags.
    ''' </summary>
    Dim Ds As DataSet

    ''' <summary>
    ''' EditMode is set by any grid cell edit and PrintMode when the report is opened. Together they
    ''' decide whether lines are restored on close or after the viewer loads.
    ''' </summary>
    Dim EditMode As Boolean
    Dim PrintMode As Boolean

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        MyIcon(Me)

        ' BTN_GRID is declared WithEvents, so assigning the grid's attached button here binds
        ' BTN_GRID_Click to it.
        BTN_GRID = Me.DGV.att_Button
        Me.Param = New List(Of Object)
        ' Adapter for dorvolio_sys_sign, keyed by var_id, int_line and int_sortor. Save and
        ' MyResetSignature both send rows through Da(0).
        Me.Da = CustomModule.MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Me.Ds)
    End Sub

    Sub MyVisible()
        ' Only header styles 0 and 2 offer a logo. The path box and browse button show only while
        ' the logo box is ticked.
        If {0, 2}.Contains(Me.C_HEADER.SelectedIndex) Then
            Me.K_LOGO.Visible = True
            If Me.K_LOGO.Checked Then
                VisibleCtrl(True, T_LOGO, B_LOGO)
            Else
                VisibleCtrl(False, T_LOGO, B_LOGO)
            End If
        Else
            VisibleCtrl(False, K_LOGO, T_LOGO, B_LOGO)
        End If
    End Sub

    Function MyCondition() As String
        ' The field order must match the Comp array in MyRefreshProfilePrinting, which restores by
        ' position. Example: tab 0, paper 1, header 2, JPL ticked, logo ticked with C:\l.png and
        ' no custom report gives "0|1|2|1|0|0|0|1|C:\l.png|-1".
        Dim S As String = Me.TC.SelectedIndex & "|" & Me.C_PAPER.SelectedIndex & "|" & Me.C_HEADER.SelectedIndex & "|" & If(Me.K_JPL.Checked, 1, 0) & "|" & If(Me.K_FUN_CUR.Checked, 1, 0) & "|" & If(Me.K_SYMBOL.Checked, 1, 0) & "|" & If(Me.K_STATUS.Checked, 1, 0) & "|" & If(Me.K_LOGO.Checked, 1, 0) & "|" & Me.T_LOGO.Text.Trim & "|" & Me.C_REP.SelectedIndex
        Return S
    End Function

    Sub MyRefreshProfilePrinting(ByVal SelectedValueChanged As Boolean)
        Try
            ' In ADD mode no template is picked. The grid below still loads the default line-0
            ' rows.
            If Me.Tag <> "ADD" Then
                Me.C_PRO_PRINT.Text = ""
                Me.C_PRO_PRINT.ValueMember = "int_line"
                Me.C_PRO_PRINT.DisplayMember = "var_name"
                Me.C_PRO_PRINT.DataSource = Me.DTS.Tables(0)

                Dim Comp() As Control = New Control() {Me.TC, Me.C_PAPER, Me.C_HEADER, Me.K_JPL, Me.K_FUN_CUR, Me.K_SYMBOL, Me.K_STATUS, Me.K_LOGO, Me.T_LOGO, Me.C_REP}

                ' Simple style means one template is being edited. Its line is held in
                ' C_PRO_PRINT.Tag, so no default lookup is done.
                If Me.C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    Me.C_PRO_PRINT.SelectedValue = Me.C_PRO_PRINT.Tag
                    Dim Row1 As DataRow = (From r1 As DataRow In Me.DTS.Tables(0).Rows Where NullOK(r1("int_line")) = NullOK(Me.C_PRO_PRINT.SelectedValue) Select r1).FirstOrDefault
                    Dim Str() As String = NullOK(Row1("var_desc")).Split("|")

                    For I As Integer = 0 To Str.Length - 1
                        If TypeOf Comp(I) Is TabControl Then
                            ' Fields are strings, so VB conversion turns "2" into an index and "1"
                            ' or "0" into Checked.
                            TryCast(Comp(I), TabControl).SelectedIndex = Str(I)
                        ElseIf TypeOf Comp(I) Is ComboBox Then
                            TryCast(Comp(I), ComboBox).SelectedIndex = Str(I)
                        ElseIf TypeOf Comp(I) Is CheckBox Then
                            TryCast(Comp(I), CheckBox).Checked = Str(I)
                        ElseIf TypeOf Comp(I) Is TextBox Then
                            TryCast(Comp(I), TextBox).Text = Str(I)
                        End If
                    Next

                    Me.K_PRO_PRINT.Checked = ToBoolean(Row1("tin_per2"))
                    MyVisible()

                Else
                    ' Choosing a template is allowed only when at least one template row has
                    ' tin_per1 = 1.
                    Me.C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In Me.DTS.Tables(0).Rows Where r1("tin_per1") = 1).FirstOrDefault)
                    ' tin_focus = 1 marks the default template picked on first load.
                    Dim Row1 As DataRow = (From r1 As DataRow In Me.DTS.Tables(0).Rows Where r1("tin_focus") = 1).FirstOrDefault

                    ' On first load with no default, nothing is selected and the options tab is
                    ' locked. On a user change, the row for the chosen value is looked up instead.
                    If IsNothing(Row1) And Not SelectedValueChanged Then
                        Me.C_PRO_PRINT.SelectedValue = -1
                        Me.TC.Enabled = False
                    Else
                        If Not SelectedValueChanged Then
                            Me.C_PRO_PRINT.SelectedValue = Row1("int_line")
                        Else
                            Row1 = (From r1 As DataRow In Me.DTS.Tables(0).Rows Where NullOK(r1("int_line")) = NullOK(Me.C_PRO_PRINT.SelectedValue)).FirstOrDefault
                        End If

                        If Not IsNothing(Row1) Then
                            ' tin_per2 decides whether the options may be changed. It is also
                            ' mirrored in K_PRO_PRINT.
                            Me.TC.Enabled = ToBoolean(Row1("tin_per2"))
                            Dim Str() As String = NullOK(Row1("var_desc")).Split("|")

                            For I As Integer = 0 To Str.Length - 1
                                If TypeOf Comp(I) Is TabControl Then
                                    TryCast(Comp(I), TabControl).SelectedIndex = Str(I)
                                ElseIf TypeOf Comp(I) Is ComboBox Then
                                    TryCast(Comp(I), ComboBox).SelectedIndex = Str(I)
                                ElseIf TypeOf Comp(I) Is CheckBox Then
                                    TryCast(Comp(I), CheckBox).Checked = Str(I)
                                ElseIf TypeOf Comp(I) Is TextBox Then
                                    TryCast(Comp(I), TextBox).Text = Str(I)
                                End If
                            Next

                            Me.K_PRO_PRINT.Checked = ToBoolean(Row1("tin_per2"))
                            MyVisible()
                        End If
                    End If
                End If
            End If

            Me.DGV.Rows.Clear()
            ' Rows are copied by position from ItemArray, so the column layout of Tables(1) has to
            ' match the grid's.
            Call (From r1 As DataRow In Me.DTS.Tables(1).Rows Where ToDouble(r1("int_line"), 0) = ToDouble(Me.C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1) Me.DGV.Rows.Add(r1.ItemArray))

            ' Fallback to the line-0 rows, for example when SelectedValue is -1 or the template
            ' has no lines of its own.
            If Me.DGV.RowCount = 0 Then
                Call (From r1 As DataRow In Me.DTS.Tables(1).Rows Where ToDouble(r1("int_line"), 0) = 0).ToList.ForEach(Sub(r1) Me.DGV.Rows.Add(r1.ItemArray))
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Value, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub


    Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        GridProperty("SIGNATURE", "RPT", Me.DGV)
        Me.DGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.DGV.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Turning off sorting keeps grid row order equal to the int_sortor numbering (row index +
        ' 1) used when saving and editing.
        DirectCast(Me.DGV.Columns, DataGridViewColumnCollection).Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)

        ' The custom report list is filled only for a custom client. Otherwise the second tab is
        ' removed after the refresh.
        If Custom_Client <> "" Then
            Dim DT As DataTable = GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", {"T1.var_cusid", "=", Custom_Client, "AND", "T1.var_modid", "=", Param(1)}, Nothing, Nothing)
            Me.C_REP.ValueMember = "var_id"
            Me.C_REP.DisplayMember = "var_name"
            Me.C_REP.DataSource = DT
        End If

        ' P4 passes the form's Tag, so the procedure receives the mode as well as module, role and
        ' user.
        Me.DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", "P1", NullOK(Me.Param(1)), "P2", Me.RoleID, "P3", UID, "P4", Me.Tag)

        ' False means initial load, so the default template is picked.
        MyRefreshProfilePrinting(False)
        If Custom_Client = "" Then
            Me.TC.TabPages.RemoveAt(1)
        End If
    End Sub

    Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        If sender Is M_PRINT Then
            Me.DGV.EndEdit()

            ' USD is used unless the functional-currency box is ticked and a default currency row
            ' exists.
            Dim CUR As String = "USD"
            If K_FUN_CUR.Checked Then
                Dim DT1 As DataTable = GetTable("dorvolio_mt_cur", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)
                If DT1.Rows.Count > 0 Then CUR = CType(DT1(0)(0), String)
            End If

            Dim FRM As New CrystalView
            With FRM
                .Name = Me.Name

                If Me.TC.SelectedIndex = 0 Then
                    .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_JC_JOB.RPT"
                    If Me.C_PAPER.SelectedIndex = 1 Then
                        ' The A5 layout sits beside the A4 file. ".RPT" is cut off and "_A5.RPT"
                        ' appended, so DORVOLIO_JC_JOB.RPT becomes DORVOLIO_JC_JOB_A5.RPT.
                        .RepPath = .RepPath.Substring(0, (.RepPath.Length - 4)) & "_A5.RPT"
                    End If
                Else
                    ' With no custom report chosen, the sub leaves without opening a viewer and
                    ' without closing the form.
                    If Me.C_REP.SelectedIndex <> -1 Then
                        .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & Me.C_REP.SelectedValue
                    Else
                        Exit Sub
                    End If
                End If

                ' The viewer receives these values by position: key, header, JPL, symbol, a fixed
                ' 0, currency, logo path, status and template line.
                .Value.Add(Param(0))
                .Value.Add(Me.C_HEADER.SelectedIndex)
                .Value.Add(Convert.ToInt16(K_JPL.Checked))
                .Value.Add(Convert.ToInt16(K_SYMBOL.Checked))
                .Value.Add(0)
                .Value.Add(CUR)
                .Value.Add(If(K_LOGO.Checked, T_LOGO.Text.Trim, ""))
                .Value.Add(Convert.ToInt16(K_STATUS.Checked))
                .Value.Add(CustomClass.CustomModule.NullOK(Me.C_PRO_PRINT.SelectedValue))
                .MdiParent = F
                .BringToFront()
                .Show()

                ' PrintMode stops the close handler from restoring lines. Restoration waits for
                ' the viewer's cursor to change, so edited lines stay in the table while the
                ' report loads.
                PrintMode = True
                AddHandler .CRV.CursorChanged, AddressOf Delegate_MyResetSignature
            End With

        ElseIf sender Is M_SAVE Then
            ' Save acts only while a template is being edited (Simple style). Otherwise M_SAVE
            ' just closes the form.
            If Me.C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If Me.C_PRO_PRINT.Text.Trim = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation, AppMsg)
                    Me.C_PRO_PRINT.Focus()
                    ' DialogResult None keeps a modal form open, and Exit Sub skips the Close at
                    ' the end.
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If

                Select Case Me.Tag
                    Case "EDIT"
                        ' Rejects a name already used by another template of this module. The
                        ' template's own line is excluded, so keeping its name is allowed.
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Me.Param(1)), "AND", "int_line", "<>", Me.C_PRO_PRINT.Tag, "AND", "var_name", "=", Me.C_PRO_PRINT.Text.Trim}, {"template name", Me.C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        Else
                            Me.MAX_LINE = ToDouble(Me.C_PRO_PRINT.Tag, 0)
                            UpdateTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", NullOK(Me.Param(1)), "AND", "int_line", "=", Me.C_PRO_PRINT.Tag}, {"var_name", Me.C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(Me.K_PRO_PRINT.Checked, 1, 0)})
                        End If
                    Case Else
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Me.Param(1)), "AND", "var_name", "=", Me.C_PRO_PRINT.Text.Trim}, {"template name", Me.C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        Else
                            Me.MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, {"var_modid", "=", Me.Param(1)}, Nothing, Nothing)(0)(0)
                            InsertTable("dorvolio_sys_pro_pri_2", {"int_line", Me.MAX_LINE, "var_modid", Me.Param(1), "var_name", Me.C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(Me.K_PRO_PRINT.Checked, 1, 0)})
                        End If
                End Select
                ' The template's old lines are deleted first. The grid rows are then added as new
                ' rows numbered 1..n, so Update inserts them.
                DeleteTable("dorvolio_sys_sign", {"var_id", "=", NullOK(Me.Param(1)), "AND", "int_line", "=", Me.MAX_LINE})
                Me.DGV.EndEdit()
                DirectCast(Me.DGV.Rows, IList).Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add(NullOK(Me.Param(1)), Me.MAX_LINE, r.Index + 1, NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value), ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value)))
                ' The builder creates the commands that Update runs against dorvolio_sys_sign.
                Dim cb As New MySqlCommandBuilder(Me.Da(0))
                Me.Da(0).Update(Me.Ds.Tables(0))

                ' OK makes MyResetSignature skip, so the lines just saved are not overwritten.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

        ' Reached after printing, closing or a successful save.
        Me.Close()
    End Sub


    Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim r1 As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)

            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Dim LDialog As DIALOG = New DIALOG
                    With LDialog
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        ' The current employee is handed to the dialog as its starting value. The
                        ' first cell of the picked row replaces it.
                        .Pro_Param.Add(r1.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog() = DialogResult.OK Then
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            r1.Cells("Employee ID").Value = r.Cells(0).Value
                        End If
                    End With
            End Select
            Me.DGV.EndEdit()
            Me.DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Value, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub

    Sub C_HEADER_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_PRO_PRINT.SelectedIndexChanged, C_HEADER.SelectedIndexChanged
        ' The Focused check limits this to user changes. Selections set in code during load or
        ' refresh do not re-enter.
        If CBool(sender.Focused) Then
            If sender Is Me.C_HEADER Then
                MyVisible()
            Else
                ' True makes the refresh look up the newly chosen template instead of the default.
                MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub


    Sub K_LOGO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles K_LOGO.CheckedChanged
        If CBool(sender.Focused) Then
            MyVisible()
        End If
    End Sub

    Sub B_LOGO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_LOGO.Click
        Dim F As New OpenFileDialog
        With F
            .Title = "Print Chosen Logo"
            .Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.T_LOGO.Text = .FileName
            End If
        End With
    End Sub

    Private WithEvents BTN_GRID As Button

    Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' Header cells report -1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim r As DataGridViewRow = Me.DGV.Rows(e.RowIndex)
            ' Every edit is written straight to dorvolio_sys_sign, keyed by the line in cell 7 and sort
            ' order row + 1. EditMode marks that these rows must be restored later.
            UpdateTable("dorvolio_sys_sign", {"var_id", "=", Param(1), "AND", "int_line", "=", r.Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1}, {"var_desc1", NullOK(r.Cells(1).Value), "var_desc2", NullOK(r.Cells(2).Value), "var_empid", NullOK(r.Cells(3).Value), "tin_per1", ToBoolean(r.Cells(4).Value), "tin_per2", ToBoolean(r.Cells(5).Value), "tin_per3", ToBoolean(r.Cells(6).Value), "tin_display", ToBoolean(r.Cells(0).Value)})
            Me.EditMode = True
        End If
    End Sub

    Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        If e.RowIndex <> -1 Then
            Select Case e.ColumnIndex
                ' For the check box columns, ending the edit on click commits the value at once,
                ' so CellValueChanged and its table write happen right away.
                Case 0, 4, 5, 6
                    Me.DGV.EndEdit()
            End Select
        End If
    End Sub

    Sub RPT_CB_CAR_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Restores edited lines on close, unless printing has handed that job to the viewer
        ' callback.
        If Me.EditMode And Not Me.PrintMode Then MyResetSignature()
    End Sub

    Sub Delegate_MyResetSignature(ByVal sender As Object, ByVal e As EventArgs)
        If Me.EditMode And Me.PrintMode Then
            Dim CRV As CrystalDecisions.Windows.Forms.CrystalReportViewer = TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
            ' The viewer shows a wait cursor while loading. The first change to any other cursor
            ' triggers one restore, and the handler is removed so later changes do nothing.
            If CRV.Cursor <> Cursors.WaitCursor Then
                RemoveHandler CRV.CursorChanged, AddressOf Delegate_MyResetSignature
                MyResetSignature()
            End If
        End If
    End Sub

    Sub MyResetSignature()
        ' A saved template had its lines written by Save, so there is nothing to restore here.
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple And Me.DialogResult = Windows.Forms.DialogResult.OK Then Return
        Me.DGV.EndEdit()
        ' Every grid row carries the same line in cell 7, so the first row's value is used. An
        ' empty grid means nothing to restore.
        Dim ic As DataGridViewCell = (From r As DataGridViewRow In Me.DGV.Rows Select r.Cells(7)).FirstOrDefault
        If Not IsNothing(ic) Then
            Dim i As Integer
            ' Rebuilds the lines from the loaded copy, numbered 1.. in the same sort order that
            ' cell edits used as their key.
            Call (From r1 In Me.DTS.Tables(1).Rows.Cast(Of DataRow) Where NullOK(r1("int_line")) = NullOK(ic.Value)).ToList.ForEach(Sub(r1)
                                                                                                                                                   i += 1
                                                                                                                                                   Me.Ds.Tables(0).Rows.Add(NullOK(Me.Param(1)), ToDouble(ic.Value, 0), i, NullOK(r1(1)), NullOK(r1(2)), NullOK(r1(3)), ToBoolean(r1(0)), ToBoolean(r1(4)), ToBoolean(r1(5)), ToBoolean(r1(6)))
                                                                                                                                               End Sub)
            ' AcceptChanges followed by SetModified makes Update send updates over the existing
            ' rows rather than inserts.
            Me.Ds.Tables(0).AcceptChanges()
            Me.Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
            Dim cb As New MySqlCommandBuilder(Me.Da(0))
            ' A failing row does not stop the remaining rows from being written.
            Me.Da(0).ContinueUpdateOnError = True
            Me.Da(0).Update(Me.Ds.Tables(0))
        End If
    End Sub

End Class
