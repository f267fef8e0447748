''' <summary>The CustomClass example of the main window's Help menu.</summary>
Public Class CcExampleTests
    <Fact>
    Public Sub AReturnIsAppliedToTheVendorsOpenInvoicesAndSavedAsAPayment()
        Ui.Run(Sub()
                   ' Empties the payment, application, invoice and account tables and resets the
                   ' AP-PY counter to 1, so the payment saved below gets the first number,
                   ' PY00001. Vendor V1 owns PI1 (100) and PI2 (50). PI3 belongs to V2, so it must
                   ' not appear among the open invoices offered for V1.
                   Query("DELETE FROM dorvolio_ap_py; DELETE FROM dorvolio_ap_py_det; DELETE FROM dorvolio_ap_py_app; DELETE FROM dorvolio_ap_in; DELETE FROM dorvolio_mt_acc;
                          UPDATE dorvolio_sys_prefix_custom SET int_next = 1 WHERE var_type = 'AP-PY';
                          INSERT INTO dorvolio_mt_acc (var_id, var_name) VALUES ('A1', 'Cash');
                          INSERT INTO dorvolio_ap_in (var_id, var_venid, dat_date, dou_net, var_status) VALUES ('PI1', 'V1', '2026-01-01', 100, 'Posted'), ('PI2', 'V1', '2026-01-02', 50, 'Posted'), ('PI3', 'V2', '2026-01-02', 70, 'Posted')")
                   Dim Main As New DORVOLIO.FRM_MAIN
                   Main.Show()
                   Main.M_EXAMPLE.PerformClick()
                   Dim Example = Main.MdiChildren.OfType(Of DORVOLIO.CC_EXAMPLE).Single
                   ' An amount of 120 is more than PI1's 100, so it has to spill onto PI2: 100
                   ' goes to PI1 and the remaining 20 to PI2.
                   Example.T_AMT.Text = "120"
                   Dim Messages As New List(Of String), Seen As String() = Nothing, Done As Boolean
                   ' The handler answers whichever window comes up. Message texts are recorded and
                   ' confirmed with OK. The application window is filled and saved on its first
                   ' appearance, and only saved on the later one.
                   Dim Timer = Answering(Sub(W)
                                             Dim App = TryCast(W, CustomClass.APP_DOC)
                                             If MessageText(W) IsNot Nothing Then
                                                 Messages.Add(MessageText(W)) : Click(W, "OK")
                                             ElseIf App IsNot Nothing AndAlso Done AndAlso App.T_ID.Text <> "" AndAlso Application.OpenForms.Count = 3 Then
                                                 App.M_SAVE.PerformClick()
                                             ElseIf App IsNot Nothing AndAlso Not Done AndAlso Application.OpenForms.Count = 3 Then
                                                 ' Done is set before anything else so later ticks
                                                 ' cannot take this branch again and tick the rows a
                                                 ' second time.
                                                 Done = True
                                                 App.DGV.Rows(0).Cells("Apply").Value = True
                                                 App.DGV.Rows(1).Cells("Apply").Value = True
                                                 ' The snapshot is taken after ticking and before
                                                 ' saving: each row as document=applied amount,
                                                 ' followed by L_7 and L_8. The assertion expects
                                                 ' PI1=100 PI2=20, then 120.00 and 0.00, so the whole
                                                 ' 120 is spread as 100 + 20.
                                                 Seen = {String.Join(" ", App.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value & "=" & r.Cells("Applied Payment").Value)), App.L_7.Text, App.L_8.Text}
                                                 App.T_ACC.Text = "A1"
                                                 App.M_SAVE.PerformClick()
                                             End If
                                         End Sub)
                   Example.B_APP.PerformClick()
                   ' Saved again: the payment's lines are written anew and the invoices stay Posted.
                   Example.B_APP.PerformClick()
                   Timer.Stop()
                   Assert.Equal({"PI1=100 PI2=20", "120.00", "0.00"}, Seen)
                   ' Two identical confirmations for RET-1 are expected, one for each B_APP click.
                   Assert.Equal(Enumerable.Repeat("The document record with id: 'RET-1' was successfully applied.", 2), Messages)
                   ' PI2 keeps Posted although only 20 of its 50 is applied. PI3, the other
                   ' vendor's invoice, is left out of the check.
                   Assert.Equal({"PI1 Posted", "PI2 Posted"}, Rows("SELECT var_id, var_status FROM dorvolio_ap_in WHERE var_id <> 'PI3' ORDER BY var_id"))
                   ' CONCAT_WS joins the first payment row's fields with spaces: number PY00001,
                   ' vendor V1, account A1 and 120 applied.
                   Assert.Equal("PY00001 V1 A1 120 2", CStr(Query("SELECT CONCAT_WS(' ', var_id, var_venid, var_accid, dou_app, tin_paid) FROM dorvolio_ap_py").Rows(0)(0)))
                   ' Lines are numbered from 1 in invoice order and hold only the amounts applied,
                   ' so PI2's line is 20, not its full 50.
                   Assert.Equal({"1 PI1 100", "2 PI2 20"}, Query("SELECT CONCAT_WS(' ', int_line, var_docid, dou_app) FROM dorvolio_ap_py_det ORDER BY int_line").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
                   ' One application row per invoice ties RET-1, typed as a purchase return, to
                   ' the payment.
                   Assert.Equal(2, Query("SELECT * FROM dorvolio_ap_py_app WHERE var_docid = 'RET-1' AND var_doctype = 'Purchase Return'").Rows.Count)

                   Main.M_AP_IN.PerformClick()
                   Dim Invoices = Main.MdiChildren.OfType(Of Lib1.AP_IN).Single
                   Invoices.T_ID.Text = "PI2"
                   Dim Paid As String() = Nothing
                   ' The payment dialog's columns 0 and 2 are joined per row, and the dialog is
                   ' closed so that Click_View can return. The expected result is the payment
                   ' PY00001 with the 20 applied to PI2.
                   Dim Look = Answering(Sub(W) If TypeOf W Is CustomClass.DIALOG Then Paid = DirectCast(W, CustomClass.DIALOG).dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value & " " & r.Cells(2).Value)).ToArray : W.Close())
                   Invoices.Click_View()
                   Look.Stop()
                   Assert.Equal({"PY00001 20"}, Paid)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheTilesShowTheItemsOfTheGroupAndTheTakeAwayOrdersAndTheComboTicksItems()
        Ui.Run(Sub()
                   ' Coffee, in group DRINK, has one RETAIL price of 1.5 per cup. Rice is in group
                   ' FOOD. One take-away order, O1, named Order 1, exists.
                   Query("DELETE FROM dorvolio_mt_ite; DELETE FROM dorvolio_mt_ite_pri; DELETE FROM pos_take_away;
                          INSERT INTO dorvolio_mt_ite (var_id, var_name, var_groupid) VALUES ('I1', 'Coffee', 'DRINK'), ('I2', 'Rice', 'FOOD');
                          INSERT INTO dorvolio_mt_ite_pri (var_id, var_pricecode, var_uomid, var_cur, dou_price) VALUES ('I1', 'RETAIL', 'CUP', 'USD', 1.5);
                          INSERT INTO pos_take_away (var_id, var_name, var_cusname) VALUES ('O1', 'Order 1', 'Dara')")
                   Dim Main As New DORVOLIO.FRM_MAIN
                   Main.Show()
                   Main.M_EXAMPLE.PerformClick()
                   Dim Example = Main.MdiChildren.OfType(Of DORVOLIO.CC_EXAMPLE).Single
                   Example.B_TILES.PerformClick()
                   ' The tiles window is picked out of the MDI children by its caption.
                   Dim Tiles = Main.MdiChildren.Single(Function(f) f.Text = "Tiles")
                   Dim Items = Tiles.Controls.OfType(Of CustomClass.CTR_ITE).Single
                   ' Only visible tiles are counted, and Coffee must be the only one, so Rice of
                   ' the FOOD group is not shown.
                   Assert.Equal({"Coffee"}, Items.TBL.Controls.Cast(Of Control).Where(Function(c) c.Visible).Select(Function(c) c.Text))
                   ' The first tile carries its own price table, and its first row is the 1.5
                   ' RETAIL price seeded above.
                   Assert.Equal(1.5, CDbl(CType(Items.TBL.Controls(0), CustomClass.MyItem).DT_PRICE.Rows(0)("dou_price")))
                   Assert.Contains("Order 1", Tiles.Controls.OfType(Of CustomClass.CTR_TAKE_AWAY).Single.TBL.Controls.Cast(Of Control).Select(Function(c) c.Text))

                   ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the
                   ' protected handler is raised as a user's choice would raise it. Choosing index
                   ' 1 must tick Card and nothing else.
                   Example.C_CHK.SelectedIndex = 1
                   Raise(Example.C_CHK, "OnSelectionChangeCommitted", EventArgs.Empty)
                   Assert.Equal({"Card"}, Example.C_CHK.CheckedItems)
               End Sub)
    End Sub
End Class
