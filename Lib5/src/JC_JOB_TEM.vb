' Maintains job templates: a header record (id, name, description) and a grid of task rows, with
' budget and billable amounts shown per line type. The B_F/B_P/B_N/B_L buttons move through
' headers with the MOVE_* helpers, and MyPagination then fills the grid and the totals for the id
' in T_ID. Save, delete, copy and the lookup dialogs all finish by setting ARR_INDEX(43) and
' clicking B_N, so every reload goes through that same path. M_SAVE.Tag carries the mode: an empty
' string means adding and "SAVE" means editing an existing record.
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports CustomClass.CustomModule
Public Class JC_JOB_TEM
    ''' <summary>
    ''' Da and Ds hold the adapter and dataset for the detail table, built in the constructor.
    ''' TableName, Field, OrderBy, Cond and Ctr are handed unchanged to every MOVE_* call, and Ctr
    ''' lists three controls in the same order as the three columns in Field.
    ''' </summary>
    Dim Da() As MySqlDataAdapter, Ds As DataSet, TableName As String, Field As String, OrderBy As String, Cond() As Object, Ctr() As Control

    ''' <summary>
    ''' Taken from the grid in the constructor and hidden again whenever a new record starts or a
    ''' record is loaded.
    ''' </summary>
    Private WithEvents BTN_GRID As Button                          'BTN_GRID
    Private WithEvents TXT_GRID As TextBox                         'TXT_GRID

    ''' <summary>
    ''' Decimal places used to round and format every amount on the form; it stays 0 if the rate
    ''' procedure returns no rows.
    ''' </summary>
    Dim P_DEC_AMT_FUN As Integer
    ''' <summary>
    ''' Records which text box opened the SHOW popup, so the shared popup handlers below can branch
    ''' on it.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_CUS
    End Enum
    Dim CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Sets up the grid, shows columns 1 and 2 as dd-MMM-yyyy dates and leaves the editing controls
    ''' disabled until a record is loaded or New is chosen.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        BTN_GRID = DGV.att_Button
        GridProperty("JC-JOB", "Job", DGV)
        DGV.Columns(1).DefaultCellStyle.Format = "dd-MMM-yyyy"
        DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
        MyEnable(False)

        ' Reads the amount precision once; later formatting depends on it being loaded before any
        ' record is shown.
        Dim Rs = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
        If Rs.Tables(0).Rows.Count > 0 Then
            P_DEC_AMT_FUN = Rs.Tables(0)(0)("int_amt")
        End If

        TableName = "dorvolio_jc_job_form_1 T1"
        OrderBy = "T1.var_id"
        Field = "T1.var_id, COALESCE(T1.var_name, ''), COALESCE(T1.var_desc, '')"
        Ctr = {T_ID, T_NAME, T_DESC}
        Cond = Nothing

        ' Binds adapter Da(0) and Ds to the detail table filtered by var_jobid; MyInsertDetail
        ' writes through Ds.Tables(0) and this adapter.
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_jc_job_form_2"}, "JC_JOB_TEM", {"var_jobid = @var_jobid"}, Ds)
    End Sub
    Public Sub JC_JOB_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
    End Sub
    Public Sub MyEnable(p_enable As Boolean)
        EnableCtrl(p_enable, T_NAME, T_DESC, GB1)
        EnableCtrl(p_enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_JPL, M_ATTACH)
    End Sub
    Public Sub MyClear()
        ClearCtrl({T_NAME, T_DESC, DGV}, True)
        MyClearJobDetail()
    End Sub
    ''' <summary>
    ''' Resets all eight budget and billable labels to zero, formatted with the current precision.
    ''' </summary>
    Public Sub MyClearJobDetail()
        Dim Ctrl() As LinkLabel = {L_BUDGET_ITE, L_BUDGET_ACC, L_BUDGET_TEXT, L_BUDGET_TOTAL, L_BILLABLE_ITE, L_BILLABLE_ACC, L_BILLABLE_TEXT, L_BILLABLE_TOTAL}
        For Each Ctl In Ctrl
            Ctl.Text = ToDoubleFormat(0, P_DEC_AMT_FUN)
        Next
    End Sub
    ''' <summary>
    ''' Replaces the stored detail rows of p_num with the grid contents. Column 7 holds a line
    ''' number; rows without one get numbers after the current maximum. For example, rows holding 3,
    ''' 0, 5 give a maximum of 5, so the zero row becomes 6. The grid position plus one is stored as
    ''' the sequence.
    ''' </summary>
    Public Sub MyInsertDetail(p_num As String)
        'Insert Detail
        Ds.Tables(0).Rows.Clear()
        ' The maximum is taken before any numbering, so newly assigned numbers cannot repeat an
        ' existing one.
        Dim I As Integer = DGV.Rows.Cast(Of DataGridViewRow).Max(Function(r) r.Cells(7).Value)
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                               If ToDouble(r.Cells(7).Value) = 0 Then
                                                                                                   I += 1
                                                                                                   r.Cells(7).Value = I
                                                                                               End If
                                                                                               ' Values go in the column order of the detail table:
                                                                                               ' job id, line number, sequence, task (cell 0), two
                                                                                               ' dates (cells 1 and 2, DBNull when blank), then
                                                                                               ' amounts from cells 3 and 5 rounded to
                                                                                               ' P_DEC_AMT_FUN. Cells 4 and 6 are not stored.
                                                                                               Ds.Tables(0).Rows.Add(p_num, NullOK(r.Cells(7).Value), r.Index + 1, NullOK(r.Cells(0).Value), If(NullOK(r.Cells(1).Value) = "", DBNull.Value, ToDateTime(CDate(r.Cells(1).Value))), If(NullOK(r.Cells(2).Value) = "", DBNull.Value, ToDateTime(CDate(r.Cells(2).Value))), ToDouble(r.Cells(3).Value, P_DEC_AMT_FUN), ToDouble(r.Cells(5).Value, P_DEC_AMT_FUN))
                                                                                           End Sub)
        ' Rows added with Rows.Add are in the Added state, so Update only inserts; the old rows
        ' must be deleted first or the earlier lines would remain beside the new ones.
        DeleteTable("dorvolio_jc_job_form_2", "var_jobid", "=", p_num)
        ' The command builder supplies the insert command that Update needs for the adapter's
        ' table.
        Dim Cmd As New MySqlCommandBuilder(Da(0)) : Da(0).Update(Ds.Tables(0))
    End Sub
    ''' <summary>
    ''' Returns True when saving must stop, not when it is allowed. EndEdit commits a cell still
    ''' being typed in, so the checks see its value.
    ''' </summary>
    Public Function MyAllow() As Boolean
        DGV.EndEdit() : DGV.Select()

        ' Finds the first real row whose task cell (column 0) is blank; it is selected so the user
        ' can fill it in.
        Dim DCAmount = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And NullOK(r.Cells(0).Value) = "").Select(Function(r) r.Cells(0)).FirstOrDefault()
        If Not IsNothing(DCAmount) Then
            Loading_Message(MSG_TYPE.MsgBox_Task, MSG_KEY.Not_Entered, "job task")
            DGV.CurrentCell = DCAmount : Return True
        End If

        ' Groups tasks by trimmed, upper-cased text, so "abc " and "ABC" count as duplicates;
        ' blank tasks are excluded from this check.
        Dim DuplicateJobTask = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)
                Where Not r.IsNewRow
                Group r By Name = New With {Key .ItemId = NullOK(r.Cells(0).Value).Trim.ToUpper} Into NameGroup = Group
                Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault

        If Not IsNothing(DuplicateJobTask) Then
            MsgBox("Duplicate Job Task: '" & DuplicateJobTask.Name.ItemId & "'", vbExclamation, AppMsg)
            ' Moves the cursor to the last row holding the duplicated task.
            DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where NullOK(r.Cells(0).Value).Trim.ToUpper = DuplicateJobTask.Name.ItemId).Select(Function(r) r.Cells(0)).LastOrDefault
            Return True
        Else : Return False
        End If
    End Function
    ''' <summary>
    ''' The "***NEW***" placeholder lets MySave generate an id, the empty Tag selects add mode, and
    ''' ARR_INDEX(43) = -1 clears the stored position.
    ''' </summary>
    Public Sub MyNew()
        MyEnable(True) : MyClear()
        T_ID.Text = "***NEW***" : M_SAVE.Tag = "" : M_ATTACH.Image = Nothing : BTN_GRID.Visible = False : ARR_INDEX(43) = -1
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_JPL, M_ATTACH)
    End Sub
    ''' <summary>
    ''' MyPermission returning True means the action is refused. The flow is: permission, MyAllow
    ''' validation, then add or edit, and finally a reload of the saved id through B_N. Any
    ''' exception is shown as a message box.
    ''' </summary>
    Public Sub MySave()
        Try
            If M_SAVE.Tag = "" Then                                                                          'ADD NEW
                If MyPermission(FrmRep.FORM, Permission.AddNew, UCase(Me.Name)) Then Exit Sub
            Else
                If MyPermission(FrmRep.FORM, Permission.Modify, UCase(Me.Name)) Then Exit Sub
            End If
            If MyAllow() Then Exit Sub

            Dim MyID As String = Nothing

            If M_SAVE.Tag = "" Then                                                                         'SAVE ADD NEW
                ' The placeholder means the id is generated; any other text is used as a typed id
                ' and must not already exist.
                If UCase(T_ID.Text.Trim) = "***NEW***" Then                                                 'NEW TYPE > AUTO FILD ID
                    ' The prefix function is first called with P2 = 0 and that id is checked for
                    ' existence; the id actually used comes from a second call with P2 = 1.
                    MyID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "JC-JOB-TEM", "P2", 0)
                    If Exist("dorvolio_jc_job_form_1", "var_id", {"var_id", "=", MyID}, {"job", MyID}, True) Then Exit Sub           'CHECK EXIST DATA
                    MyID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "JC-JOB-TEM", "P2", 1)                       'AUTO FILD ID
                Else
                    MyID = T_ID.Text.Trim                                                                   'WRITE FILD ID
                    If Exist("dorvolio_jc_job_form_1", "var_id", {"var_id", "=", MyID}, {"job template", MyID}, True) Then Exit Sub  'CHECK EXIST DATA
                End If
                ' Detail rows are written before the header, so an exception here skips the header
                ' insert and the success message.
                MyInsertDetail(MyID)
                InsertTable("dorvolio_jc_job_form_1", "var_id", MyID, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "var_create", UID, "dat_create", Now)
                M_SAVE.Tag = "SAVE" : T_ID.Text = MyID : MyLog(ModuleType.JO_JOB, ActionType.Add, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.MsgBox_Save, MSG_KEY.Successfully_Add, "job template", MyID)
            Else                                                                                            'SAVE EDIT
                MyID = T_ID.Text.Trim
                ' Edit mode requires that the header still exists; otherwise nothing is written.
                If Not Exist("dorvolio_jc_job_form_1", "var_id", {"var_id", "=", MyID}, New String() {}, False) Then
                    Loading_Message(MSG_TYPE.MsgBox_Task, MSG_KEY.Not_Exist, "Job Template") : Exit Sub
                End If
                MyInsertDetail(MyID)
                UpdateTable("dorvolio_jc_job_form_1", {"var_id", "=", MyID}, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "var_modify", UID, "dat_modify", Now)
                MyLog(ModuleType.JO_JOB, ActionType.Edit, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.MsgBox_Save, MSG_KEY.Successfully_Modified, "job template", MyID)
            End If
            ' Stores the position of the saved id and reloads it, which refreshes the grid and
            ' totals from the database.
            ARR_INDEX(43) = INDEX_NUM("dorvolio_jc_job_form_1", MyID, "")
            B_N.PerformClick()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgBox_Error, MSG_KEY.Type_Message, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' After confirmation, removes the header and the rows keyed by this id in form_2 and form_3,
    ''' logs the removal, then repositions and reloads.
    ''' </summary>
    Public Sub MyDelete()
        Try
            If MyPermission(FrmRep.FORM, Permission.Remove, UCase(Me.Name)) Then Exit Sub
            If Exist("dorvolio_jc_job_form_1", "var_id", {"var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.MsgBox_Question, MSG_KEY.Do_You_Wan_To_Delete, "job template", T_ID.Text.Trim) Then
                    DeleteTable("dorvolio_jc_job_form_1", "var_id", "=", T_ID.Text.Trim)
                    DeleteTable("dorvolio_jc_job_form_2", "var_jobid", "=", T_ID.Text.Trim)
                    DeleteTable("dorvolio_jc_job_form_3", "var_id", "=", T_ID.Text.Trim)
                    MyLog(ModuleType.JO_JOB, ActionType.Remove, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.MsgBox_Save, MSG_KEY.Successfully_Deleted, "job template", T_ID.Text.Trim)
                    ARR_INDEX(43) = INDEX_NUM("dorvolio_jc_job_form_1", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgBox_Error, MSG_KEY.Type_Message, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The report receives the template id followed by the "JC-JOB-TEM" code.
    ''' </summary>
    Public Sub MyPrint()
        If MyPermission(FrmRep.FORM, Permission.Print, UCase(Me.Name)) Then Exit Sub

        Dim RPT As New Rep1.RPT_JC_JOB_TEM
        With RPT
            .Param.Add(T_ID.Text.Trim)
            .Param.Add("JC-JOB-TEM")
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' Keeps the fields and grid already on screen but switches to add mode, so the next save
    ''' stores them under a new id.
    ''' </summary>
    Public Sub MyCopy1()
        T_ID.Text = "***NEW***" : M_SAVE.Tag = "" : ARR_INDEX(43) = -1 : MyEnable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_JPL, M_ATTACH)
    End Sub
    ''' <summary>
    ''' Loads the content of a chosen template, then restores the id that was on screen. If that id
    ''' exists, the form stays in edit mode for it, so saving overwrites its details with the copied
    ''' ones; otherwise the form returns to add mode with the placeholder.
    ''' </summary>
    Public Sub MyCopy2()
        Dim My_ID As String = T_ID.Text.Trim
        Dim DIA As New DIALOG
        With DIA
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB_TEM"
            .Pro_Param.Add("")
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Cell 0 of the first selected dialog row is the template id used to locate and
                ' load that template.
                Dim SDR As DataGridViewRow = .dgv.SelectedRows(0)
                ARR_INDEX(43) = INDEX_NUM("dorvolio_jc_job_form_1", SDR.Cells(0).Value, "")
                B_N.PerformClick()
                If Exist("dorvolio_jc_job_form_1", "var_id", {"var_id", "=", My_ID}, {"job template", My_ID}, False) Then
                    M_SAVE.Tag = "SAVE"
                    T_ID.Text = My_ID
                Else
                    T_ID.Text = "***NEW***"
                    M_SAVE.Tag = ""
                End If
                ARR_INDEX(43) = -1 : MyEnable(True)
                EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_JPL, M_ATTACH)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Opens the planning-line form for the current id; on OK the record is reloaded so the budget
    ''' and billable totals reflect any changes.
    ''' </summary>
    Public Sub MyJPL()
        Dim F As New JC_JPL_TEM
        F.Text = "Job Planning Line - " & T_ID.Text.Trim & ", " & T_NAME.Text.Trim
        F.Param.Add(T_ID.Text.Trim)
        If F.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ARR_INDEX(43) = INDEX_NUM("dorvolio_jc_job_form_1", T_ID.Text.Trim, "") : B_N.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' After the upload dialog closes, MyAttachFile is called with the JC_JOB_TEM\&lt;id&gt; path
    ''' and M_ATTACH to update the attach control.
    ''' </summary>
    Public Sub MyAttach()
        Dim UP As New MT.MT_UPLOAD : With UP
            .Param.Add("JC_JOB_TEM") : .Param.Add(T_ID.Text.Trim) : .ShowDialog()
            MyAttachFile("JC_JOB_TEM\" & T_ID.Text.Trim, "", M_ATTACH)
        End With
    End Sub
    ''' <summary>
    ''' One handler serves every menu item and dispatches on the sender.
    ''' </summary>
    Public Sub MyMenu_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_PRINT.Click, M_COPY_1.Click, M_COPY_2.Click, M_JPL.Click, M_ATTACH.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            MyNew()         'NEW
        ElseIf sender Is M_SAVE Then
            MySave()        'SAVE
        ElseIf sender Is M_DELETE Then
            MyDelete()      'DELETE
        ElseIf sender Is M_PRINT Then
            MyPrint()       'PRINT
        ElseIf sender Is M_COPY_1 Then
            MyCopy1()  'COPY
        ElseIf sender Is M_COPY_2 Then
            MyCopy2()  'COPY
        ElseIf sender Is M_JPL Then
            MyJPL()         'JOB PLANNING LINE
        ElseIf sender Is M_ATTACH Then
            MyAttach()      'ATTACH
        ElseIf sender Is M_CLOSE Then
            Me.Close()      'CLOSE
        End If
    End Sub
    ''' <summary>
    ''' MyPagination reads the id from T_ID, so it must run after the MOVE_* call for the chosen
    ''' direction.
    ''' </summary>
    Public Sub MyPagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.JC_JOB_TEM, Ctr, Cond, 0) 'FIRST

            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.JC_JOB_TEM, Ctr, Cond, 0) 'PRIORE

            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.JC_JOB_TEM, Ctr, Cond, 0) 'NEXT
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.JC_JOB_TEM, Ctr, Cond, 0) 'LAST
            End If
            MyPagination(T_ID.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgBox_Error, MSG_KEY.Type_Message, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the grid and totals, then reloads both for p_num if its header exists. Rows of result
    ''' table 0 are added unchanged as grid rows, so their column order must match the grid.
    ''' </summary>
    Public Sub MyPagination(p_num As String)
        DGV.Rows.Clear() : MyClearJobDetail()
        If Exist("dorvolio_jc_job_form_1", "var_id", {"var_id", "=", p_num}, New String() {}, False) Then
            Dim Rs = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "JC-JOB-TEM", "P2", "JC-JOB-TEM", "P3", p_num)
            Rs.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) DGV.Rows.Add(r.ItemArray))
            ' Result table 1 has one row per line type. "Item" and "Account" fill their own labels
            ' and every other type fills the Text labels. All rows add to the totals, rounded at
            ' each step; for example, Item budget 100.5 plus Account budget 20.25 at precision 2
            ' gives 120.75.
            Dim Dbe As Double = 0, Dbi As Double = 0 : Rs.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(
                Sub(r)
                    Select Case r("C_TYPE")
                        Case "Item"
                            L_BUDGET_ITE.Text = ToDoubleFormat(r("C_BUDGET"), P_DEC_AMT_FUN)
                            L_BILLABLE_ITE.Text = ToDoubleFormat(r("C_BILLABLE"), P_DEC_AMT_FUN)
                        Case "Account"
                            L_BUDGET_ACC.Text = ToDoubleFormat(r("C_BUDGET"), P_DEC_AMT_FUN)
                            L_BILLABLE_ACC.Text = ToDoubleFormat(r("C_BILLABLE"), P_DEC_AMT_FUN)
                        Case Else
                            L_BUDGET_TEXT.Text = ToDoubleFormat(r("C_BUDGET"), P_DEC_AMT_FUN)
                            L_BILLABLE_TEXT.Text = ToDoubleFormat(r("C_BILLABLE"), P_DEC_AMT_FUN)
                    End Select
                    Dbe = ToDouble(Dbe + r("C_BUDGET"), P_DEC_AMT_FUN)
                    Dbi = ToDouble(Dbi + r("C_BILLABLE"), P_DEC_AMT_FUN)
                End Sub)
            L_BUDGET_TOTAL.Text = ToDoubleFormat(Dbe, P_DEC_AMT_FUN)
            L_BILLABLE_TOTAL.Text = ToDoubleFormat(Dbi, P_DEC_AMT_FUN)

            ' A loaded record is put in edit mode, and the attach control is refreshed for its
            ' folder.
            M_SAVE.Tag = "SAVE" : BTN_GRID.Visible = False : MyEnable(True) : MyAttachFile("JC_JOB_TEM\" & T_ID.Text.Trim, "", M_ATTACH)
        End If
    End Sub
#Region "Dialog"
    ''' <summary>
    ''' Opens the template lookup dialog with the text in T_ID as its parameter and loads the row
    ''' the user picks.
    ''' </summary>
    Public Sub MyDialog_Click(sender As Object, e As EventArgs) Handles B_ID.Click
        Try
            If sender Is B_ID Then           'DIALOG T_SR
                Dim DIA As New DIALOG
                With DIA
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB_TEM"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim SDR As DataGridViewRow = .dgv.SelectedRows(0)
                        ARR_INDEX(43) = INDEX_NUM("dorvolio_jc_job_form_1", SDR.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgBox_Error, MSG_KEY.Type_Message, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' On Enter, shows the SHOW popup as a child control just below the sender, stretched to the
    ''' right edge of T_DESC. No matches closes the popup with a message; exactly one match is
    ''' loaded at once without waiting for a pick.
    ''' </summary>
    Public Sub MyShow_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim X As Integer = sender.Left
                Dim F As New SHOW
                F.TopLevel = False : F.Pro_TextBox = sender : F.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
                F.Location = New Point(X, sender.Bottom - 1) : F.Width = T_DESC.Right - X
                ' This local DGV is the popup's grid and hides the form's own DGV inside this
                ' method.
                Dim DGV = TryCast(F.Controls.Item("dgv"), CustomDataGridView)
                AddHandler F.FormClosing, AddressOf Temp_Form_Closing
                AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler F.B_ADD.Click, AddressOf Temp_AddNew

                If sender Is T_ID Then
                    CTRL = CTRL_KEYPRESS.T_ID
                    F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB_TEM"
                    F.Pro_Param.Add(T_ID.Text.Trim)
                End If

                With F
                    Me.Controls.Add(F) : .BringToFront() : .Show() : .DGV.Focus()
                    Select Case .DGV.RowCount
                        Case 0 : .Close() : Loading_Message(MSG_TYPE.MsgBox_Task, MSG_KEY.Record_Not_Found)
                        Case 1 : Call DoubleClick_KeyPress(DGV)

                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgBox_Error, MSG_KEY.Type_Message, ex.Message)
        End Try
    End Sub
    Public Sub Temp_AddNew(sender As Object, e As EventArgs)
        ' The popup is found by its control name "SHOW" and closed before the CTRL branch runs.
        Dim F As Form = TryCast(Me.Controls("SHOW"), Form) : F.Close() : Me.Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
        End Select
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Index -1 means a header cell was clicked; only clicks on data cells count as a pick.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : Call DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Returns focus to the control that opened the popup, or to the main grid otherwise.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID : T_ID.Focus()
            Case Else : DGV.Focus() : DGV.Select()
        End Select
    End Sub
    ''' <summary>
    ''' Loads the template id from the first selected popup row, then closes the popup, which is
    ''' again found by the name "SHOW".
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)           'DIALOG SELECT JOB
        Dim F As Form = TryCast(Me.Controls("SHOW"), Form), DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If DGV.SelectedRows.Count > 0 Then
            Dim dr As DataGridViewRow = DGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ARR_INDEX(43) = INDEX_NUM("dorvolio_jc_job_form_1", dr.Cells(0).Value, "")
                    B_N.PerformClick() : F.Close()
            End Select
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Opens the history form with the template id, the kind ("JC-JOB-BUDGET" or "JC-JOB-BILLABLE")
    ''' and the line type (Item, Account, Text or Total) matching the clicked label.
    ''' </summary>
    Public Sub MyLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles L_BUDGET_ITE.LinkClicked, L_BUDGET_ACC.LinkClicked, L_BUDGET_TEXT.LinkClicked, L_BUDGET_TOTAL.LinkClicked, L_BILLABLE_ITE.LinkClicked, L_BILLABLE_ACC.LinkClicked, L_BILLABLE_TEXT.LinkClicked, L_BILLABLE_TOTAL.LinkClicked
        Dim F As New JC_JPL_HIS
        F.Param.Add(T_ID.Text.Trim)
        If sender Is L_BUDGET_ITE Then
            F.Param.Add("JC-JOB-BUDGET") : F.Param.Add("Item")
        ElseIf sender Is L_BUDGET_ACC Then
            F.Param.Add("JC-JOB-BUDGET") : F.Param.Add("Account")
        ElseIf sender Is L_BUDGET_TEXT Then
            F.Param.Add("JC-JOB-BUDGET") : F.Param.Add("Text")
        ElseIf sender Is L_BUDGET_TOTAL Then
            F.Param.Add("JC-JOB-BUDGET") : F.Param.Add("Total")
        ElseIf sender Is L_BILLABLE_ITE Then
            F.Param.Add("JC-JOB-BILLABLE") : F.Param.Add("Item")
        ElseIf sender Is L_BILLABLE_ACC Then
            F.Param.Add("JC-JOB-BILLABLE") : F.Param.Add("Account")
        ElseIf sender Is L_BILLABLE_TEXT Then
            F.Param.Add("JC-JOB-BILLABLE") : F.Param.Add("Text")
        ElseIf sender Is L_BILLABLE_TOTAL Then
            F.Param.Add("JC-JOB-BILLABLE") : F.Param.Add("Total")
        End If
        F.ShowDialog()
    End Sub
End Class
