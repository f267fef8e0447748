Imports Lib1

''' <summary>Purchase documents, opened from the main window's Purchases menu.</summary>
Public Class ApTests

    ''' <summary>Vendors V1 (term N30, USD) and V2 (inactive), class C1, carrier K1, employee E1, item IT1 in PCS at L1.</summary>
    Private Shared Sub Seed()
        ' Clears every table the tests touch and resets the AP-IN and AP-PR counters to 1, so the
        ' first saved documents are PI00001 and PR00001. Removing the RECEIVE setting leaves the
        ' request test to add it itself.
        Query("DELETE FROM dorvolio_ap_in; DELETE FROM dorvolio_ap_in_det; DELETE FROM dorvolio_ap_pr; DELETE FROM dorvolio_ap_pr_det; DELETE FROM dorvolio_mt_ven;
               DELETE FROM dorvolio_mt_cla; DELETE FROM dorvolio_cb_car; DELETE FROM dorvolio_mt_emp; DELETE FROM dorvolio_mt_pmt_term; DELETE FROM dorvolio_mt_ite;
               DELETE FROM dorvolio_mt_ite_uom; DELETE FROM dorvolio_mt_loc; DELETE FROM dorvolio_ap_ret; DELETE FROM dorvolio_sys_config WHERE var_id = 'RECEIVE'; DELETE FROM dorvolio_ap_dn; DELETE FROM dorvolio_ap_py;
               UPDATE dorvolio_sys_prefix SET int_next = 1 WHERE var_modid IN ('AP-IN', 'AP-PR');
               INSERT INTO dorvolio_mt_ven VALUES ('V1', 'Paper Co', 'N30', 'USD', 0), ('V2', 'Closed Co', 'N30', 'USD', 1);
               INSERT INTO dorvolio_mt_pmt_term (var_id, var_name, int_daydue) VALUES ('N30', 'Net 30', 30);
               INSERT INTO dorvolio_mt_cla (var_id, var_name) VALUES ('C1', 'Office'); INSERT INTO dorvolio_cb_car (var_id, var_name) VALUES ('K1', 'Truck');
               INSERT INTO dorvolio_mt_emp (var_id, var_name) VALUES ('E1', 'Dara'); INSERT INTO dorvolio_mt_loc (var_id, var_name) VALUES ('L1', 'Store');
               INSERT INTO dorvolio_mt_ite (var_id, var_name) VALUES ('IT1', 'Paper'); INSERT INTO dorvolio_mt_ite_uom (var_id, var_uomid) VALUES ('IT1', 'PCS')")
    End Sub

    ''' <summary>
    ''' Runs one document through entry, save, copy, navigation, posting, payment and deletion. Each
    ''' step depends on the state the previous step left.
    ''' </summary>
    <Fact>
    Public Sub APurchaseIsEnteredWithItsTaxesSavedNavigatedCopiedPostedPaidAndDeleted()
        Ui.Run(Sub()
                   Seed()
                   Dim Form = DirectCast(MtListTests.Open("M_AP_IN"), AP_IN)
                   Form.M_NEW.PerformClick()
                   ' The document date is 10 Jan 2026. Term N30 has 30 due days, so the due date
                   ' checked below is 9 Feb 2026.
                   Form.D_DATE.Value = #1/10/2026#
                   Form.T_VEN.Text = "V1"
                   ' Pressing Enter in the vendor box looks the vendor up and fills its name,
                   ' term, currency and due date.
                   Raise(Form.T_VEN, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Return)))
                   Assert.Equal({"Paper Co", "N30", "USD", "09-Feb-2026"}, {Form.T_VEN_NAME.Text, Form.T_TERM.Text, Form.T_CUR.Text, Form.D_DUE.Value.ToString("dd-MMM-yyyy")})
                   ' Use presses the lookup buttons. C1 and K1 are the only class and carrier
                   ' seeded, so those are what get picked.
                   Use(Form.B_CLA) : Use(Form.B_CAR)
                   Assert.Equal({"C1", "Office", "K1"}, {Form.T_CLA.Text, Form.T_CLA_NAME.Text, Form.T_CAR.Text})
                   ' An inventory line of 10 at 10 (100) and a service line of 1 at 200 give a
                   ' subtotal of 300.
                   For Each Line In {New With {.Serv = False, .Item = "IT1", .Qty = 10, .Price = 10}, New With {.Serv = True, .Item = "SV", .Qty = 1, .Price = 200}}
                       Dim R = Form.DGV.Rows(Form.DGV.Rows.Add())
                       R.Cells("Service").Value = Line.Serv : R.Cells("Item ID").Value = Line.Item : R.Cells("Qty").Value = Line.Qty : R.Cells("Price").Value = Line.Price
                   Next
                   ' The net is the subtotal plus VAT less withholding: 300 + 10 − 30 = 280.
                   Assert.Equal({"300.00", "10.00", "30.00", "280.00"}, {Form.T_SUB.T_1.Text, Form.T_VAT.T_1.Text, Form.T_WHT.T_1.Text, Form.T_NET.T_1.Text})
                   Assert.Equal({"The document: 'PI00001' is saved successfully."}, Use(Form.M_SAVE))
                   ' The saved header keeps the due date computed from the term, along with all
                   ' four totals.
                   Assert.Equal({"PI00001 Purchase Inventory Open V1 N30 2026-02-09 C1 K1 300 10 30 280"},
                                Rows("SELECT CONCAT_WS(' ', var_id, var_type, var_status, var_venid, var_termid, dat_due, var_claid, var_carid, dou_sub, dou_vat, dou_wht, dou_net) FROM dorvolio_ap_in"))
                   ' Lines are numbered from 1 in the order entered, and each stores its amount
                   ' after discount.
                   Assert.Equal({"1 False IT1 100", "2 True SV 200"}, Rows("SELECT int_line, tin_serv, var_itemid, dou_afterdisc FROM dorvolio_ap_in_det ORDER BY int_line"))

                   ' Copying builds a new document from the current one, and saving it takes the
                   ' next number, PI00002.
                   Form.M_COPY_1.PerformClick()
                   Assert.Equal({"The document: 'PI00002' is saved successfully."}, Use(Form.M_SAVE))
                   Form.B_F.PerformClick()
                   ' First navigation loads PI00001 back with its two lines and its VAT. RowCount
                   ' is reduced by one to exclude the grid's new-row placeholder.
                   Assert.Equal({"PI00001", "Paper Co", "2", "10.00"}, {Form.T_ID.Text, Form.T_VEN_NAME.Text, CStr(Form.DGV.RowCount - 1), Form.T_VAT.T_1.Text})
                   Form.B_N.PerformClick() : Assert.Equal("PI00002", Form.T_ID.Text)
                   Form.T_ID.Text = "PI00001"
                   ' Typing an ID and pressing Enter loads that document.
                   Raise(Form.T_ID, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Return)))
                   Assert.Equal("PI00001", Form.T_ID.Text)

                   ' The first action posts the document. After that it can no longer be saved,
                   ' but it can be marked paid.
                   Assert.Equal({"The document: 'PI00001' is updated successfully."}, Use(Form.M_ACTION_1))
                   Assert.Equal({"Posted", "False", "True"}, {Form.L_STATUS.Text, CStr(Form.M_SAVE.Enabled), CStr(Form.M_PAID.Enabled)})
                   Use(Form.M_PAID)
                   ' Only the posted document becomes Paid; the copy stays Open and unpaid.
                   Assert.Equal({"PI00001 Paid True", "PI00002 Open False"}, Rows("SELECT var_id, var_status, tin_paid FROM dorvolio_ap_in ORDER BY var_id"))

                   Form.B_L.PerformClick()
                   ' The last document is deleted once the confirmation is answered Yes, and both
                   ' messages come back in order.
                   Assert.Equal({"Do you want to delete the document: 'PI00002'?", "The document: 'PI00002' is deleted successfully."}, Use(Form.M_DELETE, Answer:="Yes"))
                   ' The union checks that no header and no detail line of PI00002 remains.
                   Assert.Equal({"PI00001"}, Rows("SELECT DISTINCT var_id FROM dorvolio_ap_in UNION SELECT DISTINCT var_id FROM dorvolio_ap_in_det"))
               End Sub)
    End Sub

    <Fact>
    Public Sub PurchaseDocumentsAreExportedAndImported()
        Ui.Run(Sub()
                   Seed()
                   ' Two open documents are seeded so the export has rows to write.
                   Query("INSERT INTO dorvolio_ap_in (var_id, var_venid, var_status) VALUES ('PI1', 'V1', 'Open'), ('PI2', 'V1', 'Open')")
                   Dim Form = DirectCast(MtListTests.Open("M_AP_IN"), AP_IN)
                   Dim File = IO.Path.Combine(IO.Path.GetTempPath, "purchases.xlsx")
                   ' Removes any file left from an earlier run so the export writes a fresh one.
                   IO.File.Delete(File)
                   Assert.Equal({"The export is completed."}, Act(Form.M_EXP, File:=File))
                   ' After this edit, the import adds a third document, PI3, for the same vendor,
                   ' while PI1 and PI2 are not duplicated.
                   CopyThirdRow(File, "PI3", "")
                   Assert.Equal({"The import is completed."}, Act(Form.M_IMP, File:=File))
                   Assert.Equal({"PI1 V1", "PI2 V1", "PI3 V1"}, Rows("SELECT var_id, var_venid FROM dorvolio_ap_in ORDER BY var_id"))
               End Sub)
    End Sub

    <Fact>
    Public Sub APurchaseRequestRefusesAnInactiveVendorOrUnknownItemAndSavesItsTaxLines()
        Ui.Run(Sub()
                   Seed()
                   Dim Form = DirectCast(MtListTests.Open("M_AP_PR"), AP_PR)
                   Form.T_EMP.Text = "E1"
                   Dim R = Form.DGV.Rows(Form.DGV.Rows.Add())
                   R.Cells("dgvtxt_vendor").Value = "V2"
                   ' V2 is seeded as inactive, so it is refused as if it did not exist.
                   Assert.Equal({"Vendor does not exist!"}, Use(Form.M_SAVE))
                   R.Cells("dgvtxt_vendor").Value = "V1" : R.Cells("dgvtxt_itmnum").Value = "XX"
                   ' An item missing from the item master stops the save in the same way.
                   Assert.Equal({"Item does not exist!"}, Use(Form.M_SAVE))
                   R.Cells("dgvtxt_itmnum").Value = "IT1"
                   For Each Cell In {New With {.Name = "dgvtxt_locnum", .Value = "L1"}, New With {.Name = "dgvtxt_uom", .Value = "PCS"}, New With {.Name = "dgvtxt_orderqty", .Value = "2"}, New With {.Name = "dgvtxt_price", .Value = "50"}}
                       R.Cells(Cell.Name).Value = Cell.Value
                   Next
                   Dim R2 = Form.DGV.Rows(Form.DGV.Rows.Add())
                   R2.Cells("dgvtxt_vendor").Value = "V1" : R2.Cells("dgvtxt_itmnum").Value = "IT1" : R2.Cells("dgvtxt_locnum").Value = "L1" : R2.Cells("dgvtxt_uom").Value = "PCS"
                   R2.Cells("dgvtxt_orderqty").Value = "1" : R2.Cells("dgvtxt_price").Value = "10"
                   ' Discount 5, VAT 11 and withholding 3 are entered once for the whole request.
                   Form.T_DISC.T_1.Text = "5" : Form.T_VAT.T_1.Text = "11" : Form.T_WHT.T_1.Text = "3"
                   Assert.Equal({"The purchase request: 'PR00001' is saved successfully."}, Use(Form.M_SAVE))
                   Assert.Equal({"1 ITE 1 IT1 100 100 0 0 0", "2 ITE 2 IT1 10 10 0 0 0", "3 TXD 2 IT1 5 0 5 0 0", "4 TXV 2 IT1 11 0 0 11 0", "5 TXW 2 IT1 3 0 0 0 3"},
                                Rows("SELECT int_line, var_type, int_poline, var_itemid, dou_amount, dou_funsub, dou_fundisdol, dou_funtaxdol, dou_funtaxdol1 FROM dorvolio_ap_pr_det ORDER BY int_line"))
                   ' With RECEIVE set to FALSE a saved line keeps its item, location and unit, and orders no less.
                   Query("INSERT INTO dorvolio_sys_config VALUES ('RECEIVE', 'FALSE'); INSERT INTO dorvolio_mt_loc (var_id, var_name) VALUES ('L2', 'Shop')")
                   ' L2 exists, but changing a saved line's location is refused because no
                   ' matching line is found.
                   R2.Cells("dgvtxt_locnum").Value = "L2"
                   Assert.Equal({"PO Line does not exist!"}, Use(Form.M_SAVE))
                   ' A quantity of 0 is refused. A quantity of 3 is then accepted and updates
                   ' PR00001 without taking a new number.
                   R2.Cells("dgvtxt_locnum").Value = "L1" : R2.Cells("dgvtxt_orderqty").Value = "0"
                   Assert.Equal({"The Qty is not valid."}, Use(Form.M_SAVE))
                   R2.Cells("dgvtxt_orderqty").Value = "3"
                   Assert.Equal({"The purchase request: 'PR00001' is updated successfully."}, Use(Form.M_SAVE))
               End Sub)
    End Sub

    <Fact>
    Public Sub ARefundListsTheVendorsDocumentsAndOpensTheOneDoubleClicked()
        Ui.Run(Sub()
                   Seed()
                   ' R2 and P2 let the test show the list leaving them out: R2 belongs to V2, and
                   ' P2 is not a prepayment. P2's application of 15 to R1 lowers R1's amounts.
                   Query("INSERT INTO dorvolio_ap_ret (var_id, var_venid, dou_net) VALUES ('R1', 'V1', 40), ('R2', 'V2', 5); INSERT INTO dorvolio_ap_dn (var_id, var_venid, dou_net) VALUES ('D1', 'V1', 15);
                          INSERT INTO dorvolio_ap_py (var_id, var_venid, var_type, dou_net) VALUES ('P1', 'V1', 'Prepayment', 60), ('P2', 'V1', 'Apply to Purchase Invoice', 70);
                          DELETE FROM dorvolio_ap_py_app; INSERT INTO dorvolio_ap_py_app (var_id, int_line, var_num, var_doctype, var_docid, dou_app) VALUES ('P2', 1, 'PI1', 'Purchase Return', 'R1', 15)")
                   Dim Form = DirectCast(MtListTests.Open("M_AP_RF"), AP_RF)
                   Form.T_CUS.Text = "V1"
                   ' Open amount and balance: the amount less what a payment applied of the document.
                   For Each Kind In {New With {.Index = 0, .Id = "R1", .Amount = "40 25 25"}, New With {.Index = 1, .Id = "D1", .Amount = "15 15 15"}, New With {.Index = 2, .Id = "P1", .Amount = "60 60 60"}}
                       Form.C_TYPE.SelectedIndex = Kind.Index
                       ' Cells 0, 5, 6 and 7 hold the ID and three amounts. R1 shows 40, then 25
                       ' twice, because 40 − 15 = 25; D1 and P1 have nothing applied.
                       Assert.Equal({Kind.Id & " " & Kind.Amount}, Form.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", r.Cells(0).Value, r.Cells(5).Value, r.Cells(6).Value, r.Cells(7).Value)))
                       ' Double-clicking the first row opens that document in an AP_VIEW window,
                       ' which becomes the main window's active child.
                       Raise(Form.DGV, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))
                       Dim Shown = DirectCast(Form.MdiParent.ActiveMdiChild, AP_VIEW)
                       Assert.Equal({Kind.Id, "V1"}, {Shown.T_ID.Text, Shown.T_VEN.Text})
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub APurchaseTakesTheLinesOfARequestAndACostingOrGLDocumentStartsFromTheMenu()
        Ui.Run(Sub()
                   Seed()
                   Query("INSERT INTO dorvolio_ap_pr (var_id, var_type) VALUES ('PR1', 'Purchase Inventory');
                          INSERT INTO dorvolio_ap_pr_det (var_id, int_line, var_type, var_venid, var_itemid, var_locid, var_uomid, dou_orderqty, dou_price) VALUES
                            ('PR1', 1, 'ITE', 'V1', 'IT1', 'L1', 'PCS', 4, 5), ('PR1', 2, 'ITE', 'V2', 'IT1', 'L1', 'PCS', 9, 9), ('PR1', 3, 'TXV', 'V1', 'IT1', 'L1', 'PCS', 0, 0)")
                   Dim Form = DirectCast(MtListTests.Open("M_AP_IN"), AP_IN)
                   Form.M_T1.PerformClick()
                   Form.T_VEN.Text = "V1"
                   ' Generating takes only PR1's V1 item line, giving 4 × 5 = 20. The V2 line is
                   ' left out, and the VAT comes to 2.00.
                   Use(Form.M_GEN)
                   Assert.Equal({"IT1 Paper L1 PCS 20"}, Form.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join(" ", {"Item ID", "Description", "Location", "UOM", "After Disc"}.Select(Function(c) CStr(r.Cells(c).Value)))))
                   Assert.Equal("2.00", Form.T_VAT.T_1.Text)
                   Form.M_T3.PerformClick()
                   ' M_T3 switches the document to Apply to GL Account, where column 1 is an
                   ' account instead of an item.
                   Assert.Equal({"Apply to GL Account", "Account"}, {Form.C_TYPE.Text, Form.DGV.Columns(1).Name})
                   Form.M_T1.PerformClick()
                   Form.T_VEN.Text = "V1" : Form.T_TERM.Text = "N30"
                   Use(Form.M_SAVE)
                   ' Additional costing starts a new, unsaved document that carries over the saved
                   ' document's vendor and term.
                   Form.M_ADD_COST.PerformClick()
                   Assert.Equal({"***NEW***", "Additional Costing", "V1", "N30"}, {Form.T_ID.Text, Form.C_TYPE.Text, Form.T_VEN.Text, Form.T_TERM.Text})
               End Sub)
    End Sub
End Class
