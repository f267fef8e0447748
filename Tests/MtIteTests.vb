Imports MT

''' <summary>The item master (Master Tables, Item): an item with its variants, opened from the main window's menu.</summary>
Public Class MtIteTests

    Private Shared Function Open() As MT_ITE_MAIN
        ' Clears the item tables and sets the MT-ITE counter to next 1 with length 5, so the first
        ' item is ITE00001. Also seeds group G1 and unit PCS.
        Query("DELETE FROM sm_ite; DELETE FROM sm_ite_det; DELETE FROM sm_ite_attr; DELETE FROM sm_ite_spec; DELETE FROM sm_ite_thumb; DELETE FROM dorvolio_mt_ite;
               DELETE FROM dorvolio_mt_ite_uom; DELETE FROM dorvolio_mt_ite_pri; DELETE FROM dorvolio_mt_ite_gro; DELETE FROM dorvolio_mt_uom;
               UPDATE dorvolio_sys_prefix_custom SET int_next = 1, int_len = 5 WHERE var_type = 'MT-ITE';
               INSERT INTO dorvolio_mt_ite_gro (var_id, var_name) VALUES ('G1', 'Garments'); INSERT INTO dorvolio_mt_uom (var_id, var_name) VALUES ('PCS', 'Pieces')")
        Return DirectCast(MtListTests.Open("M_MT_ITE"), MT_ITE_MAIN)
    End Function

    ''' <summary>Picks Value in the list Box as a user would (the selection is committed).</summary>
    Private Shared Sub Pick(ByVal Box As ComboBox, ByVal Value As Integer)
        ' Setting SelectedValue alone does not raise SelectionChangeCommitted, so that event is
        ' raised explicitly afterwards.
        Box.SelectedValue = Value
        Raise(Box, "OnSelectionChangeCommitted", EventArgs.Empty)
    End Sub

    Private Shared Function Combo(ByVal Form As Form, ByVal Parent As String, ByVal Name As String) As ComboBox
        ' Finds the first control named Parent anywhere in the form, then the one ComboBox named
        ' Name inside it. Single throws if none or several match.
        Return Form.Controls.Find(Parent, True)(0).Controls.Find(Name, True).OfType(Of ComboBox).Single
    End Function

    ''' <summary>A new item Shirt (group G1, unit PCS, Clothing / Shirts) with the variants Red and Blue in size S.</summary>
    Private Shared Sub FillShirt(ByVal Form As MT_ITE_MAIN)
        ' Starts from a new record, so an item can be filled again over one already loaded.
        Form.M_NEW.PerformClick()
        Form.T_NAME_EN.Text = "Shirt"
        ' A partial group code is completed with G1 through the group lookup.
        Form.T_GRO.Text = "G"
        Use(Form.B_GRO, Code:="G1")
        Form.T_UOM.Text = "PCS"
        ' The first Type box is picked before the second. The second box's value, 2, is what gets
        ' saved as the category.
        Pick(Combo(Form, "Type", "1"), 1) : Pick(Combo(Form, "Type", "2"), 2)
        ' The first TLP1 box is picked twice, adding values 1 and 2, and the second box is picked
        ' with 3. The saved attributes show these as Red 1, Blue 2 and S 3.
        Pick(Combo(Form, "TLP1", "1"), 1) : Pick(Combo(Form, "TLP1", "1"), 2) : Pick(Combo(Form, "TLP1", "2"), 3)
        ' Builds one variant per combination of the picked values: Red , S and Blue , S.
        Form.CTMS_ATTRIBUTE.PerformClick()
    End Sub

    <Fact>
    Public Sub AnItemIsSavedWithItsVariantsPricesLinesAndPicturesAndLoadsBack()
        Ui.Run(Sub()
                   Dim Form = Open()
                   FillShirt(Form)
                   ' Column 2 holds each variant's option text.
                   Assert.Equal({"Red , S", "Blue , S"}, Form.DGV1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value)))
                   ' Only the ticked first row is turned on, set and priced, which is why the Blue
                   ' variant ends with no price and False flags.
                   Form.DGV1.Rows(0).Cells(0).Value = True
                   Form.CTMS_TURN_ON.PerformClick() : Form.CTMS_SET.PerformClick()
                   ' The price dialog is answered with 12.5.
                   Use(Form.CTMS_PRICE, Text:="12.5")
                   Form.DGV2.Rows.Add("Material", "Cotton") : Form.DGV3.Rows.Add("Box", "10")

                   Dim Picture = IO.Path.Combine(IO.Path.GetTempPath, "shirt.png")
                   ' A 4x4 PNG is written as the picture to attach.
                   Using B As New Bitmap(4, 4) : B.Save(Picture, Imaging.ImageFormat.Png) : End Using
                   Form.TC.SelectedTab = Form.TP2
                   ' Two attachments give two pictures. Double-clicking the first and removing
                   ' leaves 1, and remove-all leaves 0. One is then attached again, so exactly one
                   ' picture is saved.
                   Use(Form.B_ATTACH, File:=Picture) : Use(Form.B_ATTACH, File:=Picture)
                   Raise(Form.FLP.Controls(0), "OnDoubleClick", EventArgs.Empty)
                   Form.B_REMOVE.PerformClick()
                   Assert.Equal(1, Form.FLP.Controls.Count)
                   Form.B_REMOVE_ALL.PerformClick()
                   Assert.Equal(0, Form.FLP.Controls.Count)
                   Use(Form.B_ATTACH, File:=Picture)

                   ' ITE00001 is the prefix ITE followed by the counter 1 padded to length 5.
                   Assert.Equal({"The item: 'ITE00001' is saved successfully."}, Use(Form.M_SAVE))
                   Assert.Equal({"ITE00001 Shirt G1 PCS False DEFAULT 2"}, Rows("SELECT var_id, var_name, var_groupid, var_uomid, tin_inactive, var_prefix, int_cat FROM sm_ite"))
                   ' Variant ids append -001 and -002 to the main id in grid order. Only the
                   ' ticked first variant is True in both flags.
                   Assert.Equal({"ITE00001-001 Red , S True True", "ITE00001-002 Blue , S False False"}, Rows("SELECT var_id, var_option, tin_inv, tin_delivery FROM sm_ite_det ORDER BY var_id"))
                   Assert.Equal({"ITE00001-001 Shirt Red , S G1 PCS ITE00001", "ITE00001-002 Shirt Blue , S G1 PCS ITE00001"}, Rows("SELECT var_id, var_name, var_groupid, var_uomid, var_mainid FROM dorvolio_mt_ite ORDER BY var_id"))
                   Assert.Equal({"ITE00001-001 PCS", "ITE00001-002 PCS"}, Rows("SELECT var_id, var_uomid FROM dorvolio_mt_ite_uom ORDER BY var_id"))
                   ' There is one price row, for the only variant priced.
                   Assert.Equal({"ITE00001-001 RETAIL USD 12.5"}, Rows("SELECT var_id, var_pricecode, var_cur, dou_price FROM dorvolio_mt_ite_pri"))
                   ' Each variant keeps its picked value ids: Red 1, Blue 2 and S 3.
                   Assert.Equal({"ITE00001-001 Red 1", "ITE00001-001 S 3", "ITE00001-002 Blue 2", "ITE00001-002 S 3"}, Rows("SELECT var_id, var_name, var_valueid FROM sm_ite_attr ORDER BY var_id, int_line"))
                   ' DGV2 rows are saved as Specific and DGV3 rows as Package, each numbered by
                   ' int_line.
                   Assert.Equal({"Material Cotton Specific", "Box 10 Package"}, Rows("SELECT var_key, var_value, var_type FROM sm_ite_spec ORDER BY int_line"))
                   ' The thumbnail's file name comes from the database, and the file must exist
                   ' under the attach folder's MT_ITE directory.
                   Dim Thumb = CStr(Query("SELECT var_file FROM sm_ite_thumb").Rows(0)(0))
                   Assert.True(IO.File.Exists(IO.Path.Combine(CustomClass.CustomModule.AttachFolder, "MT_ITE", Thumb)))

                   ' Clearing with M_NEW and loading through B_F must restore everything saved.
                   Form.M_NEW.PerformClick()
                   Form.B_F.PerformClick()
                   Assert.Equal({"ITE00001", "Shirt", "G1", "PCS"}, {Form.T_ID.Text, Form.T_NAME_EN.Text, Form.T_GRO.Text, Form.T_UOM.Text})
                   ' Columns 1, 2, 3, 6, 7 and 10 are joined. The Red row shows True, 12.5 and
                   ' True where Blue shows False, nothing and False, so Blue's empty price leaves
                   ' two spaces.
                   Assert.Equal({"1,3 Red , S True 12.5 True ITE00001-001", "2,3 Blue , S False  False ITE00001-002"},
                                Form.DGV1.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", {1, 2, 3, 6, 7, 10}.Select(Function(c) CustomClass.CustomModule.NullOK(r.Cells(c).Value)))))
                   Assert.Equal({"Cotton", "10"}, {CStr(Form.DGV2.Rows(0).Cells(1).Value), CStr(Form.DGV3.Rows(0).Cells(1).Value)})
                   Assert.Equal(1, Form.FLP.Controls.Count)
                   ' The category boxes come back as 1 and 2.
                   Assert.Equal({"1", "2"}, {CStr(Combo(Form, "Type", "1").SelectedValue), CStr(Combo(Form, "Type", "2").SelectedValue)})

                   ' The next item, ITE0000, begins ITE00001's code: saving it leaves ITE00001's pictures.
                   Query("UPDATE dorvolio_sys_prefix_custom SET int_next = 0, int_len = 4 WHERE var_type = 'MT-ITE'")
                   ' FillShirt begins with M_NEW, so this is a new item, numbered from counter 0
                   ' with length 4.
                   FillShirt(Form)
                   Assert.Equal({"The item: 'ITE0000' is saved successfully."}, Use(Form.M_SAVE))
                   Assert.True(IO.File.Exists(IO.Path.Combine(CustomClass.CustomModule.AttachFolder, "MT_ITE", Thumb)))
               End Sub)
    End Sub

    <Fact>
    Public Sub AMissingUnitOrCategoryIsRefusedAndAnItemIsCopiedFoundAndDeleted()
        Ui.Run(Sub()
                   Dim Form = Open()
                   FillShirt(Form)
                   Form.T_UOM.Text = ""
                   ' An empty unit fails the unit check before anything else is saved.
                   Assert.Equal({"The Unit of Measure is not valid."}, Use(Form.M_SAVE))
                   Form.T_UOM.Text = "PCS"
                   ' Picking the first Type box again leaves no category chosen, so the save asks
                   ' for one. The second box is then given 3.
                   Pick(Combo(Form, "Type", "1"), 1)
                   Assert.Equal({"Please select the Category."}, Use(Form.M_SAVE))
                   Pick(Combo(Form, "Type", "2"), 3)
                   Assert.Equal({"The item: 'ITE00001' is saved successfully."}, Use(Form.M_SAVE))

                   ' The copy saves as ITE00002 and keeps the same options under its own variant
                   ' ids.
                   Form.M_COPY_1.PerformClick()
                   Assert.Equal({"The item: 'ITE00002' is saved successfully."}, Use(Form.M_SAVE))
                   Assert.Equal({"ITE00002-001 Red , S", "ITE00002-002 Blue , S"}, Rows("SELECT var_id, var_option FROM sm_ite_det WHERE var_mainid = 'ITE00002' ORDER BY var_id"))
                   Form.T_ID.Text = "ITE00001"
                   ' Setting T_ID and working its lookup with ITE00001 loads ITE00001 back, with
                   ' category 3.
                   Use(Form.T_ID, Code:="ITE00001")
                   Assert.Equal({"ITE00001", "3"}, {Form.T_ID.Text, CStr(Combo(Form, "Type", "2").SelectedValue)})

                   Form.B_L.PerformClick()
                   ' The second variant is removed from the record now shown, and the record is
                   ' saved.
                   Form.DGV1.Rows.RemoveAt(1)
                   Use(Form.M_SAVE)
                   Form.B_F.PerformClick()
                   ' Copying from ITE00002 keeps ITE00001 as the id and brings in one variant row
                   ' whose column 10 is empty.
                   Use(Form.M_COPY_2, Code:="ITE00002")
                   Assert.Equal({"ITE00001", "1", ""}, {Form.T_ID.Text, CStr(Form.DGV1.RowCount), CustomClass.CustomModule.NullOK(Form.DGV1.Rows(0).Cells(10).Value)})
                   Assert.Equal({"The item: 'ITE00001' is updated successfully."}, Use(Form.M_SAVE))
                   ' After the update only ITE00001-001 remains under ITE00001, so the earlier
                   ' second variant is not kept.
                   Assert.Equal({"ITE00001-001"}, Rows("SELECT var_id FROM dorvolio_mt_ite WHERE var_mainid = 'ITE00001'"))

                   ' Yes deletes the item together with its variants and attributes. The form then
                   ' shows ITE00002.
                   Assert.Equal({"Do you want to delete the item: 'ITE00001'?", "The item: 'ITE00001' is deleted successfully."}, Use(Form.M_DELETE, Answer:="Yes"))
                   Assert.Empty(Rows("SELECT var_id FROM sm_ite WHERE var_id = 'ITE00001' UNION ALL SELECT var_id FROM dorvolio_mt_ite WHERE var_mainid = 'ITE00001'
                                      UNION ALL SELECT var_mainid FROM sm_ite_attr WHERE var_mainid = 'ITE00001'"))
                   Assert.Equal("ITE00002", Form.T_ID.Text)
               End Sub)
    End Sub

    ''' <summary>Clicks Item (import or export) and works the item window: OK, the file, then Close once exported; returns the last message or what the window says.</summary>
    Private Shared Function Transfer(ByVal Item As ToolStripItem, ByVal File As String) As String
        ' Started marks that OK has been clicked once in the transfer window. Result holds the
        ' last message, or the window's Exported text.
        Dim Result As String = Nothing, Started As Boolean
        Dim Timer = Answering(Sub(W)
                                  If MessageText(W) IsNot Nothing Then
                                      ' A later message overwrites an earlier one, so the last
                                      ' message is what gets returned.
                                      Result = MessageText(W) : Click(W, "OK")
                                  ElseIf Not ChooseFile(W, File) AndAlso TypeOf W Is IE.SYS_IE_ITE AndAlso Application.OpenForms.Count = 3 Then
                                      ' The first label of the transfer window is read as its
                                      ' status text.
                                      Dim Said = W.Controls.OfType(Of Label).First.Text
                                      If Not Started Then
                                          ' The first visit only starts the transfer by clicking
                                          ' OK.
                                          Started = True : Click(W, "OK")
                                      ElseIf Said.StartsWith("Exported") Then
                                          ' Once the label begins with Exported, its text becomes
                                          ' the result and the window is closed.
                                          Result = Said : Click(W, "Close")
                                      End If
                                  End If
                              End Sub)
        ' The timer is already running when the click happens, so every window the click opens is
        ' worked by it.
        Item.PerformClick()
        Timer.Stop()
        Return Result
    End Function

    <Fact>
    Public Sub ItemsAreExportedAndImportedThroughTheItemsMenu()
        Ui.Run(Sub()
                   Dim Form = Open()
                   ' Two items, A1 and B1 in group G1, are added after Open cleared the table.
                   Query("INSERT INTO dorvolio_mt_ite (var_id, var_name, var_groupid) VALUES ('A1', 'Apple', 'G1'), ('B1', 'Bread', 'G1')")
                   Dim File = IO.Path.Combine(IO.Path.GetTempPath, "items.xlsx")
                   ' File.Delete does nothing when the file is missing, so each run exports into a
                   ' fresh workbook.
                   IO.File.Delete(File)
                   ' The table holds two items, which gives the message Exported 2 items.
                   Assert.Equal("Exported 2 items.", Transfer(Form.M_EXPORT, File))
                   ' The workbook gains a row for C1 Cake. After the import, that item carries
                   ' group G1 like the exported rows.
                   CopyThirdRow(File, "C1", "Cake")
                   Assert.Equal("The import is completed.", Transfer(Form.M_IMPORT, File))
                   ' The import adds C1 and leaves A1 and B1 as they were.
                   Assert.Equal({"A1 Apple G1", "B1 Bread G1", "C1 Cake G1"}, Rows("SELECT var_id, var_name, var_groupid FROM dorvolio_mt_ite ORDER BY var_id"))
               End Sub)
    End Sub
End Class
