' Lets the user choose how a payment or receipt voucher is printed, save those choices as named
' print profiles with their signature lines, and open the matching Crystal report. On load, a
' stored procedure fills DTS with profiles (table 0) and signature rows (table 1), and
' MyRefreshProfilePrinting applies the selected profile to the controls and the grid. Grid edits
' are written straight to dorvolio_sys_sign so the report reads them. MyResetSignature later
' writes the loaded rows back, either when the form closes without printing or once the report
' viewer stops showing a wait cursor. Saving a template stores the control states from MyCondition
' and replaces that profile's signature rows through the Da(0)/Ds adapter pair.
Imports CrystalDecisions.Windows.Forms
Imports MySql.Data.MySqlClient
Imports CustomClass

Public Class RPT_PY
#Region "Variable"
    ''' <summary>
    ''' Filled in Form_Load. Table 0 holds print profiles (int_line, var_name, var_desc, tin_per1,
    ''' tin_per2, tin_focus). Table 1 holds signature rows whose item arrays are added straight to
    ''' the grid as rows, with item 7 being the profile line. Table 1 stays unchanged as the copy
    ''' MyResetSignature restores from.
    ''' </summary>
    Dim DTS As DataSet
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Set after each grid cell edit is written to the database; tells the close and viewer
    ''' handlers that dorvolio_sys_sign holds live edits that need restoring.
    ''' </summary>
    Dim EditMode As Boolean
    ''' <summary>
    ''' Set once a report is shown; while it is set, the restore is left to the viewer's cursor
    ''' handler instead of FormClosed.
    ''' </summary>
    Dim PrintMode As Boolean
#End Region

    ''' <summary>
    ''' WithEvents assignment of BTN_GRID wires BTN_GRID_Click to the grid's button. Da(0) and Ds
    ''' hold the dorvolio_sys_sign rows keyed by var_id, int_line and int_sortor.
    ''' </summary>
    Public Sub New()
        InitializeComponent() : MyIcon(Me)
        BTN_GRID = DGV.att_Button
        Param = New List(Of Object)
        Da = CustomModule.MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)
    End Sub
    ''' <summary>
    ''' Shows the logo check box only for header choices 0 and 2, and the path box and browse button
    ''' only when it is also checked; choice 1 hides all three.
    ''' </summary>
    Sub MyVisible()
        If {0, 2}.Contains(C_HEADER.SelectedIndex) Then
            K_LOGO.Visible = True
            If K_LOGO.Checked Then
                VisibleCtrl(True, T_LOGO, B_LOGO)
            Else
                VisibleCtrl(False, T_LOGO, B_LOGO)
            End If
        Else ' 1 - BLANK LETTERHEAD CHECK
            VisibleCtrl(False, K_LOGO, T_LOGO, B_LOGO)
        End If
    End Sub
    ''' <summary>
    ''' Packs twelve control states into a pipe-separated string stored as a profile's var_desc. The
    ''' field order must match vControls in MyRefreshProfilePrinting, which reads the values back by
    ''' position. Example: first tab, A5 paper, header 0, type 1, only K_ZERO and K_LOGO checked,
    ''' logo logo.png and no custom report gives "0|1|0|1|1|0|0|0|0|1|logo.png|-1".
    ''' </summary>
    Public Function MyCondition() As String
        MyCondition = CStr(
                    TC.SelectedIndex & "|" &
                    C_PAPER.SelectedIndex & "|" &
                    C_HEADER.SelectedIndex & "|" &
                    C_TYPE.SelectedIndex & "|" &
                    If(K_ZERO.Checked, 1, 0) & "|" &
                    If(K_AUTO.Checked, 1, 0) & "|" &
                    If(K_FUN_CUR.Checked, 1, 0) & "|" &
                    If(K_SYMBOL.Checked, 1, 0) & "|" &
                    If(K_STATUS.Checked, 1, 0) & "|" &
                    If(K_LOGO.Checked, 1, 0) & "|" &
                    T_LOGO.Text.Trim & "|" &
                    C_REP.SelectedIndex
                    )
    End Function
    ''' <summary>
    ''' Applies a print profile to the controls and reloads the signature grid. SelectedValueChanged
    ''' is False on first load, when the profile flagged tin_focus is selected, and True when the
    ''' user picks another profile, which is then looked up by int_line. With Tag "ADD" the profile
    ''' list is left unbound and only the grid is refilled.
    ''' </summary>
    Sub MyRefreshProfilePrinting(ByVal SelectedValueChanged As Boolean)
        Try
            Dim vControls() As Control
            If Me.Tag <> "ADD" Then
                'Load From Profile
                C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)
                ' Same order as the fields written by MyCondition; field iC of the split string
                ' goes to vControls(iC).
                vControls = {TC, C_PAPER, C_HEADER, C_TYPE, K_ZERO, K_AUTO, K_FUN_CUR, K_SYMBOL, K_STATUS, K_LOGO, T_LOGO, C_REP}
                ' A Simple drop-down style marks template editing, so the profile to show comes
                ' from C_PRO_PRINT.Tag rather than from tin_focus.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    'ADD TEMPLATE CLICK
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag
                    Dim r As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where NullOK(r1.Item("int_line")) = NullOK(C_PRO_PRINT.SelectedValue) Select r1).FirstOrDefault
                    Dim j As String() = NullOK(r.Item("var_desc")).Split("|")
                    ' Each field is converted by control type: indexes through CInt, check boxes
                    ' through CBool so "1"/"0" become True/False, and the text box takes the raw
                    ' text.
                    For iC As Integer = 0 To j.Length - 1
                        If TypeOf (vControls(iC)) Is TabControl Then
                            CType(vControls(iC), TabControl).SelectedIndex = CInt(j(iC))
                        ElseIf TypeOf (vControls(iC)) Is ComboBox Then
                            CType(vControls(iC), ComboBox).SelectedIndex = CInt(j(iC))
                        ElseIf TypeOf (vControls(iC)) Is CheckBox Then
                            CType(vControls(iC), CheckBox).Checked = CBool(j(iC))
                        ElseIf TypeOf (vControls(iC)) Is TextBox Then
                            CType(vControls(iC), TextBox).Text = j(iC)
                        End If
                    Next
                    ' The profile's tin_per2 sets the profile check box that Save writes back as
                    ' tin_per.
                    K_PRO_PRINT.Checked = ToBoolean(r.Item("tin_per2"))
                    ' Re-run because the C_HEADER and K_LOGO handlers act only on focused
                    ' controls, so setting them in code does not reach them.
                    MyVisible()
                Else
                    ' The profile list is usable only when at least one profile has tin_per1 = 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows Where r1.Item("tin_per1") = 1).FirstOrDefault)
                    Dim r As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where r1.Item("tin_focus") = 1).FirstOrDefault
                    ' No focused profile on first load: nothing is selected and the options tab is
                    ' locked.
                    If IsNothing(r) And SelectedValueChanged = False Then
                        C_PRO_PRINT.SelectedValue = -1
                        TC.Enabled = False
                    Else
                        If SelectedValueChanged = False Then
                            C_PRO_PRINT.SelectedValue = r.Item("int_line")
                        Else
                            r = (From r1 As DataRow In DTS.Tables(0).Rows Where NullOK(r1.Item("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)).FirstOrDefault
                        End If
                        If Not IsNothing(r) Then
                            ' tin_per2 decides whether the user may change this profile's options.
                            TC.Enabled = ToBoolean(r.Item("tin_per2"))
                            'Set Control Value
                            Dim j As String() = NullOK(r.Item("var_desc")).Split("|")
                            For iC As Integer = 0 To j.Length - 1
                                If TypeOf (vControls(iC)) Is TabControl Then
                                    CType(vControls(iC), TabControl).SelectedIndex = CInt(j(iC))
                                ElseIf TypeOf (vControls(iC)) Is ComboBox Then
                                    CType(vControls(iC), ComboBox).SelectedIndex = CInt(j(iC))
                                ElseIf TypeOf (vControls(iC)) Is CheckBox Then
                                    CType(vControls(iC), CheckBox).Checked = CBool(j(iC))
                                ElseIf TypeOf (vControls(iC)) Is TextBox Then
                                    CType(vControls(iC), TextBox).Text = j(iC)
                                End If
                            Next
                            K_PRO_PRINT.Checked = ToBoolean(r.Item("tin_per2"))
                            MyVisible()
                        End If
                    End If
                End If
            End If
            ' Shows the signature rows of the selected profile line.
            DGV.Rows.Clear()
            'MyDefault Records
            DTS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r1 As DataRow) ToDouble(r1.Item("int_line"), 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1 As DataRow) DGV.Rows.Add(r1.ItemArray))
            'PROFILE PRINTNG
            If DGV.RowCount = 0 Then
                DTS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r1 As DataRow) ToDouble(r1.Item("int_line"), 0) = 0).ToList.ForEach(Sub(r1 As DataRow) DGV.Rows.Add(r1.ItemArray))
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Custom, {ex.Message})
        End Try
    End Sub

