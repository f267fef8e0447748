''' <summary>
''' The school lists, each opened from the main window's menu. A row of data names the menu item,
''' the table, what a grid row needs besides code and name, and the nouns of the saved, updated and
''' deleted messages.
''' </summary>
Public Class SchoolTests
    Private Shared Function Ctl(Of T As Control)(ByVal Form As Form, ByVal Name As String) As T
        Return MtListTests.Ctl(Of T)(Form, Name)
    End Function

    ''' <summary>A term type, program type, grade and session to pick; then the list Table is emptied and gets the rows Values.</summary>
    Private Shared Sub Seed(ByVal Table As String, ByVal Columns As String, ByVal Values As String)
        ' Tables are emptied dependants first, then one pick row each is inserted, chained TT to
        ' PT to G1. The final DELETE empties Table, which also removes the pick row just seeded
        ' when Table is one of those tables. With Values "" nothing more is inserted; otherwise
        ' the rows come from INSERT INTO Table (var_id, var_name plus Columns) followed by the
        ' SELECT in Values.
        Query("DELETE FROM sch_class; DELETE FROM sch_term; DELETE FROM sch_grade; DELETE FROM sch_sess; DELETE FROM sch_prog_type; DELETE FROM sch_term_type;
               INSERT INTO sch_term_type (var_id, var_name, int_day, int_term, var_period) VALUES ('TT', 'Quarter', 90, 3, 'Daily');
               INSERT INTO sch_prog_type (var_id, var_name, var_term_type) VALUES ('PT', 'Primary', 'TT');
               INSERT INTO sch_grade (var_id, var_name, var_prog_type) VALUES ('G1', 'Grade 1', 'PT');
               INSERT INTO sch_sess (var_id, var_name) VALUES ('S1', 'Morning');
               DELETE FROM " & Table & If(Values = "", "", "; INSERT INTO " & Table & " (var_id, var_name" & Columns & ") " & Values))
    End Sub

    ''' <summary>The extra columns of a row and their values, to follow (var_id, var_name).</summary>
    Private Shared Function Extra(ByVal Table As String) As String()
        Select Case Table
            ' Each pair holds the extra columns to list after var_id and var_name, and the
            ' matching expressions to select after Code and Name.
            Case "sch_class" : Return {", var_prog_type, var_grade, var_sess", ", 'PT', 'G1', 'S1'"}
            Case "sch_grade" : Return {", var_prog_type", ", 'PT'"}
            Case "sch_prog_type" : Return {", var_term_type", ", 'TT'"}
            ' IF(Code = 'B1', 2, 1) reads the Code column of the derived rows, so B1 gets order 2
            ' and every other term gets 1.
            Case "sch_term" : Return {", var_term_type, dat_start, dat_end, dat_acc_start, dat_acc_end, int_order", ", 'TT', '2026-01-05', '2026-03-31', '2026-01-01', '2026-03-31', IF(Code = 'B1', 2, 1)"}
            Case "sch_term_type" : Return {", int_day, int_term, var_period", ", 30, 3, 'Monthly'"}
            ' Sessions need nothing beyond code and name.
            Case Else : Return {"", ""}
        End Select
    End Function

    Private Shared Sub SeedRows(ByVal Table As String, ByVal Rows As String)
        Dim E = Extra(Table)
        ' The rows are wrapped as derived table R. For sch_grade with rows A1 and B1 this becomes
        ' "SELECT Code, Name, 'PT' FROM (...) AS R", so each row gets var_prog_type PT.
        Seed(Table, E(0), "SELECT Code, Name" & E(1) & " FROM (" & Rows & ") AS R")
    End Sub

    ''' <summary>Fills the entry boxes of a new record of the form.</summary>
    Private Shared Sub Fill(ByVal Form As Form, ByVal Code As String, ByVal Name As String)
        Ctl(Of TextBox)(Form, "T_ID").Text = Code : Ctl(Of TextBox)(Form, "T_NAME").Text = Name
        ' The extra boxes are chosen by the form's Name: on the grade form the box T_TERM_TYPE
        ' takes the program type code PT. The session form has no extra box.
        Select Case Form.Name
            Case "SCH_CLASS" : Ctl(Of TextBox)(Form, "T_PROG_TYPE").Text = "PT" : Ctl(Of TextBox)(Form, "T_GRADE").Text = "G1" : Ctl(Of TextBox)(Form, "T_SESSION").Text = "S1"
            Case "SCH_GRADE" : Ctl(Of TextBox)(Form, "T_TERM_TYPE").Text = "PT"
            Case "SCH_PROG_TYPE", "SCH_TERM" : Ctl(Of TextBox)(Form, "T_TERM_TYPE").Text = "TT"
            ' The term type form takes the first period, 30 days and 3 terms.
            Case "SCH_TERM_TYPE" : Ctl(Of ComboBox)(Form, "COM_PERIOD").SelectedIndex = 0 : Ctl(Of TextBox)(Form, "T_NUM_DAY").Text = "30" : Ctl(Of TextBox)(Form, "T_NUM_TERM").Text = "3"
        End Select
    End Sub

    <Theory>
    <InlineData("M_SCH_CLASS", "sch_class", "Classroom")>
    <InlineData("M_SCH_GRADE", "sch_grade", "Grade")>
    <InlineData("M_SCH_PROG_TYPE", "sch_prog_type", "Program Type")>
    <InlineData("M_SCH_SESSION", "sch_sess", "Session")>
    <InlineData("M_SCH_TERM", "sch_term", "School Term")>
    <InlineData("M_SCH_TERM_TYPE", "sch_term_type", "School Term Type")>
    Public Sub RecordsAreAddedAndAnEmptyNameOrAnExistingCodeIsRefused(ByVal Item As String, ByVal Table As String, ByVal Noun As String)
        Ui.Run(Sub()
                   ' With empty Columns and Values, Table is only emptied, so both saves insert
                   ' new codes.
                   Seed(Table, "", "")
                   Dim Form = MtListTests.Open(Item)
                   Fill(Form, "A1", "Alpha")
                   Assert.Equal({"The " & Noun & ": 'A1' is saved successfully."}, Act(MtListTests.Menu(Form, "M_SAVE")))
                   Fill(Form, "B1", "Beta")
                   Act(MtListTests.Menu(Form, "M_SAVE"))
                   Assert.Equal({"A1", "B1"}, MtListTests.Codes(Form))
                   ' A blank name is refused with the generic required-information message.
                   Fill(Form, "C1", "")
                   Assert.Equal({"Please fill in the required information."}, Act(MtListTests.Menu(Form, "M_SAVE")))
                   ' An existing code is refused even with a different name; only the message's
                   ' ending is checked.
                   Fill(Form, "A1", "Other")
                   Assert.EndsWith("already existed.", Assert.Single(Act(MtListTests.Menu(Form, "M_SAVE"))))
                   ' A new code with an existing name is also refused, and the focus goes to the
                   ' name box.
                   Fill(Form, "D1", "Alpha")
                   Assert.EndsWith(" Name: 'Alpha' is already existed.", Assert.Single(Act(MtListTests.Menu(Form, "M_SAVE"))))
                   Assert.True(Ctl(Of TextBox)(Form, "T_NAME").Focused)
                   ' Only the two accepted records are stored, each with var_create equal to
                   ' CustomModule.UID.
                   Assert.Equal({"A1 Alpha " & CustomClass.CustomModule.UID, "B1 Beta " & CustomClass.CustomModule.UID}, Query("SELECT CONCAT_WS(' ', var_id, var_name, var_create) FROM " & Table & " ORDER BY var_id").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
               End Sub)
    End Sub

    <Theory>
    <InlineData("M_SCH_CLASS", "sch_class", "classroom", "Classroom")>
    <InlineData("M_SCH_GRADE", "sch_grade", "grade", "Grade")>
    <InlineData("M_SCH_PROG_TYPE", "sch_prog_type", "program type", "Program Type")>
    <InlineData("M_SCH_SESSION", "sch_sess", "session", "Session")>
    <InlineData("M_SCH_TERM", "sch_term", "school term", "Term")>
    <InlineData("M_SCH_TERM_TYPE", "sch_term_type", "term type", "Term Type")>
    Public Sub AGridEditIsSavedARowIsDuplicatedAndDeletedAfterTheConfirmation(ByVal Item As String, ByVal Table As String, ByVal Updated As String, ByVal Deleted As String)
        Ui.Run(Sub()
                   SeedRows(Table, "SELECT 'A1' AS Code, 'Alpha' AS Name UNION SELECT 'B1', 'Beta'")
                   Dim Form = MtListTests.Open(Item)
                   Dim DGV = MtListTests.Grid(Form)
                   ' Cells(1) is the name column: the edit comes back as var_name below.
                   DGV.Rows(1).Cells(1).Value = "Bravo"
                   ' The update message uses the row's lower-case noun, which differs from the
                   ' save noun, e.g. "school term" against "School Term".
                   Assert.Equal({"The " & Updated & ": 'B1' is updated successfully."}, Act(MtListTests.Menu(Form, "M_SAVE")))
                   Assert.Equal("Bravo", Query("SELECT var_name FROM " & Table & " WHERE var_id = 'B1'").Rows(0)(0))
                   DGV.CurrentCell = DGV.Rows(0).Cells(1)
                   ' Duplicating the current row A1 copies its code and name into the entry boxes.
                   Act(MtListTests.Menu(Form, "M_DUP"))
                   Assert.Equal({"A1", "Alpha"}, {Ctl(Of TextBox)(Form, "T_ID").Text, Ctl(Of TextBox)(Form, "T_NAME").Text})
                   ' This name edit on A1 is left unsaved before the delete of B1; the final save
                   ' picks it up.
                   DGV.Rows(0).Cells(1).Value = "Able"
                   DGV.CurrentCell = DGV.Rows(1).Cells(1)
                   ' The menu is answered with "Yes", so two messages are expected: the
                   ' confirmation naming B1, then the deleted message.
                   Assert.Equal({"Do you want to delete the " & Deleted & ": 'B1'?", "The " & Deleted & ": 'B1' is deleted successfully."}, Act(MtListTests.Menu(Form, "M_DELETE"), "Yes"))
                   Assert.Equal({"A1"}, MtListTests.Codes(Form))
                   ' The grid edit still pending when another row is deleted is saved next.
                   Assert.Equal({"The " & Updated & ": 'A1' is updated successfully."}, Act(MtListTests.Menu(Form, "M_SAVE")))
               End Sub)
    End Sub

    <Theory>
    <InlineData("M_SCH_CLASS", "sch_class")>
    <InlineData("M_SCH_GRADE", "sch_grade")>
    <InlineData("M_SCH_PROG_TYPE", "sch_prog_type")>
    <InlineData("M_SCH_SESSION", "sch_sess")>
    <InlineData("M_SCH_TERM", "sch_term")>
    <InlineData("M_SCH_TERM_TYPE", "sch_term_type")>
    Public Sub ThePagerMovesAndEnterSearchesByTheTypedCode(ByVal Item As String, ByVal Table As String)
        Ui.Run(Sub()
                   ' seq_1_to_120 is a MariaDB sequence table, and LPAD pads to three digits,
                   ' giving codes U001 to U120.
                   SeedRows(Table, "SELECT CONCAT('U', LPAD(seq, 3, '0')) AS Code, 'Unit' AS Name FROM seq_1_to_120")
                   Dim Form = MtListTests.Open(Item)
                   Dim Page = MtListTests.Menu(Form, "T_Page")
                   MtListTests.Menu(Form, "B_N").PerformClick()
                   ' Page 2 starting at U051 means 50 rows per page. Of 120 rows, the last page,
                   ' 3, holds 20.
                   Assert.Equal({"2", "U051"}, {Page.Text, MtListTests.Codes(Form)(0)})
                   MtListTests.Menu(Form, "B_L").PerformClick()
                   Assert.Equal({"3", "20"}, {Page.Text, CStr(MtListTests.Grid(Form).RowCount)})
                   MtListTests.Menu(Form, "B_F").PerformClick()
                   Assert.Equal("1", Page.Text)
                   Ctl(Of TextBox)(Form, "T_ID").Text = "U11"
                   ' "U11" is matched as a prefix: U110 to U119 give 10 rows. U011 does not start
                   ' with it.
                   Raise(Ctl(Of TextBox)(Form, "T_ID"), "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Return)))
                   Assert.Equal(10, MtListTests.Grid(Form).RowCount)
                   ' The pager keeps the search, also after another list was opened.
                   Ctl(Of TextBox)(Form, "T_ID").Text = "U0"
                   Raise(Ctl(Of TextBox)(Form, "T_ID"), "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Return)))
                   MtListTests.Open("M_MT_UOM")
                   MtListTests.Menu(Form, "B_N").PerformClick()
                   ' "U0" matches U001 to U099, 99 rows. Page 2 of that search runs from U051 to
                   ' U099, even with the UOM list opened in between.
                   Assert.Equal({"U051", "U099"}, {MtListTests.Codes(Form)(0), MtListTests.Codes(Form).Last})
               End Sub)
    End Sub

    <Theory>
    <InlineData("M_SCH_CLASS", "sch_class")>
    <InlineData("M_SCH_GRADE", "sch_grade")>
    <InlineData("M_SCH_PROG_TYPE", "sch_prog_type")>
    <InlineData("M_SCH_SESSION", "sch_sess")>
    <InlineData("M_SCH_TERM", "sch_term")>
    <InlineData("M_SCH_TERM_TYPE", "sch_term_type")>
    Public Sub RecordsAreExportedImportedBackAndAFileIsAttached(ByVal Item As String, ByVal Table As String)
        Ui.Run(Sub()
                   SeedRows(Table, "SELECT 'A1' AS Code, 'Alpha' AS Name UNION SELECT 'B1', 'Beta'")
                   Dim Form = MtListTests.Open(Item)
                   ' A new GUID name gives each run its own export file in the temp folder.
                   Dim File = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".xlsx")
                   Assert.Equal({"The export is completed."}, Act(MtListTests.Menu(Form, "M_EXPORT"), File:=File))
                   CopyThirdRow(File, "C1", "Gamma")
                   ' Skip(2) passes over var_id and var_name, taking up to eight further columns
                   ' as text; a NULL becomes "" through ToString. The imported C1 is expected to
                   ' carry the same values as B1.
                   Dim Before = Query("SELECT * FROM " & Table & " WHERE var_id = 'B1'").Rows(0).ItemArray.Skip(2).Take(8).Select(Function(v) CStr(v.ToString)).ToArray
                   Assert.Equal({"The import is completed."}, Act(MtListTests.Menu(Form, "M_IMPORT"), File:=File))
                   Assert.Equal({"A1", "B1", "C1"}, MtListTests.Codes(Form))
                   Assert.Equal(Before, Query("SELECT * FROM " & Table & " WHERE var_id = 'C1'").Rows(0).ItemArray.Skip(2).Take(8).Select(Function(v) CStr(v.ToString)).ToArray)

                   Dim Folder = IO.Path.Combine(CustomClass.CustomModule.AttachFolder, Form.Name, "A1")
                   ' The attachment folder for record A1 is removed first, so the count below
                   ' starts from zero.
                   If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
                   Dim Doc = IO.Path.Combine(IO.Path.GetTempPath, "plan.txt")
                   IO.File.WriteAllText(Doc, "plan")
                   MtListTests.Grid(Form).CurrentCell = MtListTests.Grid(Form).Rows(0).Cells(1)
                   Attach(MtListTests.Menu(Form, "M_ATTACH"), Doc)
                   ' The menu text shows the count of attachments for the selected row A1.
                   Assert.Equal("Attachments (1)", MtListTests.Menu(Form, "M_ATTACH").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub AClassroomsProgramTypeGradeAndSessionArePickedThroughTheirLookups()
        Ui.Run(Sub()
                   Seed("sch_class", "", "")
                   ' G2 is added under program type XX beside the seeded G1. The test expects G1
                   ' to be filled in.
                   Query("INSERT INTO sch_grade (var_id, var_name, var_prog_type) VALUES ('G2', 'Grade 2', 'XX')")
                   Dim Form = MtListTests.Open("M_SCH_CLASS")
                   Dim Pick = Answering(Sub(W)
                                            Dim List = TryCast(W, CustomClass.DIALOG)
                                            ' Empty lists are left unanswered, and only a list
                                            ' with rows gets OK.
                                            If List IsNot Nothing AndAlso List.dgv.RowCount > 0 Then List.B_OK.PerformClick()
                                        End Sub)
                   DirectCast(Form.Controls.Find("B_PROG_TYPE", True)(0), Button).PerformClick()
                   ' The picker is stopped before the Enter presses, so the grade and session are
                   ' filled without this handler answering a dialog.
                   Pick.Stop()
                   Assert.Equal("PT", Ctl(Of TextBox)(Form, "T_PROG_TYPE").Text)
                   For Each Box In {"T_GRADE", "T_SESSION"}
                       Raise(Ctl(Of TextBox)(Form, Box), "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Return)))
                   Next
                   Assert.Equal({"G1", "S1"}, {Ctl(Of TextBox)(Form, "T_GRADE").Text, Ctl(Of TextBox)(Form, "T_SESSION").Text})
               End Sub)
    End Sub

    ''' <summary>Clicks Button and picks the row of Code in the list it opens.</summary>
    Private Shared Sub PickWith(ByVal Button As Control, ByVal Code As String)
        Dim Pick = Answering(Sub(W)
                                 Dim List = TryCast(W, CustomClass.DIALOG)
                                 ' Windows that are not a DIALOG, and lists with no rows, are
                                 ' ignored. First throws when no row's first cell equals Code.
                                 If List Is Nothing OrElse List.dgv.RowCount = 0 Then Exit Sub
                                 List.dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = Code).Selected = True
                                 List.B_OK.PerformClick()
                             End Sub)
        ' A Button is clicked. Any other control, such as the grid, gets F5 as a key-down instead.
        If TypeOf Button Is Button Then DirectCast(Button, Button).PerformClick() Else Raise(Button, "OnKeyDown", New KeyEventArgs(Keys.F5))
        Pick.Stop()
    End Sub

    <Fact>
    Public Sub ItemPricesAreEnteredPerTermSavedAndLoadedBack()
        Ui.Run(Sub()
                   Seed("sch_class", "", "")
                   Query("DELETE FROM dorvolio_mt_ite_pri; DELETE FROM dorvolio_mt_ite; DELETE FROM dorvolio_mt_ite_uom; DELETE FROM dorvolio_mt_pri_cod;
                          INSERT INTO dorvolio_mt_pri_cod (var_id, var_name) VALUES ('RETAIL', 'Retail');
                          INSERT INTO dorvolio_mt_ite (var_id, var_name, tin_sch_item) VALUES ('FEE', 'Tuition fee', 1), ('BOOK', 'Book', 1);
                          INSERT INTO dorvolio_mt_ite_uom (var_id, var_uomid, tin_def) VALUES ('FEE', 'MONTH', 1), ('BOOK', 'PCS', 1)")
                   Dim Form = DirectCast(MtListTests.Open("M_SCH_ITE_PRI"), SCHOOL.SCH_ITE_PRI)
                   ' The currency box is expected to hold USD before anything is picked.
                   Assert.Equal("USD", Form.T_CUR.Text)
                   PickWith(Form.B_PRI_CODE, "RETAIL")
                   PickWith(Form.B_PRO_TYPE, "PT")
                   ' Three term columns are expected after PT is picked; its term type TT was
                   ' seeded with int_term 3.
                   Assert.Equal({"Item ID", "Item Name", "UOM Code", "Grade", "Session", "1Term", "2Term", "3Term"}, Form.DGV.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name).ToArray)
                   Assert.All(Form.DGV.Columns.Cast(Of DataGridViewColumn), Sub(c) Assert.True(c.Width >= 60, c.Name))
                   For Each Item In {"FEE", "BOOK"}
                       ' Rows.Add returns the new row's index. Its first cell becomes current, so
                       ' the F5 pick fills that row.
                       Form.DGV.CurrentCell = Form.DGV.Rows(Form.DGV.Rows.Add()).Cells(0)
                       PickWith(Form.DGV, Item)
                   Next
                   ' Each item comes with its name and its UOM, the one seeded with tin_def 1.
                   Assert.Equal({"FEE Tuition fee MONTH", "BOOK Book PCS"}, Form.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value & " " & r.Cells(1).Value & " " & r.Cells(2).Value).ToArray)
                   Form.DGV.Rows(0).Cells("Grade").Value = "G1"
                   For t As Integer = 1 To 3
                       ' FEE gets 100, 200 and 300 for terms 1 to 3; BOOK gets 5 in each.
                       Form.DGV.Rows(0).Cells(t & "Term").Value = 100 * t : Form.DGV.Rows(1).Cells(t & "Term").Value = 5
                   Next
                   Assert.Equal({"The item pricing: 'Item Pricing: USD, RETAIL, PT' is saved successfully."}, Act(Form.M_SAVE))
                   ' Two items times three terms give the 6 stored price rows.
                   Assert.Equal(6, Query("SELECT * FROM dorvolio_mt_ite_pri WHERE var_cur = 'USD' AND var_pricecode = 'RETAIL' AND var_prog_type = 'PT'").Rows.Count)
                   Assert.Equal("300", CStr(Query("SELECT dou_price FROM dorvolio_mt_ite_pri WHERE var_id = 'FEE' AND int_term = 3 AND var_grade = 'G1'").Rows(0)(0)))
                   Form.DGV.Rows.Clear()
                   PickWith(Form.B_PRO_TYPE, "PT")
                   ' Picking PT again reloads the saved prices into the cleared grid. The join
                   ' skips cell 4, the session. BOOK's grade was never set, so its empty value
                   ' leaves the double space in "BOOK PCS  5 5 5".
                   Assert.Equal({"FEE MONTH G1 100 200 300", "BOOK PCS  5 5 5"}, Form.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join(" ", r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(5).Value, r.Cells(6).Value, r.Cells(7).Value)).ToArray)
               End Sub)
    End Sub
End Class
