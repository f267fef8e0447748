Imports CustomClass

''' <summary>The main MDI window; its menu opens the forms of every part.</summary>
Public Class FRM_MAIN
    Inherits Form

    ''' <summary>
    ''' Every item below is WithEvents so the Handles clauses further down can bind their Click
    ''' events; the constructor groups them into the top-level menus.
    ''' </summary>
    Public WithEvents MAIN As New MenuStrip
    Public WithEvents M_MT_ITE As New ToolStripMenuItem("Item")
    Public WithEvents M_MT_UOM As New ToolStripMenuItem("Unit of Measure")
    Public WithEvents M_MT_POS As New ToolStripMenuItem("Position")
    Public WithEvents M_MT_PRI_COD As New ToolStripMenuItem("Price Code")
    Public WithEvents M_MT_PMT_METH As New ToolStripMenuItem("Payment Method")
    Public WithEvents M_MT_LOC As New ToolStripMenuItem("Location")
    Public WithEvents M_MT_PMT_TERM As New ToolStripMenuItem("Payment Term")
    Public WithEvents M_MT_OPT As New ToolStripMenuItem("Optional Field")
    Public WithEvents M_MT_PREFIX As New ToolStripMenuItem("Number Prefix")
    Public WithEvents M_SCH_CLASS As New ToolStripMenuItem("Classroom")
    Public WithEvents M_SCH_GRADE As New ToolStripMenuItem("Grade")
    Public WithEvents M_SCH_PROG_TYPE As New ToolStripMenuItem("Program Type")
    Public WithEvents M_SCH_SESSION As New ToolStripMenuItem("Session")
    Public WithEvents M_SCH_TERM As New ToolStripMenuItem("School Term")
    Public WithEvents M_SCH_TERM_TYPE As New ToolStripMenuItem("Term Type")
    Public WithEvents M_SCH_ITE_PRI As New ToolStripMenuItem("Item Pricing")
    Public WithEvents M_JC_JOB As New ToolStripMenuItem("Job")
    Public WithEvents M_JC_JOB_TEM As New ToolStripMenuItem("Job Template")
    Public WithEvents M_AP_IN As New ToolStripMenuItem("Purchase / Receive Inventory")
    Public WithEvents M_AP_PR As New ToolStripMenuItem("Purchase Request")
    Public WithEvents M_AP_RF As New ToolStripMenuItem("AP Refund")
    Public WithEvents M_RPT_CS As New ToolStripMenuItem("Customer Statement")
    Public WithEvents M_RPT_JC As New ToolStripMenuItem("Job")
    Public WithEvents M_RPT_PY As New ToolStripMenuItem("Payment Voucher")
    Public WithEvents M_RPT_SM As New ToolStripMenuItem("Shipment")
    Public WithEvents M_TPL_CS As New ToolStripMenuItem("Customer Statement")
    Public WithEvents M_TPL_JC As New ToolStripMenuItem("Job")
    Public WithEvents M_TPL_PY As New ToolStripMenuItem("Payment Voucher")
    Public WithEvents M_TPL_SM As New ToolStripMenuItem("Shipment")
    Public WithEvents M_ROLE_NEW As New ToolStripMenuItem("New Role")
    Public WithEvents M_ROLE_EDIT As New ToolStripMenuItem("Edit Role")
    Public WithEvents M_ROLE_COPY As New ToolStripMenuItem("Copy Role")
    Public WithEvents M_POS_CUR_NOTE As New ToolStripMenuItem("POS Currency Notes")
    Public WithEvents M_LICENSE As New ToolStripMenuItem("License")
    Public WithEvents M_EXAMPLE As New ToolStripMenuItem("CustomClass Example")

    ''' <summary>
    ''' Builds the eight top-level menus in display order and makes this the MDI container that
    ''' ShowChild places each child form in.
    ''' </summary>
    Public Sub New()
        Text = "DORVOLIO"
        IsMdiContainer = True
        Size = New Size(1000, 680)
        WindowState = FormWindowState.Maximized
        ' This ToolStripMenuItem overload takes text, an image (none here) and the dropdown items
        ' as a parameter array, so the order of the arguments is the order shown in the menu.
        MAIN.Items.Add(New ToolStripMenuItem("Master Tables", Nothing, M_MT_ITE, M_MT_UOM, M_MT_POS, M_MT_PRI_COD, M_MT_PMT_METH, M_MT_LOC, M_MT_PMT_TERM, M_MT_OPT, M_MT_PREFIX))
        MAIN.Items.Add(New ToolStripMenuItem("School", Nothing, M_SCH_CLASS, M_SCH_GRADE, M_SCH_PROG_TYPE, M_SCH_SESSION, M_SCH_TERM, M_SCH_TERM_TYPE, M_SCH_ITE_PRI))
        MAIN.Items.Add(New ToolStripMenuItem("Job Cards", Nothing, M_JC_JOB, M_JC_JOB_TEM))
        MAIN.Items.Add(New ToolStripMenuItem("Purchases", Nothing, M_AP_IN, M_AP_PR, M_AP_RF))
        ' The template items sit one level deeper, in a submenu after the four report items, but
        ' M_RPT_Click handles both groups.
        MAIN.Items.Add(New ToolStripMenuItem("Reports", Nothing, M_RPT_CS, M_RPT_JC, M_RPT_PY, M_RPT_SM,
                                             New ToolStripMenuItem("New Print Template", Nothing, M_TPL_CS, M_TPL_JC, M_TPL_PY, M_TPL_SM)))
        MAIN.Items.Add(New ToolStripMenuItem("System", Nothing, M_ROLE_NEW, M_ROLE_EDIT, M_ROLE_COPY))
        MAIN.Items.Add(New ToolStripMenuItem("POS", Nothing, M_POS_CUR_NOTE))
        MAIN.Items.Add(New ToolStripMenuItem("Help", Nothing, M_LICENSE, M_EXAMPLE))
        Controls.Add(MAIN)
        ' MainMenuStrip names the strip that the MDI container merges child form menus into.
        MainMenuStrip = MAIN
        ' F is set at the end of construction, before any menu handler can run; CC_EXAMPLE uses F
        ' as the MdiParent of its tiles window.
        F = Me
    End Sub

    ''' <summary>Shows Child inside this window.</summary>
    Public Sub ShowChild(ByVal Child As Form)
        ' Each caller passes a newly created form, so choosing the same menu item twice opens a
        ' second window rather than reusing the first.
        Child.MdiParent = Me
        Child.Show()
        Child.BringToFront()
    End Sub

    ''' <summary>
    ''' One handler serves all nine Master Tables items; it compares sender by reference to pick the
    ''' form.
    ''' </summary>
    Private Sub M_MT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_MT_ITE.Click, M_MT_UOM.Click, M_MT_POS.Click, M_MT_PRI_COD.Click, M_MT_PMT_METH.Click, M_MT_LOC.Click, M_MT_PMT_TERM.Click, M_MT_OPT.Click, M_MT_PREFIX.Click
        If sender Is M_MT_ITE Then
            ShowChild(New MT.MT_ITE_MAIN)
        ElseIf sender Is M_MT_UOM Then
            ShowChild(New MT.MT_UOM)
        ElseIf sender Is M_MT_POS Then
            ShowChild(New MT.MT_POS)
        ElseIf sender Is M_MT_PRI_COD Then
            ShowChild(New MT.MT_PRI_COD)
        ElseIf sender Is M_MT_PMT_METH Then
            ShowChild(New MT.MT_PMT_METH)
        ElseIf sender Is M_MT_LOC Then
            ShowChild(New MT.MT_LOC)
        ElseIf sender Is M_MT_OPT Then
            ShowChild(New MT.MT_OPT)
        ElseIf sender Is M_MT_PREFIX Then
            ShowChild(New MT.MT_PREFIX)
        Else
            ' M_MT_PMT_TERM is the only handled item that reaches this branch, since the other
            ' eight are matched above.
            ShowChild(New MT.MT_PMT_TERM)
        End If
    End Sub

    Private Sub M_JC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_JC_JOB.Click, M_JC_JOB_TEM.Click
        ' The CType to Form gives the two branches of If a common type, so the result passes
        ' straight to ShowChild.
        ShowChild(If(sender Is M_JC_JOB, New Lib5.JC_JOB, CType(New Lib5.JC_JOB_TEM, Form)))
    End Sub

    Private Sub M_AP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_AP_IN.Click, M_AP_PR.Click, M_AP_RF.Click
        ' The nested If picks AP_IN, AP_PR or AP_RF; the single CType to Form again gives the
        ' branches a shared type.
        ShowChild(If(sender Is M_AP_IN, New Lib1.AP_IN, If(sender Is M_AP_PR, CType(New Lib1.AP_PR, Form), New Lib1.AP_RF)))
    End Sub

    Private Sub M_POS_CUR_NOTE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_POS_CUR_NOTE.Click
        ShowChild(New POS.POS_CUR_NOTE)
    End Sub

    Private Sub M_SCH_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_SCH_CLASS.Click, M_SCH_GRADE.Click, M_SCH_PROG_TYPE.Click, M_SCH_SESSION.Click, M_SCH_TERM.Click, M_SCH_TERM_TYPE.Click, M_SCH_ITE_PRI.Click
        If sender Is M_SCH_CLASS Then
            ShowChild(New SCHOOL.SCH_CLASS)
        ElseIf sender Is M_SCH_GRADE Then
            ShowChild(New SCHOOL.SCH_GRADE)
        ElseIf sender Is M_SCH_PROG_TYPE Then
            ShowChild(New SCHOOL.SCH_PROG_TYPE)
        ElseIf sender Is M_SCH_SESSION Then
            ShowChild(New SCHOOL.SCH_SESSION)
        ElseIf sender Is M_SCH_TERM Then
            ShowChild(New SCHOOL.SCH_TERM)
        ElseIf sender Is M_SCH_TERM_TYPE Then
            ShowChild(New SCHOOL.SCH_TERM_TYPE)
        Else
            ' Item Pricing is reached here, after the six other School items are ruled out.
            ShowChild(New SCHOOL.SCH_ITE_PRI)
        End If
    End Sub

    ''' <summary>
    ''' The print options of a customer, job, payment or shipment picked from its list; or, for a new
    ''' print template of them, the options in template-editing mode.
    ''' </summary>
    Private Sub M_RPT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_RPT_CS.Click, M_RPT_JC.Click, M_RPT_PY.Click, M_RPT_SM.Click, M_TPL_CS.Click, M_TPL_JC.Click, M_TPL_PY.Click, M_TPL_SM.Click
        ' Not disposed here: after a preview the viewer calls back the options to put their signature lines back.
        Dim Options As Object, Lookup As String, Param As List(Of Object)
        ' Each branch chooses the options form, the lookup procedure for its pick list and the
        ' Param list it is given; slot 0 stays blank for the id picked below.
        If sender Is M_RPT_CS OrElse sender Is M_TPL_CS Then
            Options = New Rep1.RPT_CS : Lookup = "DORVOLIO_PRO_DIALOG_MT_CUS" : Param = New List(Of Object) From {"", "", "AR-CS"}
        ElseIf sender Is M_RPT_JC OrElse sender Is M_TPL_JC Then
            Options = New Rep1.RPT_JC_JOB : Lookup = "DORVOLIO_PRO_DIALOG_JC_JOB" : Param = New List(Of Object) From {"", "JC-JOB"}
        ElseIf sender Is M_RPT_PY OrElse sender Is M_TPL_PY Then
            ' The payment list has six slots: the picked row fills 0, 1 and 4 with id, type and
            ' currency, AP-PY sits at 3 and P_DEC_PER_SYS at 5.
            Options = New Rep1.RPT_PY : Lookup = "DORVOLIO_PRO_DIALOG_AP_PY" : Param = New List(Of Object) From {"", "", "", "AP-PY", "", P_DEC_PER_SYS}
        Else
            Options = New Rep1.RPT_SM : Lookup = "DORVOLIO_PRO_DIALOG_AR_SM" : Param = New List(Of Object) From {""}
        End If
        ' Options is typed Object, so Param, RoleID, Tag, C_PRO_PRINT and M_SAVE are bound at run
        ' time and must exist on all four options forms.
        Options.Param = Param
        ' The role comes from the first row for the user whose var_id equals UID; with no such
        ' row, Rows(0) throws before any dialog opens.
        Options.RoleID = NullOK(GetTable("dorvolio_sys_user", "int_roleid", Nothing, {"var_id", "=", UID}).Rows(0)(0))
        ' Template mode skips the pick list: Param keeps its blank slots, Tag is set to ADD, the
        ' print combo is made Simple so it can be typed in, and Save is shown.
        If {M_TPL_CS, M_TPL_JC, M_TPL_PY, M_TPL_SM}.Contains(sender) Then
            Options.Tag = "ADD" : Options.C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple : Options.M_SAVE.Visible = True
        Else
            Using Pick As New DIALOG With {.Text = CType(sender, ToolStripItem).Text, .Pro_ProcedureName = Lookup}
                ' The pick list gets two values, an empty first one and FALSE, the same two the
                ' role pick list below passes.
                Pick.Pro_Param.Add("") : Pick.Pro_Param.Add("FALSE")
                ' Cancelling returns without showing the options; the Using block still disposes
                ' the pick list.
                If Pick.ShowDialog(Me) <> DialogResult.OK Then Return
                Dim R As DataGridViewRow = Pick.dgv.SelectedRows(0)
                ' Column 0 of the picked row is the record id written into slot 0; the row is read
                ' before the Using block disposes the dialog.
                Param(0) = R.Cells(0).Value
                ' A payment also gives what it applies to and its currency.
                If sender Is M_RPT_PY Then Param(1) = R.Cells("Type").Value : Param(4) = R.Cells("Currency").Value
            End Using
        End If
        Options.ShowDialog(Me)
    End Sub

    ''' <summary>Opens the role editor: for a new role, or for the role picked from the list, to edit it or to save a copy under another name.</summary>
    Private Sub M_ROLE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_ROLE_NEW.Click, M_ROLE_EDIT.Click, M_ROLE_COPY.Click
        ' The editor starts as ADD with T_NAME.Tag 0; the Using block disposes it on every exit,
        ' including the Return after a cancelled pick.
        Using Role As New MT.FL_USER_PER With {.Action = MT.FL_USER_PER.Mode.ADD}
            Role.T_NAME.Tag = 0
            If sender IsNot M_ROLE_NEW Then
                Using Pick As New DIALOG With {.Text = "Role", .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SYS_ROLE"}
                    Pick.Pro_Param.Add("") : Pick.Pro_Param.Add("FALSE")
                    If Pick.ShowDialog(Me) <> DialogResult.OK Then Return
                    Dim R As DataGridViewRow = Pick.dgv.SelectedRows(0)
                    ' Tag takes the picked role's id from column 0, and columns 1 to 3 give the
                    ' name, description and inactive flag.
                    Role.T_NAME.Tag = R.Cells(0).Value
                    Role.T_NAME.Text = NullOK(R.Cells(1).Value) : Role.T_DESC.Text = NullOK(R.Cells(2).Value) : Role.K_INA.Checked = ToBoolean(R.Cells(3).Value)
                    ' Edit Role keeps the picked role; the only other non-new item, Copy Role,
                    ' opens it as DUP.
                    Role.Action = If(sender Is M_ROLE_EDIT, MT.FL_USER_PER.Mode.EDIT, MT.FL_USER_PER.Mode.DUP)
                End Using
            End If
            Role.ShowDialog(Me)
        End Using
    End Sub

    Private Sub M_EXAMPLE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_EXAMPLE.Click
        ' Opens the example window as an MDI child, like the other menu forms.
        ShowChild(New CC_EXAMPLE)
    End Sub

    ''' <summary>Shows the licence held, and lets a new serial be entered.</summary>
    Private Sub M_LICENSE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_LICENSE.Click
        ' IsLicense is set here but not at startup in Program; CheckValid must run before
        ' IsLicenseValid is read, and the dialog shows only when the licence is valid.
        Using L As New License With {.IsLicense = True}
            L.CheckValid()
            If L.IsLicenseValid Then L.ShowDialog(Me)
        End Using
    End Sub
End Class
