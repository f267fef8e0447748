''' <summary>The CustomClass example of the main window's Help menu.</summary>
Public Class CcExampleTests
    <Fact>
    Public Sub AReturnIsAppliedToTheVendorsOpenInvoicesAndSavedAsAPayment()
        Ui.Run(Sub()
                   Query("DELETE FROM dorvolio_ap_py; DELETE FROM dorvolio_ap_py_det; DELETE FROM dorvolio_ap_py_app; DELETE FROM dorvolio_ap_in; DELETE FROM dorvolio_mt_acc;
                          UPDATE dorvolio_sys_prefix_custom SET int_next = 1 WHERE var_type = 'AP-PY';
                          INSERT INTO dorvolio_mt_acc (var_id, var_name) VALUES ('A1', 'Cash');
                          INSERT INTO dorvolio_ap_in (var_id, var_venid, dat_date, dou_net) VALUES ('PI1', 'V1', '2026-01-01', 100), ('PI2', 'V1', '2026-01-02', 50), ('PI3', 'V2', '2026-01-02', 70)")
                   Dim Main As New DORVOLIO.FRM_MAIN
                   Main.Show()
                   Main.M_EXAMPLE.PerformClick()
                   Dim Example = Main.MdiChildren.OfType(Of DORVOLIO.CC_EXAMPLE).Single
                   Example.T_AMT.Text = "120"
                   Dim Messages As New List(Of String), Seen As String() = Nothing, Done As Boolean
                   Dim Timer = Answering(Sub(W)
                                             Dim App = TryCast(W, CustomClass.APP_DOC)
                                             If MessageText(W) IsNot Nothing Then
                                                 Messages.Add(MessageText(W)) : Click(W, "OK")
                                             ElseIf App IsNot Nothing AndAlso Not Done AndAlso Application.OpenForms.Count = 3 Then
                                                 Done = True
                                                 App.DGV.Rows(0).Cells("Apply").Value = True
                                                 App.DGV.Rows(1).Cells("Apply").Value = True
                                                 Seen = {String.Join(" ", App.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value & "=" & r.Cells("Applied Payment").Value)), App.L_7.Text, App.L_8.Text}
                                                 App.T_ACC.Text = "A1"
                                                 App.M_SAVE.PerformClick()
                                             End If
                                         End Sub)
                   Example.B_APP.PerformClick()
                   Timer.Stop()
                   Assert.Equal({"PI1=100 PI2=20", "120.00", "0.00"}, Seen)
                   Assert.Equal({"The document record with id: 'RET-1' was successfully applied."}, Messages)
                   Assert.Equal("PY00001 V1 A1 120 2", CStr(Query("SELECT CONCAT_WS(' ', var_id, var_venid, var_accid, dou_app, tin_paid) FROM dorvolio_ap_py").Rows(0)(0)))
                   Assert.Equal({"1 PI1 100", "2 PI2 20"}, Query("SELECT CONCAT_WS(' ', int_line, var_docid, dou_app) FROM dorvolio_ap_py_det ORDER BY int_line").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
                   Assert.Equal(2, Query("SELECT * FROM dorvolio_ap_py_app WHERE var_docid = 'RET-1' AND var_doctype = 'Purchase Return'").Rows.Count)
               End Sub)
    End Sub
End Class
