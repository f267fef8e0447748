Imports Lib5

''' <summary>Job templates and jobs, opened from the main window's Job Cards menu.</summary>
Public Class JcTests

    ''' <summary>
    ''' Puts Text into the box and raises a Return key press on it, as if the user had typed the
    ''' value and pressed Enter.
    ''' </summary>
    Private Shared Sub Enter(ByVal Box As TextBox, ByVal Text As String)
        Box.Text = Text
        Raise(Box, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Return)))
    End Sub

    ''' <summary>Template JT1 with two tasks and three planning lines; customers C1 and C2 (inactive).</summary>
    Private Shared Sub Seed()
        ' Clears jobs and templates and resets every JC-JOB prefix counter to 1, so the first
        ' template saved is JT00001 and the first job JOB00001. Template JT1 has the tasks Design
        ' (budget 100, billable 150) and Build (20, 30). Its planning lines are Desk (Item,
        ' 100/150), Fee (Account, 20/30) and Note (no type, 5/0). C2 differs from C1 only by the 1
        ' in its last column, which the job test later refuses as an invalid customer.
        Query("DELETE FROM dorvolio_jc_job; DELETE FROM dorvolio_jc_job_1; DELETE FROM dorvolio_jc_job_2; DELETE FROM dorvolio_jc_job_form_1;
               DELETE FROM dorvolio_jc_job_form_2; DELETE FROM dorvolio_jc_job_form_3; DELETE FROM dorvolio_mt_cus;
               UPDATE dorvolio_sys_prefix SET int_next = 1 WHERE var_modid LIKE 'JC-JOB%';
               INSERT INTO dorvolio_mt_cus VALUES ('C1', 'Acme', 0), ('C2', 'Closed Co', 1);
               INSERT INTO dorvolio_jc_job_form_1 (var_id, var_name) VALUES ('JT1', 'Fit-out');
               INSERT INTO dorvolio_jc_job_form_2 VALUES ('JT1', 1, 1, 'Design', NULL, NULL, 100, 150), ('JT1', 2, 2, 'Build', '2026-01-02', '2026-01-09', 20, 30);
               INSERT INTO dorvolio_jc_job_form_3 VALUES ('JT1', 1, 'Design', 'Item', 'Desk', 100, 150), ('JT1', 2, 'Design', 'Account', 'Fee', 20, 30), ('JT1', 3, 'Build', NULL, 'Note', 5, 0)")
    End Sub

    <Fact>
    Public Sub ATemplateIsSavedUnderItsPrefixNavigatedFoundCopiedAndDeleted()
        Ui.Run(Sub()
                   Seed()
                   Dim Form = DirectCast(MtListTests.Open("M_JC_JOB_TEM"), JC_JOB_TEM)
                   Form.M_NEW.PerformClick()
                   Form.T_NAME.Text = "Repair"
                   ' Rows are added straight to the grid: task, two dates, budget, a 0 and
                   ' billable. Inspect has no dates.
                   Form.DGV.Rows.Add("Inspect", Nothing, Nothing, 10.5, 0, 12)
                   Form.DGV.Rows.Add("Fix", #1/2/2026#, #1/3/2026#, 20.25, 0, 30)
                   ' The counter reset in Seed makes JT00001 the first template id.
                   Assert.Equal({"The job template: 'JT00001' is saved successfully."}, Use(Form.M_SAVE))
                   ' CONCAT_WS skips NULLs, so Inspect's row has no date. Both int_seq and
                   ' int_line run 1, 2 in grid order.
                   Assert.Equal({"JT00001 1 1 Inspect 10.5 12", "JT00001 2 2 Fix 2026-01-02 20.25 30"},
                                Rows("SELECT CONCAT_WS(' ', var_jobid, int_seq, int_line, var_task, dat_start, dou_budget, dou_billable) FROM dorvolio_jc_job_form_2 WHERE var_jobid = 'JT00001' ORDER BY int_line"))

                   ' The assertions expect JT1, then JT00001, JT1 and JT00001 in turn for B_L,
                   ' B_P, B_N and B_F. RowCount - 1 leaves out the grid's new row, which gives
                   ' Repair's 2 tasks.
                   Form.B_L.PerformClick()
                   Assert.Equal({"JT1", "Fit-out", "Design"}, {Form.T_ID.Text, Form.T_NAME.Text, CStr(Form.DGV.Rows(0).Cells(0).Value)})
                   Form.B_P.PerformClick()
                   Assert.Equal({"JT00001", "Repair", "2"}, {Form.T_ID.Text, Form.T_NAME.Text, CStr(Form.DGV.RowCount - 1)})
                   Form.B_N.PerformClick() : Assert.Equal("JT1", Form.T_ID.Text)
                   Form.B_F.PerformClick() : Assert.Equal("JT00001", Form.T_ID.Text)
                   ' Typing an id and pressing Enter loads that template directly.
                   Enter(Form.T_ID, "JT1")
                   Assert.Equal({"JT1", "Fit-out"}, {Form.T_ID.Text, Form.T_NAME.Text})

                   ' Copy takes JT1's content into a new template, which saves under the next
                   ' number, JT00002, with JT1's two tasks.
                   Form.M_COPY_1.PerformClick()
                   Assert.Equal({"The job template: 'JT00002' is saved successfully."}, Use(Form.M_SAVE))
                   Assert.Equal({"Design", "Build"}, Rows("SELECT var_task FROM dorvolio_jc_job_form_2 WHERE var_jobid = 'JT00002' ORDER BY int_line"))

                   Form.B_L.PerformClick()
                   ' Answering Yes to the confirmation deletes JT1 from the header, task and
                   ' planning-line tables alike.
                   Assert.Equal({"Do you want to delete the job template: 'JT1'?", "The job template: 'JT1' is deleted successfully."}, Use(Form.M_DELETE, Answer:="Yes"))
                   Assert.Empty(Rows("SELECT var_id FROM dorvolio_jc_job_form_1 WHERE var_id = 'JT1' UNION ALL SELECT var_jobid FROM dorvolio_jc_job_form_2 WHERE var_jobid = 'JT1'
                                      UNION ALL SELECT var_id FROM dorvolio_jc_job_form_3 WHERE var_id = 'JT1'"))
                   ' After the delete the form shows JT00002, not an empty record.
                   Assert.Equal("JT00002", Form.T_ID.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub PlanningLinesGiveATemplatesTotalsTheirHistoryAndItPrints()
        Ui.Run(Sub()
                   Seed()
                   Dim Form = DirectCast(MtListTests.Open("M_JC_JOB_TEM"), JC_JOB_TEM)
                   ' JT1 is the only template in the seed, so this click lands on it.
                   Form.B_F.PerformClick()
                   ' Budgets are split by line type: Item 100 (Desk), Account 20 (Fee) and text 5
                   ' (Note, no type). The total is 100 + 20 + 5 = 125, and billable is 150 + 30 +
                   ' 0 = 180.
                   Assert.Equal({"100.00", "20.00", "5.00", "125.00", "180.00"}, {Form.L_BUDGET_ITE.Text, Form.L_BUDGET_ACC.Text, Form.L_BUDGET_TEXT.Text, Form.L_BUDGET_TOTAL.Text, Form.L_BILLABLE_TOTAL.Text})
                   ' The Work callback drives the planning-lines window: it adds a Build item
                   ' line, Door (50, 70), and saves it.
                   Use(Form.M_JPL, Work:=Sub(W)
                                             Dim Lines = DirectCast(W, JC_JPL_TEM)
                                             Lines.DGV.Rows.Add("Build", "Item", "Door", 50, 70)
                                             Lines.B_SAVE.PerformClick()
                                         End Sub)
                   ' The item totals grow by the new line: budget 100 + 50 = 150 and billable 150
                   ' + 70 = 220.
                   Assert.Equal({"150.00", "220.00"}, {Form.L_BUDGET_ITE.Text, Form.L_BILLABLE_ITE.Text})

                   Dim History As String() = Nothing
                   ' The history window is read and closed from the timer. Columns 2 and 3 give
                   ' each line's description and billable amount.
                   Dim Timer = Answering(Sub(W)
                                             Dim His = TryCast(W, JC_JPL_HIS)
                                             If His Is Nothing Then Exit Sub
                                             History = His.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value) & " " & CStr(r.Cells(3).Value)).ToArray : His.Close()
                                         End Sub)
                   ' LinkLabel's protected OnLinkClicked is raised with the label's first link, as
                   ' a click on the billable item total would raise it.
                   Raise(Form.L_BILLABLE_ITE, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Form.L_BILLABLE_ITE.Links(0)))
                   Timer.Stop()
                   ' Only the item lines, Desk and Door, are listed. Fee and Note are not.
                   Assert.Equal({"Desk 150", "Door 70"}, History)

                   Dim Printed As Rep1.RPT_JC_JOB = Nothing
                   ' If True Then lets a single-line lambda run two statements joined by a colon.
                   ' The print window is cast, and its own print item is clicked.
                   Use(Form.M_PRINT, Work:=Sub(W) If True Then Printed = DirectCast(W, Rep1.RPT_JC_JOB_TEM) : Printed.M_PRINT.PerformClick())
                   ' The report receives the template id and the code JC-JOB-TEM, and the print
                   ' profile shows Default.
                   Assert.Equal({"JT1", "JC-JOB-TEM"}, Printed.Param.Cast(Of String).ToArray)
                   Assert.Equal("Default", Printed.C_PRO_PRINT.Text)
                   Dim Viewer = Form.MdiParent.MdiChildren.OfType(Of Rep1.CrystalView).Single
                   ' Templates print through the job report file.
                   Assert.EndsWith("DORVOLIO_JC_JOB.RPT", Viewer.RepPath)
                   Viewer.Close()

                   ' A temp file attached to JT1 must be copied under the attach folder into a
                   ' folder named after the form and the record id. The menu caption then ends
                   ' with the count (1).
                   Dim File = IO.Path.Combine(IO.Path.GetTempPath, "plan.txt")
                   IO.File.WriteAllText(File, "plan")
                   Attach(Form.M_ATTACH, File)
                   Assert.True(IO.File.Exists(IO.Path.Combine(CustomClass.CustomModule.AttachFolder, "JC_JOB_TEM", "JT1", "plan.txt")))
                   Assert.EndsWith("(1)", Form.M_ATTACH.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub AJobIsFilledFromATemplateForACustomerSavedLoadedBackAndDeleted()
        Ui.Run(Sub()
                   Seed()
                   Dim Form = DirectCast(MtListTests.Open("M_JC_JOB"), JC_JOB)
                   Form.M_NEW.PerformClick()
                   Form.T_NAME.Text = "Office"
                   ' C1 entered with Return fills in its name, Acme.
                   Enter(Form.T_CUS, "C1")
                   Assert.Equal("Acme", Form.T_CUS_NAME.Text)
                   ' Choosing JT1 fills the job's tasks. The check skips the grid's new row.
                   Use(Form.M_TEMPLATE, "JT1")
                   Assert.Equal({"Design", "Build"}, Form.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                   ' JOB00001 is the first job id after Seed's counter reset, and a new job is
                   ' stored with status Open.
                   Assert.Equal({"The job: 'JOB00001' is saved successfully."}, Use(Form.M_SAVE))
                   Assert.Equal({"JOB00001 C1 Office Open"}, Rows("SELECT var_id, var_cusid, var_desc, var_status FROM dorvolio_jc_job"))
                   ' Tasks are copied with their budgets and billables: Design 100/150 and Build
                   ' 20/30.
                   Assert.Equal({"1 Design 100 150", "2 Build 20 30"}, Rows("SELECT int_line, var_task, dou_budget, dou_billable FROM dorvolio_jc_job_1 WHERE var_jobid = 'JOB00001' ORDER BY int_line"))
                   ' All three planning lines of JT1 are copied, including the untyped Note.
                   Assert.Equal({"Desk", "Fee", "Note"}, Rows("SELECT var_desc FROM dorvolio_jc_job_2 WHERE var_jobid = 'JOB00001' ORDER BY int_line"))

                   Form.M_NEW.PerformClick()
                   Form.T_ID.Text = "JOB"
                   ' A fresh form holding only the partial id JOB is looked up through B_ID, and
                   ' choosing JOB00001 loads it back.
                   Use(Form.B_ID, "JOB00001")
                   ' The budget total is 100 + 20 + 5 = 125, and the actual total is 0.00.
                   Assert.Equal({"JOB00001", "C1", "Acme", "Office", "Open", "125.00", "0.00"}, {Form.T_ID.Text, Form.T_CUS.Text, Form.T_CUS_NAME.Text, Form.T_NAME.Text, Form.L_STATUS.Text, Form.L_BUDGET_TOTAL.Text, Form.L_ACTUAL_TOTAL.Text})
                   Assert.Equal(2, Form.DGV.RowCount - 1)
                   Dim History As Integer = -1
                   Dim Timer = Answering(Sub(W) If TypeOf W Is JC_JPL_HIS Then History = DirectCast(W, JC_JPL_HIS).DGV.RowCount : W.Close())
                   Raise(Form.L_BUDGET_TOTAL, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Form.L_BUDGET_TOTAL.Links(0)))
                   Timer.Stop()
                   ' The budget total's history lists all three planning lines, where the billable
                   ' item history above listed only item lines.
                   Assert.Equal(3, History)
                   Use(Form.M_JPL, Work:=Sub(W)
                                             Dim Lines = DirectCast(W, JC_JPL_TEM)
                                             Lines.DGV.Rows.Add("Build", "Account", "Permit", 7, 9)
                                             Lines.B_SAVE.PerformClick()
                                         End Sub)
                   ' The account budget becomes 20 + 7 = 27 and the total 125 + 7 = 132.
                   Assert.Equal({"27.00", "132.00"}, {Form.L_BUDGET_ACC.Text, Form.L_BUDGET_TOTAL.Text})
                   Dim Printed As Rep1.RPT_JC_JOB = Nothing
                   ' The print window is read for its parameters and then closed without printing.
                   Use(Form.M_PRINT, Work:=Sub(W) If True Then Printed = DirectCast(W, Rep1.RPT_JC_JOB) : W.Close())
                   ' Jobs pass the job id and the code JC-JOB to the report.
                   Assert.Equal({"JOB00001", "JC-JOB"}, Printed.Param.Cast(Of String).ToArray)

                   Form.T_NAME.Text = ""
                   ' Each save is checked in turn: an empty name, a start later than the end, and
                   ' the customer C2 each produce exactly one message.
                   Assert.Equal({"Please fill in the required information."}, Use(Form.M_SAVE))
                   Form.T_NAME.Text = "Office" : Form.D_DATE_START.Value = #2/1/2026# : Form.D_DATE_END.Value = #1/1/2026#
                   Assert.Equal({"Starting Date must be equal to or earlier than Ending Date."}, Use(Form.M_SAVE))
                   Form.D_DATE_END.Value = #3/1/2026# : Form.T_CUS.Text = "C2"
                   Assert.Equal({"The Customer is not valid."}, Use(Form.M_SAVE))
                   Form.T_CUS.Text = "C1"
                   ' With every field valid, the save reports an update of JOB00001 instead of a
                   ' new job.
                   Assert.Equal({"The job: 'JOB00001' is updated successfully."}, Use(Form.M_SAVE))
                   ' The start and end dates set during the checks are the ones stored.
                   Assert.Equal({"2026-02-01 2026-03-01"}, Rows("SELECT CONCAT_WS(' ', dat_start, dat_end) FROM dorvolio_jc_job"))

                   ' Deleting a job removes its header, task lines and planning lines.
                   Assert.Equal({"Do you want to delete the job: 'JOB00001'?", "The job: 'JOB00001' is deleted successfully."}, Use(Form.M_DELETE, Answer:="Yes"))
                   Assert.Empty(Rows("SELECT var_id FROM dorvolio_jc_job UNION ALL SELECT var_jobid FROM dorvolio_jc_job_1 UNION ALL SELECT var_jobid FROM dorvolio_jc_job_2"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ACustomerIsAddedFromTheJobsCustomerLookup()
        Ui.Run(Sub()
                   Seed()
                   ' Every customer is made active.
                   Query("UPDATE dorvolio_mt_cus SET tin_inactive = 0")
                   Dim Form = DirectCast(MtListTests.Open("M_JC_JOB"), JC_JOB)
                   Form.M_NEW.PerformClick()
                   ' The customer window that B_ADD opens is filled as C9, New Co, and saved from
                   ' the timer.
                   Dim Timer = Answering(Sub(W)
                                             Dim Customer = TryCast(W, MT.MT_CUS)
                                             If Customer Is Nothing Then Exit Sub
                                             Customer.T_ID.Text = "C9" : Customer.T_NAME.Text = "New Co" : Customer.M_SAVE.PerformClick()
                                         End Sub)
                   ' Entering an empty customer code brings up the SHOW lookup on the form, and
                   ' its add button opens the customer window.
                   Enter(Form.T_CUS, "")
                   Form.Controls.OfType(Of CustomClass.SHOW).Single.B_ADD.PerformClick()
                   Timer.Stop()
                   ' The new customer is put back into the job's customer fields.
                   Assert.Equal({"C9", "New Co"}, {Form.T_CUS.Text, Form.T_CUS_NAME.Text})
                   ' The row read is the whole new customer record, with its inactive flag off.
                   Assert.Equal({"C9 New Co False"}, Rows("SELECT * FROM dorvolio_mt_cus WHERE var_id = 'C9'"))
               End Sub)
    End Sub
End Class
