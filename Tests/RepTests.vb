Imports Rep1

''' <summary>The print options of the four reports, opened from the main window's Reports menu.</summary>
Public Class RepTests
    Private Shared Function Ctl(Of T As Control)(ByVal Form As Form, ByVal Name As String) As T
        ' Find searches nested containers as well. FirstOrDefault yields Nothing when no control
        ' has the name, and DirectCast of Nothing stays Nothing, which lets the C_TYPE check test
        ' for a control that some report forms lack.
        Return DirectCast(Form.Controls.Find(Name, True).FirstOrDefault, T)
    End Function

    Private Shared Function Sign(ByVal Modid As String, Optional ByVal Line As Integer = 1) As String
        ' CONCAT_WS skips NULL parts, and Trim drops edge spaces, so a line without an employee
        ' reads as just its description, e.g. "Prepared by". Rows(0) throws when no sign line has
        ' that module, line and int_sortor 1.
        Return CStr(Query("SELECT CONCAT_WS(' ', var_desc1, var_empid) FROM dorvolio_sys_sign WHERE var_id = '" & Modid & "' AND int_line = " & Line & " AND int_sortor = 1").Rows(0)(0)).Trim
    End Function

    <Theory>
    <InlineData("CS", "AR-CS", "dorvolio_mt_cus (var_id, var_name) VALUES ('D1', 'Customer')", "DORVOLIO_AR_CS.RPT")>
    <InlineData("JC", "JC-JOB", "dorvolio_jc_job (var_id, var_desc) VALUES ('D1', 'Job')", "DORVOLIO_JC_JOB.RPT")>
    <InlineData("PY", "AP-PY", "dorvolio_ap_py (var_id, var_type, var_cur) VALUES ('D1', 'Apply to Purchase Invoice', 'USD')", "DORVOLIO_PY_IN.RPT")>
    <InlineData("SM", "AR-SM", "dorvolio_ar_sm (var_id, var_cusid) VALUES ('D1', 'C1')", "DORVOLIO_AR_SM_IN_NAME_1.RPT")>
    Public Sub ATemplateIsSavedAndThePreviewGetsItsOptionsAndPutsBackSignatureEdits(ByVal Report As String, ByVal Modid As String, ByVal Document As String, ByVal File As String)
        Ui.Run(Sub()
                   Query("DELETE FROM dorvolio_sys_pro_pri_2 WHERE int_line > 0; DELETE FROM dorvolio_sys_sign WHERE int_line > 0; DELETE FROM dorvolio_mt_cus; DELETE FROM dorvolio_jc_job;
                          DELETE FROM dorvolio_ap_py; DELETE FROM dorvolio_ar_sm; INSERT INTO " & Document)
                   Dim Main As New DORVOLIO.FRM_MAIN
                   Main.Show()
                   ' The menu field's name is built from two parts: Kind "RPT" with Report "CS"
                   ' reads the field M_RPT_CS by CallByName.
                   Dim Item = Function(Kind As String) DirectCast(CallByName(Main, "M_" & Kind & "_" & Report, CallType.Get), ToolStripItem)
                   ' The shipped default template: chosen, its options open to change, its preview with a report file.
                   Use(Item("RPT"), Work:=Sub(Form)
                           Assert.Equal({"Default", "True"}, {Ctl(Of ComboBox)(Form, "C_PRO_PRINT").Text, CStr(Ctl(Of TabControl)(Form, "TC").Enabled)})
                           DirectCast(CallByName(Form, "M_PRINT", CallType.Get), ToolStripItem).PerformClick()
                       End Sub)
                   ' Single fails if no viewer, or more than one, was opened after the print
                   ' click.
                   Pump(500)
                   Dim Viewer = Main.MdiChildren.OfType(Of CrystalView).Single
                   Assert.EndsWith(File, Viewer.RepPath)
                   Viewer.Close()
                   ' Removing the module's saved templates means the next template form starts
                   ' with none chosen.
                   Query("DELETE FROM dorvolio_sys_pro_pri_2 WHERE var_modid = '" & Modid & "'")
                   ' A template closed unsaved puts back what its signature edits wrote to the shown lines.
                   Use(Item("TPL"), Work:=Sub(Form)
                           Ctl(Of DataGridView)(Form, "DGV").Rows(0).Cells("Employee ID").Value = "E9"
                           Form.Close()
                       End Sub)
                   Assert.Equal("Prepared by", Sign(Modid, 0))
                   ' Only one message is expected: the first save, made with no name, is refused,
                   ' and the second save, after the name and options are set, must raise none.
                   Assert.Equal({"The template name cannot be blank. Please specify a name."}, Use(Item("TPL"), Work:=Sub(Form)
                           Dim Save = DirectCast(CallByName(Form, "M_SAVE", CallType.Get), ToolStripItem)
                           Save.PerformClick()
                           Ctl(Of ComboBox)(Form, "C_PRO_PRINT").Text = "Short"
                           Ctl(Of ComboBox)(Form, "C_HEADER").SelectedIndex = 2
                           ' Not every report's form has C_TYPE. Ctl returns Nothing there, and
                           ' the step is skipped.
                           If Ctl(Of ComboBox)(Form, "C_TYPE") IsNot Nothing Then Ctl(Of ComboBox)(Form, "C_TYPE").SelectedIndex = 0
                           Ctl(Of DataGridView)(Form, "DGV").Rows(0).Cells("Employee ID").Value = "E1"
                           Save.PerformClick()
                       End Sub))
                   ' The saved template takes int_line 1, and its signature line below shows E1.
                   Assert.Equal("Short", Query("SELECT var_name FROM dorvolio_sys_pro_pri_2 WHERE var_modid = '" & Modid & "' AND int_line = 1").Rows(0)(0))
                   Assert.Equal("Prepared by E1", Sign(Modid))

                   Use(Item("RPT"), Work:=Sub(Form)
                           Assert.Equal({"Short", "2"}, {Ctl(Of ComboBox)(Form, "C_PRO_PRINT").Text, CStr(Ctl(Of ComboBox)(Form, "C_HEADER").SelectedIndex)})
                           Dim DGV = Ctl(Of DataGridView)(Form, "DGV")
                           Assert.Equal("E1", DGV.Rows(0).Cells("Employee ID").Value)
                           DGV.Rows(0).Cells("Description 1").Value = "Checked by"
                           ' The description edit is checked before printing because it is
                           ' expected to reach the stored sign line at once.
                           Assert.Equal("Checked by E1", Sign(Modid))
                           DirectCast(CallByName(Form, "M_PRINT", CallType.Get), ToolStripItem).PerformClick()
                       End Sub)
                   Pump(500)
                   Viewer = Main.MdiChildren.OfType(Of CrystalView).Single
                   Assert.EndsWith(File, Viewer.RepPath)
                   ' The viewer's first two values are expected to be the document id D1 and the
                   ' header index 2 chosen in the template. Its last value is expected to be "1".
                   Assert.Equal({"D1", "2"}, {CStr(Viewer.Value(0)), CStr(Viewer.Value(1))})
                   Assert.Equal("1", CStr(Viewer.Value.Last))
                   Assert.StartsWith("Report: " & File, Viewer.CRV.Text)
                   Assert.Equal("Prepared by E1", Sign(Modid))
               End Sub)
    End Sub
End Class
