Imports OfficeOpenXml

''' <summary>
''' The master lists built on one pattern (position, price code, payment method, location, payment
''' term), each opened from the main window's menu; a row of data names the menu item, the table
''' and the noun of the form's messages.
''' </summary>
Public Class MtListTests
    Friend Shared Function Open(ByVal Item As String) As Form
        Dim Main As New DORVOLIO.FRM_MAIN
        Main.Show()
        ' CallByName reads the FRM_MAIN property named by Item at run time, so a menu item given
        ' as a string in InlineData can be clicked; DirectCast throws InvalidCastException when
        ' that property is not a ToolStripItem.
        DirectCast(CallByName(Main, Item, CallType.Get), ToolStripItem).PerformClick()
        ' Each call builds and shows a new main window, so the form returned belongs to that
        ' window; it is whichever MDI child is active once the click returns.
        Return Main.ActiveMdiChild
    End Function

    ''' <summary>
    ''' Searches nested containers as well (searchAllChildren is True) and takes the first match; a
    ''' missing name throws IndexOutOfRangeException and a control of another type throws
    ''' InvalidCastException.
    ''' </summary>
    Friend Shared Function Ctl(Of T As Control)(ByVal Form As Form, ByVal Name As String) As T
        Return DirectCast(Form.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>An item of the form's menu or pager.</summary>
    Friend Shared Function Menu(ByVal Form As Form, ByVal Name As String) As ToolStripItem
        ' Only the top-level items of the strips MAIN and MAIN_1 are searched, MAIN first, so a
        ' name found on both resolves to MAIN's item; First throws when neither strip has the
        ' name, as Ctl does when either strip is missing.
        Return {"MAIN", "MAIN_1"}.SelectMany(Function(m) Ctl(Of ToolStrip)(Form, m).Items.Cast(Of ToolStripItem)).First(Function(i) i.Name = Name)
    End Function

    Friend Shared Function Grid(ByVal Form As Form) As DataGridView
        Return Ctl(Of DataGridView)(Form, "DGV")
    End Function

    Friend Shared Function Codes(ByVal Form As Form) As String()
        ' Reads the first-column value of each grid row in display order, so the result shows both
        ' which codes are listed and in what order.
        Return Grid(Form).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray
    End Function

    Private Shared Function Add(ByVal Form As Form, ByVal Code As String, ByVal Name As String) As List(Of String)
        Ctl(Of TextBox)(Form, "T_ID").Text = Code : Ctl(Of TextBox)(Form, "T_NAME").Text = Name
        ' Find is used instead of Ctl because only some of these forms have a C_TYPE box; on the
        ' others the array is empty and no type is set.
        Dim Type = Form.Controls.Find("C_TYPE", True)
        ' The first entry is picked so the type box is not left unselected when the record is
        ' saved.
        If Type.Length > 0 Then DirectCast(Type(0), ComboBox).SelectedIndex = 0
        Return Act(Menu(Form, "M_SAVE"))
    End Function

    <Theory>
    <InlineData("M_MT_POS", "dorvolio_mt_pos", "position")>
    <InlineData("M_MT_PRI_COD", "dorvolio_mt_pri_cod", "price code")>
    <InlineData("M_MT_PMT_METH", "dorvolio_mt_pmt_meth", "payment method")>
    <InlineData("M_MT_LOC", "dorvolio_mt_loc", "location")>
    <InlineData("M_MT_PMT_TERM", "dorvolio_mt_pmt_term", "payment term")>
    Public Sub RecordsAreAddedAndAnEmptyNameOrAnExistingCodeIsRefused(ByVal Item As String, ByVal Table As String, ByVal Noun As String)
        Ui.Run(Sub()
                   Query("DELETE FROM " & Table)
                   Dim Form = Open(Item)
                   ' Ticking any box marks the form changed; a save clears every box.
                   Dim Boxes = Form.Controls.OfType(Of CheckBox).ToList
                   ' Each box is focused and ticked on its own, and New must then ask exactly the
                   ' save question; answering No keeps the form as it is for the next box.
                   For Each Box In Boxes
                       Box.Focus() : Box.Checked = True
                       Assert.Equal({"Do you want to save your changes?"}, Act(Menu(Form, "M_NEW"), "No"))
                   Next
                   ' All boxes are ticked again so the successful save can be seen to clear every
                   ' one of them.
                   Boxes.ForEach(Sub(b) b.Checked = True)
                   Assert.Equal({"The " & Noun & ": 'A1' is saved successfully."}, Add(Form, "A1", "Alpha"))
                   Assert.All(Boxes, Sub(b) Assert.False(b.Checked))
                   Add(Form, "B1", "Beta")
                   ' Two saves make the order visible: the grid lists A1 before B1.
                   Assert.Equal({"A1", "B1"}, Codes(Form))
                   Assert.Equal({"Please fill in the required information."}, Add(Form, "C1", ""))
                   Dim Messages = Add(Form, "A1", "Other")
                   ' The start of this message is not the row's Noun (the unit form, for one, says
                   ' "uom code"), so only its end is compared.
                   Assert.EndsWith(": 'A1' is already existed.", Assert.Single(Messages))
                   ' The refused empty name and the refused repeat of A1 must leave the table with
                   ' only the two first records and A1 still named Alpha.
                   Assert.Equal({"A1 Alpha", "B1 Beta"}, Query("SELECT CONCAT(var_id, ' ', var_name) FROM " & Table & " ORDER BY var_id").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
               End Sub)
    End Sub

    <Theory>
    <InlineData("M_MT_POS", "dorvolio_mt_pos", "position")>
    <InlineData("M_MT_PRI_COD", "dorvolio_mt_pri_cod", "price code")>
    <InlineData("M_MT_PMT_METH", "dorvolio_mt_pmt_meth", "payment method")>
    <InlineData("M_MT_LOC", "dorvolio_mt_loc", "location")>
    <InlineData("M_MT_PMT_TERM", "dorvolio_mt_pmt_term", "payment term")>
    Public Sub ANameEditedInTheGridIsSavedAndARowIsDuplicated(ByVal Item As String, ByVal Table As String, ByVal Noun As String)
        Ui.Run(Sub()
                   ' The table is seeded directly so the form opens with A1 in grid row 0 and B1
                   ' in row 1.
                   Query("DELETE FROM " & Table & "; INSERT INTO " & Table & " (var_id, var_name) VALUES ('A1', 'Alpha'), ('B1', 'Beta')")
                   Dim Form = Open(Item)
                   ' Row 1, column 1 is B1's name; the grid edit alone is what the following save
                   ' must store.
                   Grid(Form).Rows(1).Cells(1).Value = "Bravo"
                   Assert.Equal({"The " & Noun & ": 'B1' is updated successfully."}, Act(Menu(Form, "M_SAVE")))
                   Assert.Equal("Bravo", Query("SELECT var_name FROM " & Table & " WHERE var_id = 'B1'").Rows(0)(0))
                   Grid(Form).Rows(1).Cells(1).Value = "ALPHA"
                   ' "ALPHA" repeats A1's name in another case; the message quotes it as 'alpha',
                   ' so the refusal compares names without regard to case, and the question that
                   ' follows is answered No.
                   Assert.Contains(": 'alpha' is already existed.", Assert.Single(Act(Menu(Form, "M_SAVE"), "No")))
                   Grid(Form).CurrentCell = Grid(Form).Rows(0).Cells(1)
                   ' With row 0 current, duplicating copies A1's code and name into the entry
                   ' boxes.
                   Act(Menu(Form, "M_DUP"))
                   Assert.Equal({"A1", "Alpha"}, {Ctl(Of TextBox)(Form, "T_ID").Text, Ctl(Of TextBox)(Form, "T_NAME").Text})
                   ' A grid edit still pending when a new code is saved is saved next.
                   Grid(Form).Rows(1).Cells(1).Value = "Beta"
                   ' Saving the new code C1 reports only C1, so the pending grid edit is not saved
                   ' with it; the next save reports B1 as updated.
                   Assert.Equal({"The " & Noun & ": 'C1' is saved successfully."}, Add(Form, "C1", "Charlie"))
                   Assert.Equal({"The " & Noun & ": 'B1' is updated successfully."}, Act(Menu(Form, "M_SAVE")))
               End Sub)
    End Sub

    <Theory>
    <InlineData("M_MT_POS", "dorvolio_mt_pos", True)>
    <InlineData("M_MT_PRI_COD", "dorvolio_mt_pri_cod", True)>
    <InlineData("M_MT_PMT_METH", "dorvolio_mt_pmt_meth", True)>
    <InlineData("M_MT_LOC", "dorvolio_mt_loc", True)>
    <InlineData("M_MT_PMT_TERM", "dorvolio_mt_pmt_term", False)>
    Public Sub ThePagerMovesThroughThePagesAndEnterInTheCodeBoxSearches(ByVal Item As String, ByVal Table As String, ByVal Searches As Boolean)
        Ui.Run(Sub()
                   ' seq_1_to_120 is the MariaDB sequence table of the numbers 1 to 120, so the
                   ' codes run U001 to U120, all named Unit.
                   Query("DELETE FROM " & Table & "; INSERT INTO " & Table & " (var_id, var_name) SELECT CONCAT('U', LPAD(seq, 3, '0')), 'Unit' FROM seq_1_to_120")
                   Dim Form = Open(Item)
                   Dim Page = Menu(Form, "T_Page")
                   ' Pages hold 50 rows: 120 codes make pages of 50, 50 and 20, and page 1 shows
                   ' 50.
                   Assert.Equal({"1", "50"}, {Page.Text, CStr(Grid(Form).RowCount)})
                   Menu(Form, "B_N").PerformClick()
                   ' B_N moves to page 2, which starts at the 51st code, U051.
                   Assert.Equal({"2", "U051"}, {Page.Text, Codes(Form)(0)})
                   Menu(Form, "B_L").PerformClick()
                   ' B_L jumps to the last page, 3, holding codes 101 to 120, that is 20 rows.
                   Assert.Equal({"3", "20"}, {Page.Text, CStr(Grid(Form).RowCount)})
                   Menu(Form, "B_P").PerformClick()
                   Menu(Form, "B_F").PerformClick()
                   ' Previous then First returns to page 1 starting at U001.
                   Assert.Equal({"1", "U001"}, {Page.Text, Codes(Form)(0)})
                   If Searches Then
                       Ctl(Of TextBox)(Form, "T_ID").Text = "U11"
                       Raise(Ctl(Of TextBox)(Form, "T_ID"), "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Return)))
                       ' Only U110 to U119 begin with "U11" (U011 begins "U01"), so the search
                       ' yields exactly 10 rows.
                       Assert.Equal(10, Grid(Form).RowCount)
                       Assert.All(Codes(Form), Sub(c) Assert.StartsWith("U11", c))
                       Ctl(Of TextBox)(Form, "T_ID").Text = "U0"
                       ' "U0" matches U001 to U099, 99 codes, which the pager then shows over two
                       ' pages.
                       Raise(Ctl(Of TextBox)(Form, "T_ID"), "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Return)))
                   End If
                   ' The pager keeps the search, also after another list was opened.
                   Open("M_MT_UOM")
                   Menu(Form, "B_N").PerformClick()
                   ' With the U0 search, page 2 holds codes 51 to 99, ending at U099; the
                   ' payment-term row never searched, so its page 2 is codes 51 to 100, ending at
                   ' U100.
                   Assert.Equal({"U051", If(Searches, "U099", "U100")}, {Codes(Form)(0), Codes(Form).Last})
               End Sub)
    End Sub

    <Theory>
    <InlineData("M_MT_POS", "dorvolio_mt_pos", "position")>
    <InlineData("M_MT_PRI_COD", "dorvolio_mt_pri_cod", "price code")>
    <InlineData("M_MT_PMT_METH", "dorvolio_mt_pmt_meth", "payment method")>
    <InlineData("M_MT_LOC", "dorvolio_mt_loc", "location")>
    <InlineData("M_MT_PMT_TERM", "dorvolio_mt_pmt_term", "payment term")>
    Public Sub ARecordIsDeletedAfterTheConfirmationAndAFileIsAttached(ByVal Item As String, ByVal Table As String, ByVal Noun As String)
        Ui.Run(Sub()
                   Query("DELETE FROM " & Table & "; INSERT INTO " & Table & " (var_id, var_name) VALUES ('A1', 'Alpha'), ('B1', 'Beta')")
                   Dim Form = Open(Item)
                   Grid(Form).CurrentCell = Grid(Form).Rows(1).Cells(1)
                   Dim Question = "Do you want to delete the " & Noun & ": 'B1'?"
                   ' Answering No gives only the question and deletes nothing.
                   Assert.Equal({Question}, Act(Menu(Form, "M_DELETE"), "No"))
                   ' Answering Yes gives the same question followed by the success message, and
                   ' the grid and the table then hold only A1.
                   Assert.Equal({Question, "The " & Noun & ": 'B1' is deleted successfully."}, Act(Menu(Form, "M_DELETE"), "Yes"))
                   Assert.Equal({"A1"}, Codes(Form))
                   Assert.Equal(1, Query("SELECT * FROM " & Table).Rows.Count)

                   ' Attachments of a record live under AttachFolder, then the form's Name, then
                   ' the record's code.
                   Dim Folder = IO.Path.Combine(CustomClass.CustomModule.AttachFolder, Form.Name, "A1")
                   ' The folder is removed first so the attachment count on the menu starts at
                   ' zero whatever earlier runs left.
                   If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
                   Dim File = IO.Path.Combine(IO.Path.GetTempPath, "terms.txt")
                   IO.File.WriteAllText(File, "signed")
                   ' Row 0 is A1, so the file is attached to A1 and lands in its folder.
                   Grid(Form).CurrentCell = Grid(Form).Rows(0).Cells(1)
                   Attach(Menu(Form, "M_ATTACH"), File)
                   ' The menu text shows how many files the current record has.
                   Assert.Equal("Attachments (1)", Menu(Form, "M_ATTACH").Text)
                   Assert.True(IO.File.Exists(IO.Path.Combine(Folder, "terms.txt")))
               End Sub)
    End Sub

    <Theory>
    <InlineData("M_MT_POS", "dorvolio_mt_pos")>
    <InlineData("M_MT_PRI_COD", "dorvolio_mt_pri_cod")>
    <InlineData("M_MT_PMT_METH", "dorvolio_mt_pmt_meth")>
    <InlineData("M_MT_LOC", "dorvolio_mt_loc")>
    <InlineData("M_MT_PMT_TERM", "dorvolio_mt_pmt_term")>
    Public Sub RecordsExportedToAnExcelFileAreImportedBack(ByVal Item As String, ByVal Table As String)
        Ui.Run(Sub()
                   Query("DELETE FROM " & Table & "; INSERT INTO " & Table & " (var_id, var_name) VALUES ('A1', 'Alpha'), ('B1', 'Beta')")
                   Dim Form = Open(Item)
                   ' A fresh GUID name keeps each export in a file of its own.
                   Dim File = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".xlsx")
                   Assert.Equal({"The export is completed."}, Act(Menu(Form, "M_EXPORT"), File:=File))
                   Using P As New ExcelPackage(New IO.FileInfo(File))
                       Dim Ws = P.Workbook.Worksheets(1)
                       ' Row 1 of the sheet carries the grid's column headers and the records
                       ' start at row 2, code in column 1 and name in column 2.
                       Assert.Equal(Grid(Form).Columns(0).HeaderText, Ws.Cells(1, 1).Value)
                       Assert.Equal({"A1", "Alpha", "B1", "Beta"}, {Ws.Cells(2, 1).Value, Ws.Cells(2, 2).Value, Ws.Cells(3, 1).Value, Ws.Cells(3, 2).Value})
                   End Using
                   ' After CopyThirdRow is called with C1 and Gamma, the import must add C1, named
                   ' Gamma, while A1 and B1 stay.
                   CopyThirdRow(File, "C1", "Gamma")
                   Assert.Equal({"The import is completed."}, Act(Menu(Form, "M_IMPORT"), File:=File))
                   Assert.Equal({"A1", "B1", "C1"}, Codes(Form))
                   Assert.Equal("Gamma", Query("SELECT var_name FROM " & Table & " WHERE var_id = 'C1'").Rows(0)(0))
               End Sub)
    End Sub

    <Fact>
    Public Sub APaymentTermsTypeEnablesItsFieldsAndItsDaysAndLeasingAreStored()
        Ui.Run(Sub()
                   ' The schedule rows are cleared along with the terms so the line checks below
                   ' see only this test's rows.
                   Query("DELETE FROM dorvolio_mt_pmt_term; DELETE FROM dorvolio_mt_pmt_term_sd")
                   Dim Form = Open("M_MT_PMT_TERM")
                   Dim Type = Ctl(Of ComboBox)(Form, "C_TYPE")
                   Type.SelectedIndex = 1
                   ' Type index 1 disables the first due-day box and enables the second due-day
                   ' and minimum-payment boxes; index 0 turns the two due-day boxes the other way.
                   Assert.Equal({False, True, True}, {Ctl(Of TextBox)(Form, "T_DAY_DUE1").Enabled, Ctl(Of TextBox)(Form, "T_DAY_DUE2").Enabled, Ctl(Of TextBox)(Form, "T_MIN_PAY").Enabled})
                   Type.SelectedIndex = 0
                   Assert.Equal({True, False}, {Ctl(Of TextBox)(Form, "T_DAY_DUE1").Enabled, Ctl(Of TextBox)(Form, "T_DAY_DUE2").Enabled})
                   Ctl(Of TextBox)(Form, "T_ID").Text = "N30" : Ctl(Of TextBox)(Form, "T_NAME").Text = "Net 30"
                   Ctl(Of TextBox)(Form, "T_DAY_DUE1").Text = "30" : Ctl(Of TextBox)(Form, "T_DISC1").Text = "2.5" : Ctl(Of TextBox)(Form, "T_DAY_DISC1").Text = "10"
                   Act(Menu(Form, "M_SAVE"))
                   ' Type index 0 is stored as "Standard", with 30 due days, 2.5 discount and 10
                   ' discount days; CONCAT_WS joins the four columns with spaces.
                   Assert.Equal("Standard 30 2.5 10", Query("SELECT CONCAT_WS(' ', var_type, int_daydue, dou_disc, int_daydisc) FROM dorvolio_mt_pmt_term").Rows(0)(0))

                   Dim DGV = Grid(Form)
                   DGV.CurrentCell = DGV.Rows(0).Cells("Type")
                   ' F5 in the Type cell opens one SHOW list on the form; Single throws if none or
                   ' more than one is open.
                   Raise(DGV, "OnKeyDown", New KeyEventArgs(Keys.F5))
                   Dim List = Form.Controls.OfType(Of CustomClass.SHOW).Single
                   List.DGV.CurrentCell = List.DGV.Rows(2).Cells(0)
                   ' Enter on list row 2 writes that entry, "Leasing", into the current Type cell.
                   Raise(List.DGV, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Assert.Equal("Leasing", DGV.Rows(0).Cells("Type").Value)
                   Act(Menu(Form, "M_SAVE"))
                   Assert.Equal("Leasing", Query("SELECT var_type FROM dorvolio_mt_pmt_term").Rows(0)(0))

                   DGV.CurrentCell = DGV.Rows(0).Cells(1)
                   Dim Said As String = Nothing
                   Dim Timer = Answering(Sub(W)
                                             ' The handler acts on each window it sees: with no
                                             ' schedule window or more than three forms open it
                                             ' treats the window as a message, keeps the text in
                                             ' Said and clicks OK.
                                             Dim Leasing = TryCast(W, MT.MT_PMT_TERM_SD)
                                             If Leasing Is Nothing OrElse Application.OpenForms.Count > 3 Then
                                                 If MessageText(W) IsNot Nothing Then Said = MessageText(W) : Click(W, "OK")
                                             ElseIf Leasing.DGV.RowCount = 1 Then
                                                 Leasing.DGV.Rows.Add(30, 50) : Leasing.DGV.Rows.Add(60, 50) : Leasing.B_SAVE.PerformClick()
                                             ElseIf Leasing.DGV.RowCount = 3 Then
                                                 Leasing.DGV.Rows.Add(90) : Leasing.B_SAVE.PerformClick()
                                             Else
                                                 Leasing.B_CLOSE.PerformClick()
                                             End If
                                         End Sub)
                   Menu(Form, "M_PS").PerformClick()
                   ' Stopped once the click returns so the handler cannot act on later windows.
                   Timer.Stop()
                   ' Only the two complete lines are stored, numbered 1 and 2; the refused 90-day
                   ' line is absent.
                   Assert.Equal({"1 30 50", "2 60 50"}, Query("SELECT CONCAT_WS(' ', int_line, int_daydue, dou_per) FROM dorvolio_mt_pmt_term_sd WHERE var_id = 'N30' ORDER BY int_line").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
                   Assert.Equal("Please fill in the required information.", Said)
                   ' Deleting the term gives the question and the success message, and its
                   ' schedule rows go with it.
                   Assert.Equal(2, Act(Menu(Form, "M_DELETE"), "Yes").Count)
                   Assert.Empty(Rows("SELECT * FROM dorvolio_mt_pmt_term_sd"))
               End Sub)
    End Sub
End Class
