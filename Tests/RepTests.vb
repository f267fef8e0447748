Imports Rep1

''' <summary>The shipment print options, opened from the main window's Reports menu.</summary>
Public Class RepTests
    ''' <summary>Clicks Item and hands the options window to Work once; messages are answered OK and recorded, a shipment list picks its first row.</summary>
    Private Shared Function Options(ByVal Item As ToolStripItem, ByVal Work As Action(Of RPT_SM)) As List(Of String)
        Dim Messages As New List(Of String), Done As Boolean
        Dim Timer = Answering(Sub(W)
                                  Dim Pick = TryCast(W, CustomClass.DIALOG), Form = TryCast(W, RPT_SM)
                                  If MessageText(W) IsNot Nothing Then
                                      Messages.Add(MessageText(W)) : Click(W, "OK")
                                  ElseIf Pick IsNot Nothing AndAlso Pick.dgv.RowCount > 0 Then
                                      Pick.dgv.Rows(0).Selected = True : Pick.B_OK.PerformClick()
                                  ElseIf Form IsNot Nothing AndAlso Not Done AndAlso Application.OpenForms.Count = 2 Then
                                      Done = True : Work(Form)
                                  End If
                              End Sub)
        Item.PerformClick()
        Timer.Stop()
        Return Messages
    End Function

    <Fact>
    Public Sub ATemplateIsSavedAndTheShipmentPreviewGetsItsOptionsAndSignatureLines()
        Ui.Run(Sub()
                   Query("DELETE FROM dorvolio_sys_pro_pri_2; DELETE FROM dorvolio_sys_sign WHERE int_line > 0; DELETE FROM dorvolio_ar_sm;
                          INSERT INTO dorvolio_ar_sm (var_id, var_cusid) VALUES ('SH1', 'C1')")
                   Dim Main As New DORVOLIO.FRM_MAIN
                   Main.Show()
                   Assert.Equal({"The template name cannot be blank. Please specify a name."}, Options(Main.M_RPT_SM_TEMPLATE,
                       Sub(Form)
                           Form.M_SAVE.PerformClick()
                           Form.C_PRO_PRINT.Text = "Short"
                           Form.C_PAPER.SelectedIndex = 1 : Form.C_HEADER.SelectedIndex = 2 : Form.C_NUM.SelectedIndex = 1 : Form.K_ZERO.Checked = True
                           Form.DGV.Rows(1).Cells("Employee ID").Value = "E1"
                           Form.M_SAVE.PerformClick()
                       End Sub))
                   Assert.Equal("Short", Query("SELECT var_name FROM dorvolio_sys_pro_pri_2 WHERE var_modid = 'AR-SM' AND int_line = 1").Rows(0)(0))
                   Assert.Equal("E1", Query("SELECT var_empid FROM dorvolio_sys_sign WHERE var_id = 'AR-SM' AND int_line = 1 AND int_sortor = 2").Rows(0)(0))

                   Options(Main.M_RPT_SM,
                       Sub(Form)
                           Assert.Equal({"Short", "1", "2", "True"}, {Form.C_PRO_PRINT.Text, CStr(Form.C_PAPER.SelectedIndex), CStr(Form.C_HEADER.SelectedIndex), CStr(Form.K_ZERO.Checked)})
                           Assert.Equal("E1", Form.DGV.Rows(1).Cells("Employee ID").Value)
                           Form.DGV.Rows(0).Cells("Description 1").Value = "Checked by"
                           Assert.Equal("Checked by", Query("SELECT var_desc1 FROM dorvolio_sys_sign WHERE var_id = 'AR-SM' AND int_line = 1 AND int_sortor = 1").Rows(0)(0))
                           Form.M_PRINT.PerformClick()
                       End Sub)
                   Pump(500)
                   Dim Viewer = Main.MdiChildren.OfType(Of CrystalView).Single
                   Assert.EndsWith("DORVOLIO_AR_SM_IN_NAME_1_A5.RPT", Viewer.RepPath)
                   Assert.Equal({"SH1", "2", "0", "1", "USD", "1"}, {Viewer.Value(0), Viewer.Value(1), Viewer.Value(2), Viewer.Value(3), Viewer.Value(13), Viewer.Value(16)}.Select(Function(v) CStr(v)).ToArray)
                   Assert.Equal(17, Viewer.Value.Count)
                   Assert.StartsWith("Report: DORVOLIO_AR_SM_IN_NAME_1_A5.RPT", Viewer.CRV.Text)
                   Assert.Equal("Prepared by", Query("SELECT var_desc1 FROM dorvolio_sys_sign WHERE var_id = 'AR-SM' AND int_line = 1 AND int_sortor = 1").Rows(0)(0))
               End Sub)
    End Sub
End Class
