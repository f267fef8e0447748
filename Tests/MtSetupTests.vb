Imports MT

''' <summary>Optional fields, number prefixes and roles, opened from the main window's menu.</summary>
Public Class MtSetupTests
    ''' <summary>
    ''' Item picks the menu item from the new main window in a typed way; Last returns the newest
    ''' open child of type T and throws if none was opened.
    ''' </summary>
    Private Shared Function Open(Of T As Form)(ByVal Item As Func(Of DORVOLIO.FRM_MAIN, ToolStripItem)) As T
        Dim Main As New DORVOLIO.FRM_MAIN
        Main.Show()
        Item(Main).PerformClick()
        Return Main.MdiChildren.OfType(Of T).Last
    End Function

    <Fact>
    Public Sub AListFieldIsAddedWithItsValuesAndEditedInTheGrid()
        Ui.Run(Sub()
                   ' Both the fields and their list values are cleared, so the new field and its
                   ' values are the only rows.
                   Query("DELETE FROM dorvolio_mt_of; DELETE FROM dorvolio_mt_of_list")
                   Dim Form = Open(Of MT_OPT)(Function(m) m.M_MT_OPT)
                   Form.T_NAME.Text = "Colour" : Form.C_TYPE.SelectedItem = "LIST" : Form.K_ITE.Checked = True
                   Assert.Equal({"The Field Name: 'Colour' is saved successfully."}, Act(Form.M_SAVE))
                   ' The field is stored as id 1, type LIST, a NULL parent type shown as an empty
                   ' string (hence the two spaces), the item flag on and the employee flag off.
                   Assert.Equal({"1 Colour LIST  True False"}, Rows("SELECT int_id, var_name, var_type, COALESCE(var_par_type, ''), tin_item, tin_emp FROM dorvolio_mt_of"))

                   Form.DGV.CurrentCell = Form.DGV.Rows(0).Cells(4)
                   Form.DGV.CurrentCell = Form.DGV.Rows(0).Cells(1)
                   ' Messages are answered with OK first; the values window is worked only while
                   ' exactly three forms are open.
                   Dim Timer = Answering(Sub(W)
                                             Dim Values = TryCast(W, MT_OPT_VAL)
                                             If MessageText(W) IsNot Nothing Then
                                                 Click(W, "OK")
                                             ElseIf Values IsNot Nothing AndAlso Application.OpenForms.Count = 3 Then
                                                 ' A grid holding only one row gets Red and Blue and
                                                 ' is saved; the window shown after that is closed.
                                                 If Values.DGV.RowCount = 1 Then Values.DGV.Rows.Add("Red") : Values.DGV.Rows.Add("Blue") : Values.B_SAVE.PerformClick() Else Values.B_CLOSE.PerformClick()
                                             End If
                                         End Sub)
                   Form.DGV.att_Button.PerformClick()
                   Timer.Stop()
                   ' The values belong to field 1 and are numbered by line in the order added.
                   Assert.Equal({"1 1 Red", "1 2 Blue"}, Rows("SELECT int_id, int_line, var_name FROM dorvolio_mt_of_list ORDER BY int_line"))

                   ' Sort Order takes digits only, Description any text.
                   Dim Typed = {"Sort Order", "Description"}.Select(Function(Column)
                                                                       Form.DGV.CurrentCell = Form.DGV.Rows(0).Cells(Column) : Form.DGV.BeginEdit(True)
                                                                       Dim Key As New KeyPressEventArgs("x"c)
                                                                       Raise(Form.DGV.EditingControl, "OnKeyPress", Key)
                                                                       Form.DGV.CancelEdit()
                                                                       Return Key.Handled
                                                                   End Function).ToArray
                   Assert.Equal({True, False}, Typed)
                   Form.DGV.Rows(0).Cells("Description").Value = "Body colour"
                   Assert.Equal({"The Field Name: 'Colour' is updated successfully."}, Act(Form.M_SAVE))
                   Assert.Equal("Body colour", Query("SELECT var_desc FROM dorvolio_mt_of").Rows(0)(0))

                   ' A field saved on the vendors' list stays a vendor field after a grid edit.
                   Dim Vendors As New MT_OPT With {.Tag = "MT_OPT_VEN", .MdiParent = Form.MdiParent}
                   Vendors.Show()
                   Vendors.T_NAME.Text = "Rating" : Vendors.C_TYPE.SelectedItem = "LIST"
                   Act(Vendors.M_SAVE)
                   ' The last grid row is taken as the Rating field just saved, and only its
                   ' description is changed.
                   Vendors.DGV.Rows(Vendors.DGV.RowCount - 1).Cells("Description").Value = "Stars"
                   Act(Vendors.M_SAVE)
                   ' After the grid edit, Rating still carries the vendor flag 1 next to the new
                   ' description.
                   Assert.Equal({"Stars 1"}, Rows("SELECT CONCAT(var_desc, ' ', tin_ven) FROM dorvolio_mt_of WHERE var_name = 'Rating'"))
               End Sub)
    End Sub

    <Fact>
    Public Sub AFieldIsExportedImportedBackAndDeleted()
        Ui.Run(Sub()
                   ' Both fields are LIST fields with one value each: Red for field 1 and Small
                   ' for field 2.
                   Query("DELETE FROM dorvolio_mt_of; INSERT INTO dorvolio_mt_of (int_id, var_name, var_type) VALUES (1, 'Colour', 'LIST'), (2, 'Size', 'LIST');
                          DELETE FROM dorvolio_mt_of_list; INSERT INTO dorvolio_mt_of_list VALUES (1, 1, 'Red'), (2, 1, 'Small')")
                   Dim Form = Open(Of MT_OPT)(Function(m) m.M_MT_OPT)
                   Dim File = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".xlsx")
                   Assert.Equal({"The export is completed."}, Act(Form.M_EXPORT, File:=File))
                   ' CopyThirdRow is given the id 3 and the name Weight, which the import must add
                   ' as a third field.
                   CopyThirdRow(File, 3, "Weight")
                   Assert.Equal({"The import is completed."}, Act(Form.M_IMPORT, File:=File))
                   Assert.Equal({"Colour", "Size", "Weight"}, Form.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToArray)

                   Form.DGV.CurrentCell = Form.DGV.Rows(1).Cells(1)
                   Assert.Equal({"Do you want to delete the Field Name: 'Size'?", "The Field Name: 'Size' is deleted successfully."}, Act(Form.M_DELETE, "Yes"))
                   Assert.Equal({"1 Colour", "3 Weight"}, Rows("SELECT int_id, var_name FROM dorvolio_mt_of ORDER BY int_id"))
                   ' Deleting Size also removes its value Small, while Colour's Red stays.
                   Assert.Equal({"1 Red"}, Rows("SELECT int_id, var_name FROM dorvolio_mt_of_list"))
               End Sub)
    End Sub

    <Fact>
    Public Sub AChangedPrefixIsKeptAndAPrefixInUseCannotBeChangedOrDeleted()
        Ui.Run(Sub()
                   ' Only the DEFAULT rows remain, the invoice default prefix is set to INV, a
                   ' second invoice prefix INV2 with letters IB and 4 digits is added, and one
                   ' open invoice IB0001 is made to use INV2.
                   Query("DELETE FROM dorvolio_sys_prefix_custom WHERE var_modid <> 'DEFAULT'; UPDATE dorvolio_sys_prefix_custom SET var_prefix = 'INV' WHERE var_type = 'AR-IN';
                          INSERT INTO dorvolio_sys_prefix_custom VALUES ('INV2', 'Second invoice', 'IB', 4, 1, 'AR-IN'); DELETE FROM dorvolio_ar_in; INSERT INTO dorvolio_ar_in (var_id, var_prefix, var_status) VALUES ('IB0001', 'INV2', 'Open')")
                   Dim Form = Open(Of MT_PREFIX)(Function(m) m.M_MT_PREFIX)
                   Form.TC.SelectedTab = Form.TP2
                   Form.DGV2.Rows(0).Cells(2).Value = "IV"
                   ' Column 5 shows the number the row builds: changing the DEFAULT row's letters
                   ' to IV gives IV00001.
                   Assert.Equal("IV00001", Form.DGV2.Rows(0).Cells(5).Value)
                   Assert.Equal({"Saved successfully."}, Act(Form.M_SAVE))
                   Form.Close()
                   Dim Again = Open(Of MT_PREFIX)(Function(m) m.M_MT_PREFIX)
                   ' Reopened from the menu, the tab still shows the IV change and INV2 unchanged;
                   ' the grid's new-row placeholder is left out of the list.
                   Assert.Equal({"DEFAULT IV00001", "INV2 IB0001"}, Again.DGV2.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value & " " & r.Cells(5).Value).ToArray)

                   Again.TC.SelectedTab = Again.TP2
                   Again.DGV2.CurrentCell = Again.DGV2.Rows(1).Cells(2)
                   ' The prefix id column cannot be edited in the grid.
                   Assert.True(Again.DGV2.Columns(0).ReadOnly)
                   Again.DGV2.Rows(1).Selected = True
                   Dim Messages As New List(Of String)
                   Dim Timer = Answering(Sub(W) If MessageText(W) IsNot Nothing Then Messages.Add(MessageText(W)) : Click(W, "OK"))
                   ' Delete on the selected INV2 row is refused because an invoice uses INV2, and
                   ' both rows stay in the grid.
                   Raise(Again.DGV2, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                   Timer.Stop()
                   Assert.Equal({"The prefix id is in use. It can't be deleted."}, Messages)
                   Assert.Equal(2, Again.DGV2.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
                   ' A prefix id given twice in a tab is refused by the table, and no stored prefix is lost.
                   Again.DGV2.Rows.Add("INV2", "Again", "IC", 4, 1)
                   ' The repeated INV2 id fails on the table's unique key; "Duplicate entry" is
                   ' the start of the MySQL and MariaDB duplicate-key error text.
                   Assert.Contains("Duplicate entry", String.Join("", Act(Again.M_SAVE)))
                   Assert.Equal(9, Query("SELECT * FROM dorvolio_sys_prefix_custom").Rows.Count)
               End Sub)
    End Sub

    ''' <summary>Clicks Item of the main window and works the role editor with Edit; picks Role from the list first when it is given.</summary>
    Private Shared Function EditRole(ByVal Main As DORVOLIO.FRM_MAIN, ByVal Item As ToolStripItem, ByVal Role As String, ByVal Edit As Action(Of FL_USER_PER)) As List(Of String)
        ' Done lets Edit run and save only once, however often the handler sees the editor;
        ' Messages keeps every message in the order shown.
        Dim Messages As New List(Of String), Done As Boolean
        Dim Timer = Answering(Sub(W)
                                  Dim Editor = TryCast(W, FL_USER_PER), Pick = TryCast(W, CustomClass.DIALOG)
                                  ' Messages are answered first, so one shown over the editor or
                                  ' the list is cleared before either is worked.
                                  If MessageText(W) IsNot Nothing Then
                                      Messages.Add(MessageText(W)) : Click(W, "OK")
                                  ElseIf Pick IsNot Nothing AndAlso Pick.dgv.RowCount > 0 Then
                                      ' First throws when no row has Role in column 1; with a
                                      ' Nothing Role no list window is expected to reach this
                                      ' branch.
                                      Pick.dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = Role).Selected = True
                                      Pick.B_OK.PerformClick()
                                  ElseIf Editor IsNot Nothing AndAlso Not Done Then
                                      Done = True : Edit(Editor) : Editor.M_SAVE.PerformClick()
                                  End If
                              End Sub)
        Item.PerformClick()
        Timer.Stop()
        Return Messages
    End Function

    Private Shared Function FormRow(ByVal Editor As FL_USER_PER, ByVal ModuleId As String) As DataGridViewRow
        ' The row is found by module id, not by position; First throws when the module is not
        ' listed.
        Return Editor.DGV1.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("var_modid").Value) = ModuleId)
    End Function

    <Fact>
    Public Sub ARoleIsAddedEditedAndCopiedWithItsRightsAndTheRightsAreEnforced()
        Ui.Run(Sub()
                   ' Role 1 and its form rights are kept; all other roles and their rights are
                   ' removed, so the next role is stored as id 2.
                   Query("DELETE FROM dorvolio_sys_role WHERE int_id > 1; DELETE FROM dorvolio_user_per_frm WHERE int_id > 1; DELETE FROM dorvolio_user_per_rep; DELETE FROM dorvolio_user_per_oth")
                   ' The Finally gives ADMIN back role 1 even when an assertion fails after the
                   ' switch to role 2 below.
                   Try
                       Dim Main As New DORVOLIO.FRM_MAIN
                       Main.Show()
                       Assert.Equal({"The role: 'Clerk' is saved successfully."}, EditRole(Main, Main.M_ROLE_NEW, Nothing,
                           Sub(Editor)
                               Editor.T_NAME.Text = "Clerk"
                               ' MT_UOM's Print cell is locked, while MT_OPT's Edit cell can be
                               ' ticked.
                               Assert.True(FormRow(Editor, "MT_UOM").Cells("Print").ReadOnly)
                               FormRow(Editor, "MT_UOM").Cells("Edit").Value = True
                               Assert.False(FormRow(Editor, "MT_OPT").Cells("Edit").ReadOnly)
                               FormRow(Editor, "MT_OPT").Cells("Edit").Value = True
                               Editor.TC.SelectedIndex = 1
                               Editor.K_ALL.Checked = True
                               ' K_ALL is ticked and its mouse click raised on tab 1, which must
                               ' leave four report rights whose tin_per sum to 4.
                               Raise(Editor.K_ALL, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                               Editor.TC.SelectedIndex = 2
                               ' One ticked cell on tab 2 gives the single other right counted as
                               ' 1.
                               Editor.DGV3.Rows(0).Cells(2).Value = True
                           End Sub))
                       ' tin_per2 holds the Edit right: only MT_OPT and MT_UOM have it for role 2,
                       ' with tin_per1 and tin_per3 left at 0.
                       Assert.Equal({"2 MT_OPT 0 1 0", "2 MT_UOM 0 1 0"}, Rows("SELECT int_id, var_modid, tin_per1, tin_per2, tin_per3 FROM dorvolio_user_per_frm WHERE int_id = 2 AND tin_per2 = 1 ORDER BY var_modid"))
                       Assert.Equal({"4", "1"}, {CStr(Query("SELECT SUM(tin_per) FROM dorvolio_user_per_rep WHERE int_id = 2").Rows(0)(0)), CStr(Query("SELECT SUM(tin_per) FROM dorvolio_user_per_oth WHERE int_id = 2").Rows(0)(0))})

                       Assert.Equal({"The role: 'Clerk' is updated successfully."}, EditRole(Main, Main.M_ROLE_EDIT, "Clerk",
                           Sub(Editor)
                               ' Reopened, the editor shows MT_UOM's Edit ticked and its Add
                               ' unticked, as saved.
                               Assert.Equal({True, False}, {CBool(FormRow(Editor, "MT_UOM").Cells("Edit").Value), CBool(FormRow(Editor, "MT_UOM").Cells("Add").Value)})
                               Editor.T_DESC.Text = "Edits units"
                               FormRow(Editor, "MT_POS").Cells("Add").Value = True
                           End Sub))
                       Assert.Equal({"Clerk Edits units"}, Rows("SELECT var_name, var_desc FROM dorvolio_sys_role WHERE int_id = 2"))
                       Assert.Equal({"The role: 'Clerk 2' is saved successfully."}, EditRole(Main, Main.M_ROLE_COPY, "Clerk", Sub(Editor) Editor.T_NAME.Text = "Clerk 2"))
                       ' The copy becomes role 3 with every right of the edited role, including
                       ' the Add (tin_per1) just given on MT_POS.
                       Assert.Equal({"MT_OPT 0 1", "MT_POS 1 0", "MT_UOM 0 1"}, Rows("SELECT var_modid, tin_per1, tin_per2 FROM dorvolio_user_per_frm WHERE int_id = 3 AND (tin_per1 = 1 OR tin_per2 = 1) ORDER BY var_modid"))

                       ' ADMIN is switched to the Clerk role so that the next saves run under its
                       ' rights.
                       Query("DELETE FROM dorvolio_mt_uom; INSERT INTO dorvolio_mt_uom VALUES ('KG', 'Kilogram', '', 0); UPDATE dorvolio_sys_user SET int_roleid = 2 WHERE var_id = 'ADMIN'")
                       Main.M_MT_UOM.PerformClick()
                       Dim Units = Main.MdiChildren.OfType(Of MT_UOM).Last
                       Units.T_ID.Text = "BOX" : Units.T_NAME.Text = "Box"
                       ' Clerk has no Add right on MT_UOM, so saving a new code is refused.
                       Assert.Equal({"You have no permission to ADD in MT_UOM."}, Act(Units.M_SAVE))
                       ' With the code box empty, the save only writes the grid edit, which
                       ' Clerk's Edit right allows.
                       Units.T_ID.Text = "" : Units.DGV.Rows(0).Cells(1).Value = "Kilo"
                       Assert.Equal({"The unit of measure: 'KG' is updated successfully."}, Act(Units.M_SAVE))
                       Assert.Equal({"KG Kilo"}, Rows("SELECT var_id, var_name FROM dorvolio_mt_uom"))
                       ' Edit alone is granted on MT_PRI_COD, so a new price code is still
                       ' refused.
                       Query("UPDATE dorvolio_user_per_frm SET tin_per2 = 1 WHERE int_id = 2 AND var_modid = 'MT_PRI_COD'")
                       Main.M_MT_PRI_COD.PerformClick()
                       Dim Prices = Main.MdiChildren.OfType(Of MT_PRI_COD).Last
                       Prices.T_ID.Text = "P9" : Prices.T_NAME.Text = "Promo"
                       Assert.Equal({"You have no permission to ADD in MT_PRI_COD."}, Act(Prices.M_SAVE))
                       Query("DELETE FROM dorvolio_mt_of_list")
                       ' The values window is made directly for field 1 and its save is expected
                       ' to succeed under the Clerk role.
                       Using Values As New MT_OPT_VAL(1)
                           Values.Show() : Values.DGV.Rows.Add("Red")
                           Assert.Equal({"The list values: '1' is saved successfully."}, Use(Values.B_SAVE))
                       End Using
                   Finally
                       Query("UPDATE dorvolio_sys_user SET int_roleid = 1 WHERE var_id = 'ADMIN'")
                   End Try
               End Sub)
    End Sub
End Class