#Region "General Function"
    ''' <summary>
    ''' Order matters here: DTS must be filled before MyRefreshProfilePrinting reads it, and the
    ''' custom-report tab is removed only after the profile has been applied.
    ''' </summary>
    Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.Top = 0
        GridProperty("SIGNATURE", "RPT", DGV)
        DGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Sorting is turned off so the row order keeps matching int_sortor (row index + 1), the
        ' key used when edits are written back.
        DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c As DataGridViewColumn) c.SortMode = DataGridViewColumnSortMode.NotSortable)
        'CUSTOM REPORT
        If Custom_Client <> "" Then
            ' Lists the custom reports for this client and sub-module; C_REP's value is the report
            ' file name used when printing.
            Dim dt As DataTable = GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", {"T1.var_cusid", "=", Custom_Client _
                                        , "AND", "T1.var_modid", "=", Param(3)}, Nothing, Nothing)
            Me.C_REP.ValueMember = "var_id"
            Me.C_REP.DisplayMember = "var_name"
            Me.C_REP.DataSource = dt
        End If
        'LOAD SUB MODULE
        'AP-PY = Payment Voucher, AR-PY = Receipt Voucher
        If Param(3) = "AR-PY" Then
            ' Receipt vouchers relabel the two print types; the report files chosen in Menu_Click
            ' stay the same.
            C_TYPE.Items.Item(0) = "Receipt Voucher" : C_TYPE.Items.Item(1) = "Official Receipt"
        End If
        'USER PER
        DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", {"P1", NullOK(Param(3)) _
                        , "P2", RoleID _
                        , "P3", UID _
                        , "P4", Me.Tag})
        'LOAD PROFILE PRINTING
        MyRefreshProfilePrinting(False)
        ' Without a client code the custom-report tab is dropped.
        If Custom_Client = "" Then TC.TabPages.RemoveAt(1)
    End Sub
    ''' <summary>
    ''' Handles Print, Save and Close. Every path that does not Exit Sub ends by closing the form,
    ''' so a blank or duplicate name or an unselected custom report keeps the form open.
    ''' </summary>
    Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        Dim vCrystalView As CrystalView
        If sender Is M_PRINT Then
            '============================ PRINT ============================
            DGV.EndEdit()
            ' With functional currency ticked, the default currency replaces the currency id
            ' passed in Param(4).
            If K_FUN_CUR.Checked Then
                Dim tb As DataTable = GetTable("dorvolio_mt_cur", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)
                If tb.Rows.Count > 0 Then
                    Param(4) = tb(0).Item(0)
                End If
            End If
            vCrystalView = New CrystalView
            With vCrystalView
                .Name = Name
                Select Case TC.SelectedTab Is TP1
                    Case True 'STANDRD PRINTING
                        Select Case C_TYPE.SelectedIndex
                            Case 0 'Payment Voucher
                                ' Documents applied to an invoice use the _IN report and all
                                ' others use the _GL one; for example, type 1 applied to a sale
                                ' invoice opens DORVOLIO_OP_IN.RPT.
                                Select Case LCase(Param(1))
                                    Case "apply to purchase invoice", "apply to sale invoice"
                                        .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_PY_IN.RPT"
                                    Case Else
                                        .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_PY_GL.RPT"
                                End Select
                            Case 1  'Official Payment
                                Select Case LCase(Param(1))
                                    Case "apply to purchase invoice", "apply to sale invoice"
                                        .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_OP_IN.RPT"
                                    Case Else
                                        .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_OP_GL.RPT"
                                End Select
                        End Select
                        ' Swaps the ".RPT" extension (4 characters): DORVOLIO_PY_GL.RPT becomes
                        ' DORVOLIO_PY_GL_A5.RPT.
                        If C_PAPER.SelectedIndex = 1 Then .RepPath = .RepPath.Substring(0, .RepPath.Length - 4) & "_A5.RPT"
                    Case False 'CUSTOM REPORT
                        ' With no custom report chosen, nothing is printed and the form stays
                        ' open.
                        If C_REP.SelectedIndex <> -1 Then
                            .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & C_REP.SelectedValue
                        Else
                            Exit Sub
                        End If
                End Select
                'GET VALUE TO CRYSTAL VIEW
                .Value.Add(Param(0)) '1. DocId
                .Value.Add(C_HEADER.SelectedIndex)
                .Value.Add(Convert.ToInt16(K_ZERO.Checked)) 'Hidden Zero
                .Value.Add(Convert.ToInt16(K_AUTO.Checked)) 'Auto Resize
                .Value.Add(Param(3)) 'SubMode
                .Value.Add(Param(4)) 'CurId
                .Value.Add(If(K_LOGO.Checked, T_LOGO.Text.Trim, "")) 'Logo 
                .Value.Add(Convert.ToInt16(K_SYMBOL.Checked)) 'Symbole
                .Value.Add(Convert.ToInt16(K_STATUS.Checked)) 'Status
                ' Custom reports also get the due and paid amounts written out in Khmer words.
                ' Param(5) is the fallback when a value cannot be converted, and both amounts stay
                ' 0 when the payment has no detail row.
                If TC.SelectedTab Is TP2 Then
                    Dim A As Double, B As Double, tb As DataTable
                    tb = GetTable("dorvolio_ar_py_det T1 LEFT JOIN dorvolio_ar_in T2 ON T1.var_docid = T2.var_id", "COALESCE(T2.dou_net, 0), COALESCE(T1.dou_amt, 0)", Nothing, {"T1.var_id", "=", Param(0)}, Nothing, Nothing)
                    If tb.Rows.Count > 0 Then
                        A = ToDouble(tb(0)(0), Param(5)) '1. Due Amt
                        B = ToDouble(tb(0)(1), Param(5)) '2. Paid Amt
                    End If
                    .Value.Add("(" & ToKhmerWord(A) & "ដុល្លារគត់)") '7. Due Amt In Khmer 
                    .Value.Add("(" & ToKhmerWord(B) & "ដុល្លារគត់)") '8. Paid Amt In Khmer
                End If
                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue)) 'SIGNATURE CONDITION
                ' PrintMode hands the signature restore to the viewer handler, because the report
                ' still has to read the edited rows after this form closes.
                .MdiParent = F : .BringToFront() : .Show() : PrintMode = True
                ' The viewer's cursor leaves WaitCursor once loading ends;
                ' Delegate_MyResetSignature uses that moment to restore the rows.
                AddHandler CType(.CRV, CrystalReportViewer).CursorChanged, AddressOf Delegate_MyResetSignature
            End With
        ElseIf sender Is M_SAVE Then
            '============================ SAVE A TEMPLATE ============================
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then MsgBox("The template name cannot be blank. Please specify a name.", vbExclamation, AppMsg) : C_PRO_PRINT.Focus() : DialogResult = DialogResult.None : Exit Sub
                Select Case Me.Tag
                    Case "EDIT"
                        'CHECK DUPLICATED RECORD
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(3)), "AND", "int_line", "<>", C_PRO_PRINT.Tag, "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then DialogResult = DialogResult.None : Exit Sub
                        MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)
                        UpdateTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", NullOK(Param(3)), "AND", "int_line", "=", C_PRO_PRINT.Tag}, "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition, "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                    Case Else
                        ' CHECK DUPLICATED RECORD
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(3)), "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then DialogResult = DialogResult.None : Exit Sub
                        MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, {"var_modid", "=", Param(3)}, Nothing, Nothing)(0)(0)
                        '============================ ADD RECORD ============================
                        InsertTable("dorvolio_sys_pro_pri_2", "int_line", MAX_LINE, "var_modid", Param(3), "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition, "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                End Select
                'REMOVE RECORD FROM TABLE SIGNATURE
                DeleteTable("dorvolio_sys_sign", {"var_id", "=", NullOK(Param(3)), "AND", "int_line", "=", MAX_LINE})
                '1. RELEASE CELL FOR KEY OF INDEX
                DGV.EndEdit()
                '2. CHECKING IF RECORD CHANGED THEN INSERT NEW RECORD
                DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r As DataGridViewRow)
                                                                     ' Each grid row is stored with int_sortor = row
                                                                     ' index + 1, the same numbering DGV_CellValueChanged
                                                                     ' uses to find it. The rows are added as new, so the
                                                                     ' adapter inserts them.
                                                                     Ds.Tables(0).Rows.Add(NullOK(Param(3)), MAX_LINE, r.Index + 1, NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value), ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value))
                                                                 End Sub)
                'UPDATE SIGNATURE
                Dim vBuilder As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                ' OK also tells MyResetSignature, run from FormClosed, not to overwrite what was
                ' just saved.
                DialogResult = DialogResult.OK
            End If
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens a lookup for the column named by the grid button's Tag and writes the chosen row's
    ''' first column into the current row; the EndEdit below commits it, so CellValueChanged saves
    ''' it.
    ''' </summary>
    Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim vRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Dim vDialog As New DIALOG
                    With vDialog
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(vRow.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            vRow.Cells("Employee ID").Value = r.Cells(0).Value
                        End If
                    End With
                Case "Position Id"
                    Dim vDialog As New DIALOG
                    With vDialog
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_POS"
                        .Pro_Param.Add(vRow.Cells("Position Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            vRow.Cells("Position Id").Value = r.Cells(0).Value
                        End If
                    End With
            End Select
            DGV.EndEdit() : DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Custom, {ex.Message})
        End Try
    End Sub
    Sub C_HEADER_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' Only user-driven changes react; values set in code while a profile is applied come from
        ' unfocused controls and do not re-enter MyRefreshProfilePrinting.
        If sender.Focused Then
            If sender Is C_HEADER Then
                MyVisible()
            Else
                MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub
    Sub K_LOGO_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles K_LOGO.CheckedChanged
        If sender.Focused Then MyVisible()
    End Sub
    ''' <summary>
    ''' The chosen file path goes into T_LOGO, which is passed to the report and stored in profiles
    ''' as text.
    ''' </summary>
    Sub B_LOGO_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_LOGO.Click
        Dim ofd As New OpenFileDialog
        With ofd
            .Title = "Print Chosen Logo"
            .Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then T_LOGO.Text = .FileName
        End With
    End Sub
#End Region

#Region "Profile Printing"
    ''' <summary>
    ''' Read by position: 0 document id, 1 apply type, 3 sub-module code, 4 currency id, 5 fallback
    ''' for amount conversion.
    ''' </summary>
    Public Property Param As List(Of Object)
    Public Property UserID As String
    Public Property RoleID As String
    ''' <summary>
    ''' Line of the template being saved; set in Save before the signature rows are deleted and
    ''' re-added under it.
    ''' </summary>
    Public Property MAX_LINE As Integer

    Private WithEvents BTN_GRID As Button
#End Region

#Region "Popup"
    ''' <summary>
    ''' Header cells (index -1) are skipped. The stored row is found by sub-module, the profile line
    ''' in cell 7 and the row position + 1.
    ''' </summary>
    Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            With DGV.Rows(e.RowIndex)
                ' Each edit is written to dorvolio_sys_sign at once so the report prints it. EditMode
                ' marks that the stored rows must be restored later.
                UpdateTable("dorvolio_sys_sign", {"var_id", "=", Param(3), "AND", "int_line", "=", .Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1} _
                              , "var_desc1", NullOK(.Cells(1).Value) _
                              , "var_desc2", NullOK(.Cells(2).Value) _
                              , "var_empid", NullOK(.Cells(3).Value) _
                              , "tin_per1", ToBoolean(.Cells(4).Value) _
                              , "tin_per2", ToBoolean(.Cells(5).Value) _
                              , "tin_per3", ToBoolean(.Cells(6).Value) _
                              , "tin_display", ToBoolean(.Cells(0).Value))
                EditMode = True
            End With
        End If
    End Sub
    ''' <summary>
    ''' Columns 0, 4, 5 and 6 hold boolean values; ending the edit on click commits the value, so
    ''' CellValueChanged fires at once instead of when the cell loses focus.
    ''' </summary>
    Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        If e.RowIndex <> -1 Then
            Select Case e.ColumnIndex
                Case 0, 4, 5, 6
                    DGV.EndEdit()
            End Select
        End If
    End Sub
    Sub RPT_CB_CAR_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Without a printed report, the live edits are restored at once; after printing, the
        ' viewer handler does it.
        If EditMode And PrintMode = False Then
            MyResetSignature()
        End If
    End Sub
    ''' <summary>
    ''' Runs on each viewer cursor change; once the cursor is no longer WaitCursor, the handler
    ''' detaches itself so the restore runs only once.
    ''' </summary>
    Sub Delegate_MyResetSignature(ByVal sender As Object, ByVal e As EventArgs)
        If EditMode And PrintMode Then
            Dim vR As CrystalReportViewer = TryCast(sender, CrystalReportViewer)
            If vR.Cursor <> Cursors.WaitCursor Then
                RemoveHandler vR.CursorChanged, AddressOf Delegate_MyResetSignature
                MyResetSignature()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the loaded signature rows back over the live edits. A saved template is skipped
    ''' because Save stores the grid on purpose.
    ''' </summary>
    Public Sub MyResetSignature()
        ' Template mode with DialogResult OK means Save stored the grid, so nothing is restored.
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple And DialogResult = DialogResult.OK Then
        Else
            DGV.EndEdit()
            ' The first row's cell 7 holds the profile line the grid was loaded from.
            Dim c As DataGridViewCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Select r.Cells(7)).FirstOrDefault
            If Not IsNothing(c) Then
                Dim vSort As Integer
                DTS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r1 As DataRow) ToDouble(r1.Item(7), 0) = ToDouble(c.Value, 0)).ToList.ForEach(Sub(r1 As DataRow)
                                                                                                                                                  vSort += 1
                                                                                                                                                  Ds.Tables(0).Rows.Add(NullOK(Param(3)), ToDouble(c.Value, 0), vSort, NullOK(r1.Item(1)), NullOK(r1.Item(2)), NullOK(r1.Item(3)), ToBoolean(r1.Item(0)), ToBoolean(r1.Item(4)), ToBoolean(r1.Item(5)), ToBoolean(r1.Item(6)))
                                                                                                                                              End Sub)
                ' AcceptChanges followed by SetModified turns the added rows into modified ones,
                ' so Update writes them as updates of existing rows rather than inserts.
                Ds.Tables(0).AcceptChanges() : Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) r.SetModified())
                ' ContinueUpdateOnError lets the remaining rows be written when one of them fails.
                Dim vBuilder As MySqlCommandBuilder = New MySqlCommandBuilder(Da(0)) : Da(0).ContinueUpdateOnError = True : Da(0).Update(Ds.Tables(0))
            End If
        End If
    End Sub
#End Region

End Class
