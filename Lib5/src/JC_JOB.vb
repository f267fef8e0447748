' Maintains job records in MySQL: a job header, a grid of job tasks, and planning lines that can
' come from a job template, with four groups of summed amounts shown in link labels. Navigation
' buttons move through the jobs and call MyPagination, which fills the grid and amounts and sets
' M_SAVE.Tag to "SAVE". MyNew or a copy clears that tag so that MySave inserts rather than
' updates. On save, MyAllow validates first, then MyInsertDetail rewrites the detail tables, and
' only then is the header written. DT_JPL_TEM carries a chosen template's planning lines from
' MyTemplate to that save.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Partial Public Class JC_JOB
    Inherits System.Windows.Forms.Form

    Friend WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_PRINT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_COPY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_COPY_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_COPY_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents D_DATE_START As System.Windows.Forms.DateTimePicker
    Friend WithEvents D_DATE_END As System.Windows.Forms.DateTimePicker
    Friend WithEvents T_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_CUS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_CUS As System.Windows.Forms.Button
    Friend WithEvents T_CUS As System.Windows.Forms.TextBox
    Public WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents M_JPL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_STATUS As System.Windows.Forms.Label
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents L_BUDGET_TOTAL As System.Windows.Forms.LinkLabel
    Friend WithEvents L_BUDGET_ACC As System.Windows.Forms.LinkLabel
    Friend WithEvents L_BUDGET_ITE As System.Windows.Forms.LinkLabel
    Friend WithEvents L_INVOICE_TOTAL As System.Windows.Forms.LinkLabel
    Friend WithEvents L_INVOICE_ACC As System.Windows.Forms.LinkLabel
    Friend WithEvents L_INVOICE_ITE As System.Windows.Forms.LinkLabel
    Friend WithEvents L_BILLABLE_TOTAL As System.Windows.Forms.LinkLabel
    Friend WithEvents L_BILLABLE_ACC As System.Windows.Forms.LinkLabel
    Private WithEvents BTN_GRID As System.Windows.Forms.Button
    Friend WithEvents L_BILLABLE_ITE As System.Windows.Forms.LinkLabel
    Friend WithEvents L_ACTUAL_TOTAL As System.Windows.Forms.LinkLabel
    Friend WithEvents L_ACTUAL_ACC As System.Windows.Forms.LinkLabel
    Friend WithEvents L_ACTUAL_ITE As System.Windows.Forms.LinkLabel
    Friend WithEvents L_BUDGET_TEXT As System.Windows.Forms.LinkLabel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents L_ACTUAL_TEXT As System.Windows.Forms.LinkLabel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents L_BILLABLE_TEXT As System.Windows.Forms.LinkLabel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents L_INVOICE_TEXT As System.Windows.Forms.LinkLabel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents M_TEMPLATE As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Da(0) and Da(1) are adapters for dorvolio_jc_job_1 (tasks) and dorvolio_jc_job_2 (planning
    ''' lines), whose rows MyInsertDetail builds in Ds.Tables(0) and Ds.Tables(1).
    ''' </summary>
    Private Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Private Ds As DataSet
    ''' <summary>
    ''' Planning lines of a picked template, held until the next save writes them under the job id;
    ''' Nothing means the job's existing planning lines are left as they are.
    ''' </summary>
    Private DT_JPL_TEM As DataTable
    Private TableName, Field, OrderBy As String
    Private Cond() As Object
    Private Ctr() As Control
    ''' <summary>
    ''' Decimal places used to round and format every amount; stays 0 if the rate-decimal procedure
    ''' returns no row.
    ''' </summary>
    Private P_DEC_AMT_FUN As Integer
    Private BUDGET_COST As Double
    Private BUDGET_PRICE As Double

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        BTN_GRID = DGV.att_Button

        ' Columns 1 and 2 are the task start and end dates that MyInsertDetail reads back with
        ' CDate.
        GridProperty("JC-JOB", "Job", DGV)

        DGV.Columns(1).DefaultCellStyle.Format = "dd-MMM-yyyy"
        DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
        Call MyEnable(False)
        Dim DT_DEC_AMT_FUN As DataSet
        ' Looks up the number of decimals for amounts once, so the same precision applies to the
        ' grid totals, the amount labels and the saved values.
        DT_DEC_AMT_FUN = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
        If DT_DEC_AMT_FUN.Tables(0).Rows.Count > 0 Then
            P_DEC_AMT_FUN = DT_DEC_AMT_FUN.Tables(0).Rows(0)("int_amt")
        End If
        'Set Parameter
        TableName = "dorvolio_jc_job T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id"
        OrderBy = "T1.var_id"
        Field = "T1.var_id, COALESCE(T1.var_cusid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_status, ''), T1.dat_date, T1.dat_start, T1.dat_end"
        ' The eight controls in Ctr pair one for one, in order, with the eight expressions in
        ' Field, so a column added to one list needs its control at the same place in the other.
        Ctr = {T_ID, T_CUS, T_CUS_NAME, T_NAME, L_STATUS, D_DATE, D_DATE_START, D_DATE_END}
        Cond = Nothing
        ' Binds the two detail tables under the name JC_JOB; MyInsertDetail later fills these
        ' tables and pushes them through the same adapters.
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_jc_job_1", "dorvolio_jc_job_2"}, "JC_JOB", New String() {}, Ds)
    End Sub

    Public Sub JC_JOB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call MyIcon(Me)
    End Sub

    Public Sub MyAddNewCustomer()
        ' A True result from MyPermission stops the call, as it does throughout this form.
        If MyPermission(FrmRep.MT, Permission.Add, "MT_CUS") Then
            Exit Sub
        End If
        Dim frmcus As New MT.MT_CUS
        With frmcus
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' Puts the customer form into new-record mode before it is shown; the TAB keystroke is
            ' queued and reaches that form once it opens.
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim DT As DataTable
                ' Re-reads the customer the dialog saved, and takes it only if it is active, so an
                ' inactive id never lands in T_CUS.
                DT = GetTable("dorvolio_mt_cus", "var_id, COALESCE(var_name, '') AS `var_name`", Nothing, {"var_id", "=", .T_ID.Text.Trim, _
                                                                                                "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_CUS.Text = DT.Rows(0)("var_id")
                    T_CUS_NAME.Text = DT.Rows(0)("var_name")
                End If
            End If

        End With
    End Sub

    '************************************'
    'Description : Enable control base on parameter p_enable
    'Date        : Added 19-Nov-2014
    '************************************'
    Public Sub MyEnable(ByVal p_enable As Boolean)
        ' The editable fields and every menu item except New are switched together, so a blank
        ' form cannot be saved or printed.
        Call EnableCtrl(p_enable, B_CUS, D_DATE, D_DATE_START, D_DATE_END, T_NAME, T_CUS, T_CUS_NAME, _
                        GB1)

        Call EnableCtrl(p_enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_JPL, M_ATTACH, _
                        M_TEMPLATE)
    End Sub

    Public Sub MyClear()
        ' Clearing also drops any pending template, so planning lines from an earlier pick are not
        ' saved with a different job.
        Call ClearCtrl(New Control() {D_DATE, D_DATE_END, D_DATE_START, T_CUS, T_CUS_NAME, T_NAME, L_STATUS, DGV}, True)
        Call MyClearJobDetail()
        DT_JPL_TEM = Nothing
    End Sub

    Public Sub MyClearJobDetail()
        For Each v As LinkLabel In {L_BUDGET_ITE, L_BUDGET_ACC, L_BUDGET_TEXT, L_BUDGET_TOTAL, _
                                       L_ACTUAL_ITE, L_ACTUAL_ACC, L_ACTUAL_TEXT, L_ACTUAL_TOTAL, _
                                       L_BILLABLE_ITE, L_BILLABLE_ACC, L_BILLABLE_TEXT, L_BILLABLE_TOTAL, _
                                       L_INVOICE_ITE, L_INVOICE_ACC, L_INVOICE_TEXT, L_INVOICE_TOTAL}
            ' Each of the sixteen amount labels is reset to zero at the current precision, for
            ' example "0.00" when P_DEC_AMT_FUN is 2.
            v.Text = ToDoubleFormat(0, P_DEC_AMT_FUN)
        Next v
    End Sub

    '************************************'
    'Description :
    'Date        : Added 19-Nov-2014
    '************************************'
    Public Sub MyInsertDetail(ByVal p_num As String)
        'Job Task Seq
        Ds.Tables(0).Rows.Clear()
        ' Both tables are emptied first, because this form always rewrites the job's whole task
        ' list rather than merging changes.
        Ds.Tables(1).Rows.Clear()
        ' Column 7 holds each task's sequence key; the highest one present is the base for
        ' numbering new lines.
        Dim TMAX As Integer = DGV.Rows.Cast(Of DataGridViewRow).Max(Function(row) ToDouble(row.Cells(7).Value))
        Dim RowTask As New List(Of Integer)
        BUDGET_COST = 0
        BUDGET_PRICE = 0

        For Each R As DataGridViewRow In (From wRow As DataGridViewRow In DGV.Rows Where Not wRow.IsNewRow).ToList
            If R.Selected = True Then
                If IsNumeric(R.Cells(0).Value) Then
                    RowTask.Add(CInt(R.Cells(0).Value))
                End If
            End If
        Next R
        ' The grid's tasks as JC_JOB_TEM writes them: a new line gets the next sequence key, the
        ' row's place is its line number, blank dates are NULL.
        For Each R As DataGridViewRow In (From wRow As DataGridViewRow In DGV.Rows Where Not wRow.IsNewRow).ToList
            ' A line without a key gets the next number. With keys 3 and 5 and two new lines,
            ' those lines become 6 and 7, and existing keys stay unchanged.
            If ToDouble(R.Cells(7).Value) = 0 Then TMAX += 1 : R.Cells(7).Value = TMAX
            ' Columns 3 and 5 are rounded to the amount precision before saving.
            Ds.Tables(0).Rows.Add(p_num, R.Cells(7).Value, R.Index + 1, NullOK(R.Cells(0).Value), If(NullOK(R.Cells(1).Value) = "", DBNull.Value, ToDateTime(CDate(R.Cells(1).Value))),
                                  If(NullOK(R.Cells(2).Value) = "", DBNull.Value, ToDateTime(CDate(R.Cells(2).Value))), ToDouble(R.Cells(3).Value, P_DEC_AMT_FUN), ToDouble(R.Cells(5).Value, P_DEC_AMT_FUN))
        Next R
        ' A template's planning lines (MyTemplate) become this job's.
        If Not IsNothing(DT_JPL_TEM) Then
            For Each L As DataRow In DT_JPL_TEM.Rows
                ' Column 0 of a template line is replaced by the job id; the other values are
                ' copied unchanged.
                Dim V() As Object = L.ItemArray : V(0) = p_num : Ds.Tables(1).Rows.Add(V)
            Next L
        End If
        ' Old task rows are deleted before the adapter inserts the new set, so a task removed from
        ' the grid disappears from the table.
        Call DeleteTable("dorvolio_jc_job_1", "var_jobid", "=", p_num)
        ' The command builder supplies the insert command that Update uses for the rows just
        ' added.
        Dim sqlcom2 As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
        If Not IsNothing(DT_JPL_TEM) Then
            ' Existing planning lines are replaced only when a template was picked; otherwise they
            ' are kept.
            Call DeleteTable("dorvolio_jc_job_2", "var_jobid", "=", p_num)
            Dim sqlcom As New MySqlCommandBuilder(Da(1))
            Da(1).Update(Ds.Tables(1))
            ' Cleared after writing so that a second save does not apply the template again.
            DT_JPL_TEM = Nothing
        End If

    End Sub

    '************************************'
    'Description :
    'Date        : Added 19-Nov-2014
    '************************************'
    'Save Code here before cannot save
    Public Function MyAllow() As Boolean
        ' Returns True to block the save; the checks run in order and stop at the first failure,
        ' with focus on the offending field or cell.
        If (T_NAME.Text.Trim = "") Then
            Loading_Message(MSG_TYPE.Required, MSG_KEY.Field)
            T_NAME.Focus()
            Return True
        End If
        ' Only the date parts are compared, so equal start and end dates pass.
        If D_DATE_START.Value.Date > D_DATE_END.Value.Date Then
            MsgBox("Starting Date must be equal to or earlier than Ending Date.", MsgBoxStyle.Exclamation, AppMsg)
            Return True
        End If
        ' The customer is optional. When given, it must exist in dorvolio_mt_cus with tin_inactive
        ' equal to 0.
        If T_CUS.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_CUS, {"Customer"}, "dorvolio_mt_cus", "var_id", {"var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0}) Then
                Return True
            End If
        End If

        'Check Duplicate on Job Task 
        DGV.EndEdit()
        DGV.Select()
        ' A row whose task cell is empty is reported first, with that cell made current.
        Dim C As DataGridViewCell = (From wRow As DataGridViewRow In DGV.Rows Where Not wRow.IsNewRow _
                                                 AndAlso IsNothing(wRow.Cells(0).Value) _
                                                 Select wRow.Cells(0)).FirstOrDefault
        If Not IsNothing(C) Then
            Call Loading_Message(MSG_TYPE.Required, MSG_KEY.Combo, "job task")
            DGV.CurrentCell = C
            Return True
        End If
        ' Rows are grouped by task text. For tasks A, B, A the group "A" has two rows, so the
        ' message names 'A' and the last A cell becomes current.
        Dim V = (From wRow In DGV.Rows.Cast(Of DataGridViewRow).AsEnumerable _
                 Where Not wRow.IsNewRow _
                 Group By Name = New With {Key .ItemId = CStr(wRow.Cells(0).Value)} Into Group _
                 Where Group.Count > 1).FirstOrDefault
        If Not IsNothing(V) Then
            MsgBox("Duplicate Job Task: '" & V.Name.ItemId & "'", MsgBoxStyle.Exclamation, AppMsg)
            DGV.CurrentCell = (From wRow As DataGridViewRow In DGV.Rows Where Not wRow.IsNewRow _
                                                         AndAlso wRow.Cells(0).Value = V.Name.ItemId _
                                                   Select wRow.Cells(0)).LastOrDefault
            Return True
        End If
        Return False
    End Function

    '************************************'
    'Description :
    'Date        : Added 19-Nov-2014
    '************************************'
    Public Sub MyNew()
        Call MyEnable((True))
        Call MyClear()
        ' "***NEW***" in T_ID tells MySave to generate an id instead of using the typed one.
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        ARR_INDEX(FrmRep.JC_JOB) = -1
        ' Delete, print, copy-to, planning lines and attachments need a stored job, so they stay
        ' off until the first save reloads it.
        Call EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_JPL, M_ATTACH)
    End Sub

    Public Sub MySave()
        Try
            ' An empty M_SAVE.Tag marks a job not saved yet, "SAVE" one that is.
            If MyPermission(FrmRep.FORM, If(M_SAVE.Tag = "", Permission.AddNew, Permission.Modify), UCase(Me.Name)) Then Exit Sub
            ' Validation runs after the permission check, so a user who lacks permission gets no
            ' field messages.
            If MyAllow() Then Exit Sub
            Dim MyID As String = T_ID.Text.Trim
            If M_SAVE.Tag = "" Then
                If UCase(MyID) = "***NEW***" Then
                    ' The prefix function is called with 0 to get the id to check against existing
                    ' jobs, and then with 1 for the id that is saved.
                    MyID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "JC-JOB", "P2", 0)
                    If Exist("dorvolio_jc_job", "var_id", {"var_id", "=", MyID}, {"job", MyID}, True) Then Exit Sub
                    MyID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "JC-JOB", "P2", 1)
                ElseIf Exist("dorvolio_jc_job", "var_id", {"var_id", "=", MyID}, {"job", MyID}, True) Then
                    Exit Sub
                End If
                ' Details are written before the header. If the header insert throws, the Catch
                ' shows the message but the new task rows remain.
                MyInsertDetail(MyID)
                InsertTable("dorvolio_jc_job", "var_id", MyID, "var_cusid", T_CUS.Text.Trim, "var_desc", T_NAME.Text.Trim, "dat_date", D_DATE.Value.Date,
                            "dat_start", D_DATE_START.Value.Date, "dat_end", D_DATE_END.Value.Date, "var_create", UID, "dat_create", Now)
                MyLog(ModuleType.JO_JOB, ActionType.Add, MyID)
                Loading_Message(MSG_TYPE.MsgBox_Save, MSG_KEY.Successfully_Add, "job", MyID)
            Else
                MyInsertDetail(MyID)
                UpdateTable("dorvolio_jc_job", {"var_id", "=", MyID}, "var_cusid", T_CUS.Text.Trim, "var_desc", T_NAME.Text.Trim, "dat_date", D_DATE.Value.Date,
                            "dat_start", D_DATE_START.Value.Date, "dat_end", D_DATE_END.Value.Date, "var_modify", UID, "dat_modify", Now)
                MyLog(ModuleType.JO_JOB, ActionType.Edit, MyID)
                Loading_Message(MSG_TYPE.MsgBox_Save, MSG_KEY.Successfully_Modified, "job", MyID)
            End If
            ' Sets the navigation position from the saved id and raises the Next button, so
            ' MyPagination_Click reloads the job through MOVE_N and MyPagination.
            ARR_INDEX(OFFSET.JC_JOB) = INDEX_NUM("dorvolio_jc_job", MyID, "") : B_N.PerformClick()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgBox_Error, MSG_KEY.Type_Message, ex.Message)
        End Try
    End Sub

    Public Sub MyDelete()
        Try
            If MyPermission(FrmRep.FORM, Permission.Remove, UCase(Me.Name)) Then Exit Sub
            Dim MyID As String = T_ID.Text.Trim
            If Loading_Message(MSG_TYPE.MsgBox_Question, MSG_KEY.Do_You_Wan_To_Delete, "job", MyID) Then
                ' The header and both detail tables are deleted by the same id.
                DeleteTable("dorvolio_jc_job", "var_id", "=", MyID)
                DeleteTable("dorvolio_jc_job_1", "var_jobid", "=", MyID)
                DeleteTable("dorvolio_jc_job_2", "var_jobid", "=", MyID)
                MyLog(ModuleType.JO_JOB, ActionType.Remove, MyID)
                Loading_Message(MSG_TYPE.MsgBox_Save, MSG_KEY.Successfully_Deleted, "job", MyID)
                ' The position is recalculated from the deleted id, and the form moves on through
                ' the Next button.
                ARR_INDEX(OFFSET.JC_JOB) = INDEX_NUM("dorvolio_jc_job", MyID, "") : B_N.PerformClick()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgBox_Error, MSG_KEY.Type_Message, ex.Message)
        End Try
    End Sub

    ''' <summary>Fills the tasks from a job template picked from its list; its planning lines are saved with the job.</summary>
    Public Sub MyTemplate()
        Dim DIA As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB_TEM"}
        DIA.Pro_Param.Add("")
        ' Cancelling leaves the grid and any earlier template as they were.
        If DIA.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim Tem As String = NullOK(DIA.dgv.SelectedRows(0).Cells(0).Value)
        ' The template's tasks replace the grid. They have no sequence key, so MyInsertDetail
        ' numbers them on save.
        DGV.Rows.Clear()
        GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "JC-JOB-TEM", "P2", "JC-JOB-TEM", "P3", Tem).Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) DGV.Rows.Add(r.ItemArray))
        ' The planning lines are only held here; nothing is written until MySave.
        DT_JPL_TEM = GetTable("dorvolio_jc_job_form_3", "*", Nothing, {"var_id", "=", Tem})
    End Sub

    Public Sub MyMenu_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_PRINT.Click, M_COPY_1.Click, M_COPY_2.Click, M_TEMPLATE.Click, M_JPL.Click, M_ATTACH.Click, M_CLOSE.Click
        ' Read before any copy loads another job, so the copy branch still knows which job the
        ' form held before.
        Dim MyID As String = T_ID.Text.Trim
        If sender Is M_NEW Then
            MyNew()
        ElseIf sender Is M_SAVE Then
            MySave()
        ElseIf sender Is M_DELETE Then
            MyDelete()
        ElseIf sender Is M_PRINT Then
            If MyPermission(FrmRep.FORM, Permission.Print, UCase(Me.Name)) Then Exit Sub
            Dim RPT As New Rep1.RPT_JC_JOB
            ' The report receives the job id and the "JC-JOB" type as its two parameters.
            RPT.Param.Add(MyID) : RPT.Param.Add("JC-JOB") : RPT.ShowDialog()
        ElseIf sender Is M_COPY_1 Or sender Is M_COPY_2 Then
            ' Copy from loads the picked job, then keeps this one's id (an edit when it is saved).
            If sender Is M_COPY_2 Then
                Dim DIA As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB"}
                DIA.Pro_Param.Add("")
                If DIA.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                ARR_INDEX(OFFSET.JC_JOB) = INDEX_NUM("dorvolio_jc_job", DIA.dgv.SelectedRows(0).Cells(0).Value, "") : B_N.PerformClick()
            End If
            ' Saved is True only for M_COPY_2 when the form held a stored job. Example: on saved
            ' job X, copying from Y keeps id X with tag "SAVE", so saving overwrites X with Y's
            ' tasks and fields; M_COPY_1 always gives "***NEW***".
            Dim Saved As Boolean = sender Is M_COPY_2 AndAlso Exist("dorvolio_jc_job", "var_id", {"var_id", "=", MyID}, {"job", MyID}, False)
            ' A position of -1 detaches the form from navigation until the next save reloads it.
            T_ID.Text = If(Saved, MyID, "***NEW***") : M_SAVE.Tag = If(Saved, "SAVE", "") : ARR_INDEX(OFFSET.JC_JOB) = -1 : MyEnable(True)
            EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_JPL, M_ATTACH)
        ElseIf sender Is M_TEMPLATE Then
            MyTemplate()
        ElseIf sender Is M_JPL Then
            Dim JPL As New JC_JPL_TEM With {.Text = "Job Planning Line - " & MyID & ", " & T_NAME.Text.Trim}
            JPL.Param.Add(MyID) : JPL.Param.Add("JC-JOB")
            ' The job is reloaded only when the planning form returns OK, which refreshes the
            ' sixteen amounts.
            If JPL.ShowDialog() = Windows.Forms.DialogResult.OK Then ARR_INDEX(OFFSET.JC_JOB) = INDEX_NUM("dorvolio_jc_job", MyID, "") : B_N.PerformClick()
        ElseIf sender Is M_ATTACH Then
            Dim UP As New MT.MT_UPLOAD
            UP.Param.Add("JC_JOB") : UP.Param.Add(MyID) : UP.ShowDialog()
            ' Runs after the upload dialog closes, so the attach item reflects files added there.
            MyAttachFile("JC_JOB\" & MyID, L_STATUS.Text, M_ATTACH)
        Else
            Me.Close()
        End If
    End Sub

    Public Sub MyPagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                ' The last argument and Cond are the same for all four moves; only the direction
                ' differs.
                MOVE_F(TableName, Field, OrderBy, OFFSET.JC_JOB, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.JC_JOB, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.JC_JOB, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.JC_JOB, Ctr, Cond, 0)
            End If
            ' The header fields come from the MOVE call through Ctr; the grid and amounts are then
            ' loaded for the id it placed in T_ID.
            MyPagination(T_ID.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgBox_Error, MSG_KEY.Type_Message, ex.Message)
        End Try
    End Sub

    ''' <summary>The job's tasks and its sixteen amounts (planning lines by type); a saved job is then edited.</summary>
    Public Sub MyPagination(p_num As String)
        ' Resets the grid, the amounts and any pending template before the lookup, so an unknown
        ' id leaves an empty detail area.
        DGV.Rows.Clear() : MyClearJobDetail() : DT_JPL_TEM = Nothing
        If Not Exist("dorvolio_jc_job", "var_id", {"var_id", "=", p_num}, New String() {}, False) Then Exit Sub
        ' Table 0 of the result holds the task rows for the grid, and table 1 holds the planning
        ' amounts by type.
        Dim Rs = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "JC-JOB", "P2", "JC-JOB", "P3", p_num)
        Rs.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) DGV.Rows.Add(r.ItemArray))
        ' Rows are Budget, Actual, Billable and Invoice. Columns are Item, Account, Text and
        ' Total, and each row matches the result column at the same index in Columns.
        Dim Amounts(,) As LinkLabel = {{L_BUDGET_ITE, L_BUDGET_ACC, L_BUDGET_TEXT, L_BUDGET_TOTAL}, {L_ACTUAL_ITE, L_ACTUAL_ACC, L_ACTUAL_TEXT, L_ACTUAL_TOTAL},
                                       {L_BILLABLE_ITE, L_BILLABLE_ACC, L_BILLABLE_TEXT, L_BILLABLE_TOTAL}, {L_INVOICE_ITE, L_INVOICE_ACC, L_INVOICE_TEXT, L_INVOICE_TOTAL}}
        Dim Columns() As String = {"C_BUDGET", "C_ACTUAL", "C_BILLABLE", "C_INVOICE"}
        For k As Integer = 0 To 3
            Dim Total As Double = 0
            For Each r As DataRow In Rs.Tables(1).Rows
                ' Any type other than Item or Account is shown under Text.
                Dim j As Integer = Array.IndexOf({"Item", "Account"}, NullOK(r("C_TYPE")))
                Amounts(k, If(j < 0, 2, j)).Text = ToDoubleFormat(r(Columns(k)), P_DEC_AMT_FUN)
                ' The running total is rounded at each step. For example, Item 100, Account 50 and
                ' a third type 20 show 100, 50, 20 and a total of 170.
                Total = ToDouble(Total + ToDouble(r(Columns(k))), P_DEC_AMT_FUN)
            Next r
            Amounts(k, 3).Text = ToDoubleFormat(Total, P_DEC_AMT_FUN)
        Next k
        ' Marking the job "SAVE" makes the next save an update of this id, and MyEnable turns all
        ' menu items back on.
        M_SAVE.Tag = "SAVE" : BTN_GRID.Visible = False : MyEnable(True) : MyAttachFile("JC_JOB\" & p_num, L_STATUS.Text, M_ATTACH)
    End Sub

    Public Sub MyDialog_Click(sender As Object, e As EventArgs) Handles B_ID.Click, B_CUS.Click
        Dim DIA As New CustomClass.DIALOG With {.Pro_ProcedureName = If(sender Is B_ID, "DORVOLIO_PRO_DIALOG_JC_JOB", "DORVOLIO_PRO_DIALOG_MT_CUS")}
        ' The dialog list is filtered by whatever is typed in the job or customer box.
        DIA.Pro_Param.Add(If(sender Is B_ID, T_ID, T_CUS).Text.Trim)
        ' The customer dialog receives a second "TRUE" parameter that the job dialog does not.
        If sender Is B_CUS Then DIA.Pro_Param.Add("TRUE")
        If DIA.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim SDR As DataGridViewRow = DIA.dgv.SelectedRows(0)
        If sender Is B_ID Then
            ' A picked job is loaded through the normal navigation path rather than read here
            ' directly.
            ARR_INDEX(OFFSET.JC_JOB) = INDEX_NUM("dorvolio_jc_job", SDR.Cells(0).Value, "") : B_N.PerformClick()
        Else
            ' Column 0 of the selected row is the customer id and column 1 is the name.
            T_CUS.Text = NullOK(SDR.Cells(0).Value) : T_CUS_NAME.Text = NullOK(SDR.Cells(1).Value)
        End If
    End Sub

End Class
