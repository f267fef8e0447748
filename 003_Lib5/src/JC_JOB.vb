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

    Private Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Private Ds As DataSet
    Private DT_JPL_TEM As DataTable
    Private TableName, Field, OrderBy As String
    Private Cond() As Object
    Private Ctr() As Control
    Private P_DEC_AMT_FUN As Integer
    Private BUDGET_COST As Double
    Private BUDGET_PRICE As Double

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        BTN_GRID = DGV.att_Button

        GridProperty("JC-JOB", "Job", DGV)

        DGV.Columns(1).DefaultCellStyle.Format = "dd-MMM-yyyy"
        DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
        ' The form opens with its fields and menus disabled until MyNew turns them on.
        Call MyEnable(False)
        Dim DT_DEC_AMT_FUN As DataSet
        DT_DEC_AMT_FUN = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
        If DT_DEC_AMT_FUN.Tables(0).Rows.Count > 0 Then
            ' With no row returned, P_DEC_AMT_FUN stays 0 and the totals are formatted with that
            ' value.
            P_DEC_AMT_FUN = DT_DEC_AMT_FUN.Tables(0).Rows(0)("int_amt")
        End If
        'Set Parameter
        TableName = "dorvolio_jc_job T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id"
        OrderBy = "T1.var_id"
        Field = "T1.var_id, COALESCE(T1.var_cusid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_status, ''), T1.dat_date, T1.dat_start, T1.dat_end"
        ' Each control matches the column at the same position in Field. The COALESCE wrappers
        ' give the text controls an empty string instead of a null, for example when the job has
        ' no customer.
        Ctr = {T_ID, T_CUS, T_CUS_NAME, T_NAME, L_STATUS, D_DATE, D_DATE_START, D_DATE_END}
        Cond = Nothing
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_jc_job_1", "dorvolio_jc_job_2"}, "JC_JOB", New String() {}, Ds)
    End Sub

    Public Sub JC_JOB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call MyIcon(Me)
    End Sub

    Public Sub MyAddNewCustomer()
        ' A True result stops here and the customer form is not opened.
        If MyPermission(FrmRep.MT, Permission.Add, "MT_CUS") Then
            Exit Sub
        End If
        Dim frmcus As New MT.MT_CUS
        With frmcus
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim DT As DataTable
                ' The new customer is read back by the id the dialog left in T_ID, and only if it
                ' is active. Otherwise T_CUS and T_CUS_NAME keep their text.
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
        Call EnableCtrl(p_enable, B_CUS, D_DATE, D_DATE_START, D_DATE_END, T_NAME, T_CUS, T_CUS_NAME, _
                        GB1)

        Call EnableCtrl(p_enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_JPL, M_ATTACH, _
                        M_TEMPLATE)
    End Sub

    Public Sub MyClear()
        Call ClearCtrl(New Control() {D_DATE, D_DATE, D_DATE_START, T_CUS, T_CUS_NAME, T_NAME, L_STATUS, DGV}, True)
        Call MyClearJobDetail()
        ' With DT_JPL_TEM cleared, MyInsertDetail skips the second task table until it is set
        ' again.
        DT_JPL_TEM = Nothing
    End Sub

    Public Sub MyClearJobDetail()
        For Each v As LinkLabel In {L_BUDGET_ITE, L_BUDGET_ACC, L_BUDGET_TEXT, L_BUDGET_TOTAL, _
                                       L_ACTUAL_ITE, L_ACTUAL_ACC, L_ACTUAL_TEXT, L_ACTUAL_TOTAL, _
                                       L_BILLABLE_ITE, L_BILLABLE_ACC, L_BILLABLE_TEXT, L_BILLABLE_TOTAL, _
                                       L_INVOICE_ITE, L_INVOICE_ACC, L_INVOICE_TEXT, L_INVOICE_TOTAL}
            ' All sixteen totals show zero, formatted with the decimal count loaded in the
            ' constructor.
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
        Ds.Tables(1).Rows.Clear()
        Dim TMAX As Integer = Aggregate row As DataGridViewRow In DGV.Rows Into Max(row.Cells(0).Value)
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
        ' Existing task lines for this job are deleted first, so the database keeps only what the
        ' following Update writes.
        Call DeleteTable("dorvolio_jc_job_1", "var_jobid", "=", p_num)
        ' The command builder attaches itself to the adapter and supplies its insert, update and
        ' delete SQL. Update needs those commands for any changed row.
        Dim sqlcom2 As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
        ' The second task table is rewritten only when DT_JPL_TEM has been set. Resetting it
        ' afterwards keeps the next save from rewriting it again.
        If Not IsNothing(DT_JPL_TEM) Then
            Call DeleteTable("dorvolio_jc_job_2", "var_jobid", "=", p_num)
            Dim sqlcom As New MySqlCommandBuilder(Da(1))
            Da(1).Update(Ds.Tables(1))
            DT_JPL_TEM = Nothing
        End If

    End Sub

    '************************************'
    'Description :
    'Date        : Added 19-Nov-2014
    '************************************'
    'Save Code here before cannot save
    Public Function MyAllow() As Boolean
        ' MyAllow returns True to block the save and False to let it go ahead. Each check below
        ' stops at the first problem it finds and reports it.
        If (T_NAME.Text.Trim = "") Then
            Loading_Message(MSG_TYPE.Required, MSG_KEY.Field)
            T_NAME.Focus()
            Return True
        End If
        ' Only the date parts are compared, so a start and end on the same day pass whatever the
        ' time of day.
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
        ' EndEdit above commits a cell still being edited so its value counts here. The empty new
        ' row at the bottom is never treated as a missing task.
        Dim C As DataGridViewCell = (From wRow As DataGridViewRow In DGV.Rows Where Not wRow.IsNewRow _
                                                 AndAlso IsNothing(wRow.Cells(0).Value) _
                                                 Select wRow.Cells(0)).FirstOrDefault
        If Not IsNothing(C) Then
            Call Loading_Message(MSG_TYPE.Required, MSG_KEY.Combo, "job task")
            DGV.CurrentCell = C
            Return True
        End If
        ' Task ids are grouped by their text form, so 5 and "5" count as the same task. Example:
        ' tasks T1, T2, T1 report 'T1' and select the third row, the later copy.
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
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        ARR_INDEX(FrmRep.JC_JOB) = -1
        ' MyEnable above turns every menu on, and these are switched off again for a record that
        ' is not saved yet. Swapping the two calls would leave them on.
        Call EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_JPL, M_ATTACH)
    End Sub

End Class
