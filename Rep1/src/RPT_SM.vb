' A print-settings form for the "AR-SM" report that loads saved print templates and their
' signature lines, lets the user adjust layout options and signatures, and then either prints
' through a Crystal report viewer or saves the settings as a template. Template options travel as
' one pipe-delimited string: MyCondition builds it and MyRefreshProfilePrinting splits it back
' onto the same controls in the same order. Each signature cell edit is written to
' dorvolio_sys_sign at once. MyResetSignature later writes back the loaded values, either after
' the viewer finishes loading or when the form closes without printing. A saved template is the
' exception and keeps the edits.
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CustomClass.CustomModule
Public Class RPT_SM
    ''' <summary>
    ''' Param starts empty, so the caller must add at least one item before Print, because
    ''' Menu_Click reads Param(0).
    ''' </summary>
    Sub New()
        MyBase.New()
        InitializeComponent()

        MyIcon(Me)

        ' BTN_GRID is the button the grid exposes; BTN_GRID_Click handles it, and its Tag selects
        ' which lookup opens.
        BTN_GRID = DGV.att_Button


        Param = New List(Of Object)

        ' Da(0) and Ds hold dorvolio_sys_sign rows keyed by var_id, int_line and int_sortor; Save
        ' uses them to insert rows and MyResetSignature uses them to update rows.
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)

    End Sub
    ''' <summary>
    ''' Stored-procedure result: Tables(0) holds the templates (int_line, var_name, var_desc,
    ''' tin_per1, tin_per2, tin_focus) and Tables(1) holds the signature lines with int_line in
    ''' column 7.
    ''' </summary>
    Dim DTS As DataSet
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' EditMode is set by any grid edit and PrintMode by Print; together they decide whether the
    ''' close handler or the viewer handler resets the signatures.
    ''' </summary>
    Dim EditMode, PrintMode As Boolean

    ''' <summary>
    ''' The logo option applies only to header styles 0 and 2; its path box and browse button appear
    ''' only when the logo box is ticked.
    ''' </summary>
    Public Sub MyVisible()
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
    ''' Fields follow the order of the C array in MyRefreshProfilePrinting, with check boxes stored
    ''' as 1 or 0. For example, tab 0, paper 1, header 2, number 0, zero ticked, status off, logo
    ''' on, path C:\a.png and no custom report give "0|1|2|0|1|0|1|C:\a.png|-1".
    ''' </summary>
    Public Function MyCondition() As String
        Dim strCondition As String
        strCondition = TC.SelectedIndex & "|"
        strCondition &= C_PAPER.SelectedIndex & "|"
        strCondition &= C_HEADER.SelectedIndex & "|"
        strCondition &= C_NUM.SelectedIndex & "|"
        strCondition &= If(K_ZERO.Checked, 1, 0) & "|"
        strCondition &= If(K_STATUS.Checked, 1, 0) & "|"
        strCondition &= If(K_LOGO.Checked, 1, 0) & "|"
        strCondition &= T_LOGO.Text.Trim & "|"
        strCondition &= C_REP.SelectedIndex
        Return strCondition
    End Function

    ''' <summary>
    ''' SelectedValueChanged is False on load and True when the user picks another template; it
    ''' decides whether the focus template or the picked one is applied.
    ''' </summary>
    Public Sub MyRefreshProfilePrinting(SelectedValueChanged As Boolean)
        Try
            ' In ADD mode the template list is not bound and the controls keep their defaults;
            ' only the grid is filled below.
            If Me.Tag <> "ADD" Then
                C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)

                ' The position of each control must match the field order written by MyCondition;
                ' field i of var_desc is applied to C(i).
                Dim C() As Control = {TC, C_PAPER, C_HEADER, C_NUM, K_ZERO, K_STATUS, K_LOGO, T_LOGO, C_REP}
                ' The Simple style is the template-editing mode: the template to edit comes from
                ' C_PRO_PRINT.Tag instead of the focus flag.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag
                    Dim R = (From r1 As DataRow In DTS.Tables(0).Rows Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue) _
                             Select r1
                            ).FirstOrDefault
                    ' Each field is assigned as a string and converted by the target property, so
                    ' "1" ticks a check box and "2" selects index 2.
                    Dim TAM As String() = NullOK(R("var_desc")).Split("|")
                    For i = 0 To TAM.Length - 1
                        If TypeOf C(i) Is TabControl Then
                            CType(C(i), TabControl).SelectedIndex = TAM(i)
                        ElseIf TypeOf C(i) Is ComboBox Then
                            CType(C(i), ComboBox).SelectedIndex = TAM(i)
                        ElseIf TypeOf C(i) Is CheckBox Then
                            CType(C(i), CheckBox).Checked = TAM(i)
                        ElseIf TypeOf C(i) Is TextBox Then
                            CType(C(i), TextBox).Text = TAM(i)
                        End If
                    Next
                    K_PRO_PRINT.Checked = ToBoolean(R("tin_per2"))

                    MyVisible()

                Else
                    ' The template list can be changed only when at least one template row has
                    ' tin_per1 = 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows Where r1("tin_per1") = 1).FirstOrDefault)

                    ' On first load, the row flagged tin_focus = 1 is the template selected by
                    ' default.
                    Dim R = (From r1 As DataRow In DTS.Tables(0).Rows Where r1("tin_focus") = 1).FirstOrDefault

                    ' With no focus template on first load, nothing is selected and the options
                    ' tab is locked.
                    If IsNothing(R) And SelectedValueChanged = False Then
                        C_PRO_PRINT.SelectedValue = -1
                        TC.Enabled = False
                    Else
                        If SelectedValueChanged = False Then
                            C_PRO_PRINT.SelectedValue = R("int_line")
                        Else
                            ' After a user pick, the row is found by the selected int_line, not by
                            ' the focus flag.
                            R = (From r1 As DataRow In DTS.Tables(0).Rows Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)).FirstOrDefault
                        End If

                        If IsNothing(R) = False Then
                            ' tin_per2 decides whether the options can be changed for this
                            ' template.
                            TC.Enabled = ToBoolean(R("tin_per2"))
                            Dim TAM As String() = NullOK(R("var_desc")).Split("|")
                            For i = 0 To TAM.Length - 1
                                If TypeOf C(i) Is TabControl Then
                                    CType(C(i), TabControl).SelectedIndex = TAM(i)
                                ElseIf TypeOf C(i) Is ComboBox Then
                                    CType(C(i), ComboBox).SelectedIndex = TAM(i)
                                ElseIf TypeOf C(i) Is CheckBox Then
                                    CType(C(i), CheckBox).Checked = TAM(i)
                                ElseIf TypeOf C(i) Is TextBox Then
                                    CType(C(i), TextBox).Text = TAM(i)
                                End If
                            Next
                            K_PRO_PRINT.Checked = ToBoolean(R("tin_per2"))
                            MyVisible()
                        End If
                    End If
                End If
            End If
            ' The grid gets the selected template's signature lines. If the template has none, the
            ' lines stored under int_line 0 are loaded instead, acting as defaults.
            DGV.Rows.Clear()
            Call (From r1 As DataRow In DTS.Tables(1).Rows Where ToDouble(r1("int_line"), 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1) DGV.Rows.Add(r1.ItemArray))
            If DGV.RowCount = 0 Then
                Call (From r1 As DataRow In DTS.Tables(1).Rows Where ToDouble(r1("int_line"), 0) = 0).ToList.ForEach(Sub(r1) DGV.Rows.Add(r1.ItemArray))
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The form is pinned to the top edge and the grid columns are made non-sortable. Row order
    ''' matters because each row's position plus one is its int_sortor.
    ''' </summary>
    Public Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        GridProperty("SIGNATURE", "RPT", DGV)
        Dim DT As DataTable
        DGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)

        ' Custom reports are listed only for a configured client; C_REP's value is the report file
        ' name under File\RPT\CUSTOM.
        If Custom_Client <> "" Then
            DT = GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", {"T1.var_cusid", "=", Custom_Client, "AND", "T1.var_modid", "=", "AR-SM"}, Nothing, Nothing)

            C_REP.ValueMember = "var_id"
            C_REP.DisplayMember = "var_name"
            C_REP.DataSource = DT

        End If



        ' The form's Tag is passed as the fourth parameter, so ADD, EDIT and normal use can each
        ' get a different template set.
        DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", "P1", "AR-SM", "P2", RoleID, "P3", UID, "P4", Me.Tag)

        MyRefreshProfilePrinting(False)

        ' Without a client the second tab, which holds the custom reports, is removed. A template
        ' that saved tab index 1 then has no page to show.
        If Custom_Client = "" Then
            TC.TabPages.RemoveAt(1)
        End If
    End Sub

    Public Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        Dim DT As DataTable
        Dim CrRpt As CrystalView

        ' Print builds the viewer and then falls through to Me.Close. The viewer stays open while
        ' this form closes.
        If sender Is M_PRINT Then

            DGV.EndEdit()

            DT = GetTable("dorvolio_mt_cur", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)

            CrRpt = New CrystalView
            With CrRpt

                .Name = Me.Name
                ' Tab 0 prints the standard report; any other tab prints the chosen custom report.
                If TC.SelectedIndex = 0 Then
                    .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_AR_SM_IN_NAME_1.RPT"
                    If C_PAPER.SelectedIndex = 1 Then
                        ' Swaps ".RPT" for "_A5.RPT", for example DORVOLIO_AR_SM_IN_NAME_1.RPT becomes
                        ' DORVOLIO_AR_SM_IN_NAME_1_A5.RPT.
                        .RepPath = .RepPath.Substring(0, .RepPath.Length - 4) & "_A5.RPT"
                    End If
                Else
                    ' With no custom report chosen, the handler returns before Me.Close, so the
                    ' form stays open and nothing prints.
                    If C_REP.SelectedIndex <> -1 Then
                        .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & C_REP.SelectedValue
                    Else
                        Exit Sub
                    End If
                End If

                ' The report values are appended in this fixed sequence; inserting or moving an
                ' entry shifts every value after it.
                .Value.Add(Param(0))
                .Value.Add(C_HEADER.SelectedIndex)
                .Value.Add(0)
                .Value.Add(C_NUM.SelectedIndex)
                .Value.Add(0)
                .Value.Add(0)
                .Value.Add(0)
                .Value.Add(0)
                .Value.Add(0)
                .Value.Add(0)
                .Value.Add(Convert.ToInt16(K_ZERO.Checked))
                .Value.Add("")
                .Value.Add("AR-SM")
                ' Requires at least one dorvolio_mt_cur row with tin_default = 1.
                .Value.Add(DT(0).Item(0))
                .Value.Add(If(K_LOGO.Checked, T_LOGO.Text.Trim, ""))
                .Value.Add(Convert.ToInt16(K_STATUS.Checked))
                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue))

                .MdiParent = CustomClass.CustomModule.F
                .BringToFront()
                .Show()

                ' Setting PrintMode stops the close handler from resetting the signatures. The
                ' reset then waits for the viewer's cursor to leave the wait state, which happens
                ' while this grid's edited values are still stored.
                PrintMode = True
                AddHandler .CRV.CursorChanged, AddressOf Delegate_MyResetSignature

            End With

        ElseIf sender Is M_SAVE Then
            ' Save only acts in template-editing mode; otherwise the click only closes the form.
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation, AppMsg)
                    C_PRO_PRINT.Focus()
                    ' Setting DialogResult to None and returning skips Me.Close, so the user can
                    ' correct the name.
                    DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
                Select Case Me.Tag
                    Case "EDIT"
                        ' When editing, the duplicate-name check leaves out the template's own
                        ' line, so saving under the same name is allowed.
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", "AR-SM", "AND", "int_line", "<>", C_PRO_PRINT.Tag, "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        Else

                            ' MAX_LINE carries the template's line into the signature write below.
                            MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)

                            UpdateTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", "AR-SM", "AND", "int_line", "=", C_PRO_PRINT.Tag}, {"var_name", C_PRO_PRINT.Text.Trim,
                                                                                                                                        "var_desc", MyCondition(),
                                                                                                                                        "tin_per", If(K_PRO_PRINT.Checked, 1, 0)})
                        End If
                    Case Else
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", "AR-SM", "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        Else
                            MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, {"var_modid", "=", "AR-SM"}, Nothing, Nothing)(0).Item(0)
                            InsertTable("dorvolio_sys_pro_pri_2", "int_line", MAX_LINE, "var_modid", "AR-SM",
                                                              "var_name", C_PRO_PRINT.Text.Trim,
                                                              "var_desc", MyCondition(),
                                                              "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                        End If

                End Select

                ' Old signature rows for this line are deleted first, so rows removed from the
                ' grid do not remain; the grid is then saved as new rows numbered 1, 2, 3 and so
                ' on.
                DeleteTable("dorvolio_sys_sign", "var_id", "=", "AR-SM", "AND", "int_line", "=", MAX_LINE)

                DGV.EndEdit()

                DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r)
                                                                      Ds.Tables(0).Rows.Add("AR-SM", MAX_LINE, r.Index + 1, _
                                                                    NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value), ToBoolean(r.Cells(0).Value), _
                                                                    ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value))
                                                                  End Sub)

                ' The command builder must exist before Update so the adapter has insert and
                ' update commands for dorvolio_sys_sign.
                Dim CMD As New MySqlCommandBuilder(Da(0))

                Da(0).Update(Ds.Tables(0))


                ' An OK result also makes MyResetSignature skip its restore on close, so the saved
                ' rows are kept.
                DialogResult = Windows.Forms.DialogResult.OK
            End If

        End If

        Me.Close()
    End Sub

    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Dim DR As DataGridViewRow
        Try
            ' The lookup acts on the row of the current cell; with no current cell the exception
            ' is reported through Loading_Message.
            DR = DGV.Rows(DGV.CurrentCell.RowIndex)

            Select Case BTN_GRID.Tag
                Case "Employee ID"

                    Dim F = New CustomClass.DIALOG
                    With F
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        ' The dialog receives the current employee ID and "TRUE"; on OK, the first
                        ' cell of the chosen row replaces the ID.
                        .Pro_Param.Add(DR.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")

                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            With .dgv.SelectedRows(0)
                                DR.Cells("Employee ID").Value = .Cells(0).Value
                            End With
                        End If
                    End With

            End Select

            DGV.EndEdit()
            DGV.Select()

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' C_HEADER and C_PRO_PRINT share this handler; the sender decides the response.
    ''' </summary>
    Public Sub C_HEADER_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' Only changes made by the user are acted on, so the selection changes made by
        ' MyRefreshProfilePrinting do not call it again.
        If sender.Focused Then

            If sender Is C_HEADER Then
                MyVisible()
            Else
                MyRefreshProfilePrinting(True)
            End If

        End If
    End Sub

    Public Sub K_LOGO_CheckedChanged(sender As Object, e As EventArgs) Handles K_LOGO.CheckedChanged
        If sender.Focused Then
            MyVisible()
        End If
    End Sub

    ''' <summary>
    ''' The chosen path is stored in T_LOGO, and MyCondition later saves it into the template
    ''' string.
    ''' </summary>
    Public Sub B_LOGO_Click(sender As Object, e As EventArgs) Handles B_LOGO.Click
        Dim DialogPhoto As New OpenFileDialog
        With DialogPhoto
            .Title = "Print Chosen Logo"
            .Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                T_LOGO.Text = .FileName
            End If
        End With
    End Sub

#Region "Declaration"

    Public Property Param As List(Of Object)

    Public Property UserID As String

    Public Property RoleID As String
    ''' <summary>
    ''' Holds the template line between the template write and the signature write in Save.
    ''' </summary>
    Public Property MAX_LINE As Integer

#End Region

    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Changes to the header row or header column are ignored.
    ''' </summary>
    Public Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            With DGV.Rows(e.RowIndex)
                ' Every cell edit is written straight to dorvolio_sys_sign, keyed by the row's int_line
                ' (grid column 7) and its position plus one. EditMode then lets MyResetSignature
                ' restore the loaded values after printing or closing.
                UpdateTable("dorvolio_sys_sign", {"var_id", "=", "AR-SM", "AND", "int_line", "=", .Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1}, {"var_desc1", NullOK(.Cells(1).Value),
                                                                                                "var_desc2", NullOK(.Cells(2).Value),
                                                                                                "var_empid", NullOK(.Cells(3).Value),
                                                                                                "tin_per1", ToBoolean(.Cells(4).Value),
                                                                                                "tin_per2", ToBoolean(.Cells(5).Value),
                                                                                                "tin_per3", ToBoolean(.Cells(6).Value),
                                                                                                "tin_display", ToBoolean(.Cells(0).Value)})
                EditMode = True
            End With
        End If

    End Sub

    ''' <summary>
    ''' For the check-box columns 0, 4, 5 and 6, EndEdit commits the click at once, so
    ''' CellValueChanged writes the new state without waiting for the cell to lose focus.
    ''' </summary>
    Public Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Select Case e.RowIndex
            Case -1

            Case Else
                Select Case e.ColumnIndex
                    Case 0, 4, 5, 6
                        DGV.EndEdit()
                End Select
        End Select


    End Sub

    ''' <summary>
    ''' Handles FormClosed, despite its name. When no print was started, it restores the signatures
    ''' edited in the grid; after a print, Delegate_MyResetSignature does this instead.
    ''' </summary>
    Public Sub RPT_CB_CAR_FormClosing(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If EditMode = True And PrintMode = False Then
            MyResetSignature()
        End If

    End Sub

    ''' <summary>
    ''' Runs on each cursor change of the viewer. The first change away from the wait cursor removes
    ''' the handler, so the restore happens once.
    ''' </summary>
    Public Sub Delegate_MyResetSignature(sender As Object, e As EventArgs)
        If EditMode = True And PrintMode = True Then
            Dim CRV = TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
            If CRV.Cursor <> Cursors.WaitCursor Then
                RemoveHandler CRV.CursorChanged, AddressOf Delegate_MyResetSignature
                MyResetSignature()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The restore writes the values from the DTS snapshot taken at load back over any cell edits
    ''' already written to dorvolio_sys_sign.
    ''' </summary>
    Public Sub MyResetSignature()
        ' After a successful template save, the saved rows are final and the restore is skipped.
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple And DialogResult = Windows.Forms.DialogResult.OK Then

        Else
            DGV.EndEdit()
            Dim DGVC As DataGridViewCell
            ' The template line comes from column 7 of the first grid row; with an empty grid
            ' there is nothing to restore.
            DGVC = (From R As DataGridViewRow In DGV.Rows Select R.Cells(7)).FirstOrDefault

            If IsNothing(DGVC) = False Then

                Dim Num As Integer
                ' Rows are rebuilt from the loaded lines of that template. They are numbered 1, 2,
                ' 3 in load order to match the int_sortor key that each cell edit used.
                Call (From r1 As DataRow In DTS.Tables(1).Rows Where ToDouble(r1(7), 0) = ToDouble(DGVC.Value, 0)).ToList.ForEach(Sub(r1)
                                                                                                                                    Num += 1
                                                                                                                                    Ds.Tables(0).Rows.Add("AR-SM", ToDouble(DGVC.Value, 0), Num, _
                                                                                                                                                          NullOK(r1(1)), NullOK(r1(2)), NullOK(r1(3)), ToBoolean(r1(0)), ToBoolean(r1(4)), ToBoolean(r1(5)), ToBoolean(r1(6)))


                                                                                                                                End Sub)

                ' AcceptChanges and then SetModified make the adapter send these rows as updates
                ' against existing keys instead of inserts.
                Ds.Tables(0).AcceptChanges()
                Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())

                Dim CMD As New MySqlCommandBuilder(Da(0))
                ' ContinueUpdateOnError lets the remaining rows update when one fails, for example
                ' a row with no matching record.
                Da(0).ContinueUpdateOnError = True

                Da(0).Update(Ds.Tables(0))

            End If
        End If


    End Sub

End Class
