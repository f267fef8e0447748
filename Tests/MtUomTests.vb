Imports MT
Imports OfficeOpenXml

''' <summary>Unit of Measure, opened from the main window's menu as a user opens it.</summary>
Public Class MtUomTests
    Private Shared Function Open() As MT_UOM
        Dim Main As New DORVOLIO.FRM_MAIN
        Main.Show()
        Main.M_MT_UOM.PerformClick()
        ' Each call shows a new main window and returns the newest unit form it opened; Last
        ' throws if none was opened.
        Return Main.MdiChildren.OfType(Of MT_UOM).Last
    End Function

    Private Shared Function Codes(ByVal Form As MT_UOM) As String()
        Return Form.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray
    End Function

    Private Shared Function Add(ByVal Form As MT_UOM, ByVal Code As String, ByVal Name As String) As List(Of String)
        Form.T_ID.Text = Code : Form.T_NAME.Text = Name
        Return Act(Form.M_SAVE)
    End Function

    <Fact>
    Public Sub UnitsAreAddedAndAnEmptyNameOrAnExistingCodeIsRefused()
        Ui.Run(Sub()
                   Query("DELETE FROM dorvolio_mt_uom")
                   Dim Form = Open()
                   Assert.Equal({"The unit of measure: 'KG' is saved successfully."}, Add(Form, "KG", "Kilogram"))
                   Add(Form, "PCS", "Piece")
                   Assert.Equal({"KG", "PCS"}, Codes(Form))
                   Assert.Equal({"Please fill in the required information."}, Add(Form, "BOX", ""))
                   ' This message names the code "uom code", not "unit of measure" as the save
                   ' messages do.
                   Assert.Equal({"The uom code: 'KG' is already existed."}, Add(Form, "KG", "Kilo"))
                   Assert.Equal({"KG Kilogram", "PCS Piece"}, Query("SELECT CONCAT(var_id, ' ', var_name) FROM dorvolio_mt_uom ORDER BY var_id").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
                   ' Two ADD entries are expected for MT_UOM, one per successful save; the refused
                   ' saves add none.
                   Assert.Equal(2, Query("SELECT * FROM dorvolio_sys_log WHERE var_modid = 'MT_UOM' AND var_action = 'ADD'").Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub ANameEditedInTheGridIsSavedAndARowIsDuplicatedIntoTheEntryBoxes()
        Ui.Run(Sub()
                   ' The four values are code, name, remark and the inactive flag, the same order
                   ' the export's headers show.
                   Query("DELETE FROM dorvolio_mt_uom; INSERT INTO dorvolio_mt_uom VALUES ('KG', 'Kilogram', 'weight', 0), ('PCS', 'Piece', '', 0)")
                   Dim Form = Open()
                   Form.DGV.Rows(1).Cells(1).Value = "Pieces"
                   Assert.Equal({"The unit of measure: 'PCS' is updated successfully."}, Act(Form.M_SAVE))
                   Assert.Equal("Pieces", Query("SELECT var_name FROM dorvolio_mt_uom WHERE var_id = 'PCS'").Rows(0)(0))
                   Form.DGV.CurrentCell = Form.DGV.Rows(0).Cells(1)
                   Act(Form.M_DUP)
                   ' Duplicating also copies the remark into T_DESC.
                   Assert.Equal({"KG", "Kilogram", "weight"}, {Form.T_ID.Text, Form.T_NAME.Text, Form.T_DESC.Text})
               End Sub)
    End Sub

    <Fact>
    Public Sub EnterInTheCodeBoxSearchesAndThePagerMovesThroughThePages()
        Ui.Run(Sub()
                   Query("DELETE FROM dorvolio_mt_uom; INSERT INTO dorvolio_mt_uom (var_id, var_name) SELECT CONCAT('U', LPAD(seq, 3, '0')), 'Unit' FROM seq_1_to_120")
                   Dim Form = Open()
                   Assert.Equal(50, Form.DGV.RowCount)
                   Assert.Equal("1", Form.T_Page.Text)
                   Form.B_N.PerformClick()
                   Assert.Equal({"2", "U051"}, {Form.T_Page.Text, Codes(Form)(0)})
                   Form.B_L.PerformClick()
                   Assert.Equal({"3", "20"}, {Form.T_Page.Text, CStr(Form.DGV.RowCount)})
                   Form.B_N.PerformClick()
                   ' Next on the last page stays on page 3.
                   Assert.Equal("3", Form.T_Page.Text)
                   Form.B_P.PerformClick()
                   Form.B_F.PerformClick()
                   Assert.Equal({"1", "U001"}, {Form.T_Page.Text, Codes(Form)(0)})
                   Form.T_ID.Text = "U11"
                   ' The key handler is called directly with Enter rather than through a raised
                   ' event.
                   Form.T_Id_KeyPress(Form.T_ID, New KeyPressEventArgs(ChrW(Keys.Return)))
                   Assert.Equal({"U110", "U111", "U112", "U113", "U114", "U115", "U116", "U117", "U118", "U119"}, Codes(Form))
                   ' The search empties the code box once it has run.
                   Assert.Equal("", Form.T_ID.Text)
                   ' The pager keeps the search, also after another list was opened.
                   Form.T_ID.Text = "U0"
                   Form.T_Id_KeyPress(Form.T_ID, New KeyPressEventArgs(ChrW(Keys.Return)))
                   ' A position list is opened from another main window between the search and the
                   ' paging.
                   MtListTests.Open("M_MT_POS")
                   Form.B_N.PerformClick()
                   ' With the U0 search, page 2 starts at U051 and ends at U099, the last code
                   ' matching "U0".
                   Assert.Equal({"U051", "U099"}, {Codes(Form)(0), Codes(Form).Last})
               End Sub)
    End Sub

    <Fact>
    Public Sub AUnitIsDeletedAfterTheConfirmationUnlessAnItemPriceUsesIt()
        Ui.Run(Sub()
                   Query("DELETE FROM dorvolio_mt_uom; DELETE FROM dorvolio_mt_ite_pri; INSERT INTO dorvolio_mt_uom VALUES ('BOX', 'Box', '', 0), ('KG', 'Kilogram', '', 0);
                          INSERT INTO dorvolio_mt_ite_pri (var_id, var_pricecode, var_uomid, var_cur, dou_price) VALUES ('I1', 'RETAIL', 'BOX', 'USD', 1)")
                   Dim Form = Open()
                   Form.DGV.CurrentCell = Form.DGV.Rows(0).Cells(1)
                   ' BOX is used by an item price, so the delete is refused with no question, even
                   ' though Yes is offered.
                   Assert.Equal({"The code 'BOX' is in use in dorvolio_mt_ite_pri. It can't be deleted."}, Act(Form.M_DELETE, "Yes"))
                   Form.DGV.CurrentCell = Form.DGV.Rows(1).Cells(1)
                   Assert.Equal({"Do you want to delete the unit of measure: 'KG'?"}, Act(Form.M_DELETE, "No"))
                   Assert.Equal({"Do you want to delete the unit of measure: 'KG'?", "The unit of measure: 'KG' is deleted successfully."}, Act(Form.M_DELETE, "Yes"))
                   Assert.Equal({"BOX"}, Codes(Form))
                   Assert.Equal(1, Query("SELECT * FROM dorvolio_mt_uom").Rows.Count)
                   ' The item price is removed so later tests can delete units freely.
                   Query("DELETE FROM dorvolio_mt_ite_pri")
               End Sub)
    End Sub

    <Fact>
    Public Sub AFileAttachedToAUnitIsListedAndCountedOnTheMenu()
        Ui.Run(Sub()
                   Query("DELETE FROM dorvolio_mt_uom; INSERT INTO dorvolio_mt_uom VALUES ('KG', 'Kilogram', '', 0)")
                   ' The whole attachment folder is removed, so the count on the menu starts at
                   ' zero.
                   If IO.Directory.Exists(CustomClass.CustomModule.AttachFolder) Then IO.Directory.Delete(CustomClass.CustomModule.AttachFolder, True)
                   Dim File = IO.Path.Combine(IO.Path.GetTempPath, "spec.txt")
                   IO.File.WriteAllText(File, "weight")
                   Dim Form = Open()
                   Dim Listed As String() = Nothing
                   Dim Timer = Answering(Sub(W)
                                             Dim Upload = TryCast(W, MT_UPLOAD)
                                             ' A file dialog is answered first; the handler then
                                             ' acts only on the upload window while no more than
                                             ' three forms are open.
                                             If ChooseFile(W, File) OrElse Upload Is Nothing OrElse Application.OpenForms.Count > 3 Then Exit Sub
                                             ' An empty file list means Add still has to be
                                             ' clicked; once a file shows, the names are kept in
                                             ' Listed and the window closed.
                                             If Upload.L_FILE.Items.Count = 0 Then Upload.B_ADD.PerformClick() Else Listed = Upload.L_FILE.Items.Cast(Of String).ToArray : Upload.B_CLOSE.PerformClick()
                                         End Sub)
                   Form.M_ATTACH.PerformClick()
                   Timer.Stop()
                   Assert.Equal({"spec.txt"}, Listed)
                   Assert.Equal("Attachments (1)", Form.M_ATTACH.Text)
                   ' The file is copied under AttachFolder, then the form's module MT_UOM, then
                   ' the unit's code.
                   Assert.True(IO.File.Exists(IO.Path.Combine(CustomClass.CustomModule.AttachFolder, "MT_UOM", "KG", "spec.txt")))
               End Sub)
    End Sub

    <Fact>
    Public Sub UnitsExportedToAnExcelFileAreReadBackAndImportAddsNewUnits()
        Ui.Run(Sub()
                   Query("DELETE FROM dorvolio_mt_uom; INSERT INTO dorvolio_mt_uom VALUES ('KG', 'Kilogram', 'weight', 0), ('PCS', 'Piece', '', 1)")
                   Dim Form = Open()
                   Dim File = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".xlsx")
                   Assert.Equal({"The export is completed."}, Act(Form.M_EXPORT, File:=File))
                   Using P As New ExcelPackage(New IO.FileInfo(File))
                       Dim Ws = P.Workbook.Worksheets(1)
                       ' The export writes the four columns with these headers in row 1.
                       Assert.Equal({"UOM Code", "UOM Name", "Remark", "Inactive"}, Enumerable.Range(1, 4).Select(Function(c) CStr(Ws.Cells(1, c).Value)).ToArray)
                       Assert.Equal({"KG", "Kilogram", "weight", "False"}, Enumerable.Range(1, 4).Select(Function(c) CStr(Ws.Cells(2, c).Value)).ToArray)
                       Assert.Equal({"PCS", "True"}, {CStr(Ws.Cells(3, 1).Value), CStr(Ws.Cells(3, 4).Value)})
                       ' Only the two units are written, so row 4 is empty.
                       Assert.Null(Ws.Cells(4, 1).Value)
                       Ws.Cells(2, 2).Value = "Kilo"
                       ' KG is renamed to Kilo and BOX added in the empty row 4, so the two
                       ' imports below can tell adding from updating.
                       Ws.Cells(4, 1).Value = "BOX" : Ws.Cells(4, 2).Value = "Box" : Ws.Cells(4, 4).Value = False
                       P.Save()
                   End Using
                   Assert.Equal({"The import is completed."}, Act(Form.M_IMPORT, File:=File))
                   Assert.Equal({"BOX", "KG", "PCS"}, Codes(Form))
                   ' A plain import adds BOX but leaves KG named Kilogram.
                   Assert.Equal({"Box", "Kilogram", "Piece"}, Query("SELECT var_name FROM dorvolio_mt_uom ORDER BY var_id").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
                   Act(Form.M_IMPORT, File:=File, Update:=True)
                   ' With Update:=True the import also writes the changed name of the existing
                   ' code KG.
                   Assert.Equal({"Box", "Kilo", "Piece"}, Query("SELECT var_name FROM dorvolio_mt_uom ORDER BY var_id").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
               End Sub)
    End Sub

    <Fact>
    Public Sub AnExcelFileWithABlankOrRepeatedCodeIsRefused()
        Ui.Run(Sub()
                   Query("DELETE FROM dorvolio_mt_uom")
                   Dim Form = Open()
                   ' The second code of each sheet is blank in the first and "box" in the second,
                   ' a repeat of BOX in another case, so repeats are found without regard to case.
                   For Each Sheet In {({"BOX", ""}), ({"BOX", "box"})}
                       Dim File = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".xlsx")
                       Using P As New ExcelPackage()
                           Dim Ws = P.Workbook.Worksheets.Add("Sheet1")
                           Ws.Cells(1, 1).Value = "UOM Code" : Ws.Cells(1, 2).Value = "UOM Name"
                           Ws.Cells(2, 1).Value = Sheet(0) : Ws.Cells(2, 2).Value = "Box"
                           Ws.Cells(3, 1).Value = Sheet(1) : Ws.Cells(3, 2).Value = "Other"
                           P.SaveAs(New IO.FileInfo(File))
                       End Using
                       Dim Messages = Act(Form.M_IMPORT, File:=File)
                       Assert.Equal(1, Messages.Count)
                       ' Each bad file gives one message whose end names the blank or repeated
                       ' code case.
                       Assert.EndsWith("is blank or repeated in the excel file.", Messages(0))
                   Next
                   ' Neither file adds any row, not even the valid BOX row, so a bad file is
                   ' refused as a whole.
                   Assert.Equal(0, Query("SELECT * FROM dorvolio_mt_uom").Rows.Count)
               End Sub)
    End Sub
End Class
