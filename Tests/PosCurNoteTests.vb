Imports POS

''' <summary>POS Currency Notes, opened from the main window's menu as a user opens it.</summary>
Public Class PosCurNoteTests
    ''' <summary>
    ''' Each call builds its own main window and opens the form through its menu item. Last picks
    ''' the form that click added, and it throws if the click opened no POS_CUR_NOTE child.
    ''' </summary>
    Private Shared Function Open() As POS_CUR_NOTE
        Dim Main As New DORVOLIO.FRM_MAIN
        Main.Show()
        Main.M_POS_CUR_NOTE.PerformClick()
        Return Main.MdiChildren.OfType(Of POS_CUR_NOTE).Last
    End Function

    Private Shared Sub AddNote(ByVal Form As POS_CUR_NOTE, ByVal Name As String, ByVal Currency As String, ByVal Conversion As Double)
        ' The five values fill the grid's columns in order. The first test reads this row back
        ' with var_desc "Ten note" for Name "Ten" and tin_inactive 0 for the False.
        Form.DGV.Rows.Add(Name, Name & " note", Currency, Conversion, False)
    End Sub

    ''' <summary>Saves the grid, answering its messages with OK; returns what they said.</summary>
    Private Shared Function Save(ByVal Form As POS_CUR_NOTE) As List(Of String)
        ' The handler records and answers with OK only the windows for which MessageText gives a
        ' text. Any other window it is handed is left alone.
        Dim Messages As New List(Of String)
        Dim Timer = Answering(Sub(Box)
                                  If MessageText(Box) IsNot Nothing Then Messages.Add(MessageText(Box)) : Click(Box, "OK")
                              End Sub)
        Form.MAIN.Items("M_SAVE").PerformClick()
        ' The answering is stopped once the save click returns, so the test's later dialogs are
        ' not answered with OK by this handler.
        Timer.Stop()
        Return Messages
    End Function

    <Fact>
    Public Sub NotesSavedFromTheGridAreRowsAfterReopening()
        Ui.Run(Sub()
                   ' The table is emptied first, so the row count of 2 and the id checked below
                   ' depend only on what this test saves.
                   Query("DELETE FROM pos_cur_note")
                   Dim Form = Open()
                   AddNote(Form, "Hundred", "USD", 100)
                   ' The lower-case code and the fractional conversion are deliberate: the stored
                   ' row keeps "eur" as typed, and 10.004 comes back as "10".
                   AddNote(Form, "Ten", "eur", 10.004)
                   Assert.Equal({"Saved successfully."}, Save(Form))
                   ' Ordering by dou_conv puts Ten (10) before Hundred (100). That makes row 0 the
                   ' Ten note, expected with int_id 2 as the second row added.
                   Dim Rows = Query("SELECT int_id, var_cur, var_name, var_desc, dou_conv, tin_inactive FROM pos_cur_note ORDER BY dou_conv")
                   Assert.Equal(2, Rows.Rows.Count)
                   Dim Ten = Rows.Rows(0)
                   Assert.Equal({"2", "eur", "Ten", "Ten note", "10", "0"}, Ten.ItemArray.Select(Function(v) CStr(v)).ToArray)
                   Form.Close()
                   Dim Again = Open()
                   ' The grid's new-row placeholder is filtered out, so only the two stored notes
                   ' are compared, eur before USD.
                   Assert.Equal({"eur", "USD"}, Again.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("Currency Code").Value)).ToArray)
                   Assert.Equal(100.0, CDbl(Again.DGV.Rows(1).Cells("Notes Conversion").Value))
                   ' A save that the table refuses keeps the stored list.
                   Again.DGV.Rows(0).Cells("Notes Name").Value = New String("x"c, 101)
                   ' The messages are joined into one string, so the check passes whichever
                   ' message carries the table's "Data too long" text.
                   Assert.Contains("Data too long", String.Join("", Save(Again)))
                   Assert.Equal({"Hundred", "Ten"}, Ui.Rows("SELECT var_name FROM pos_cur_note ORDER BY var_name"))
               End Sub)
    End Sub

    <Fact>
    Public Sub AnUnknownCurrencyOrASecondNoteOfTheSameCurrencyAndConversionIsRefused()
        Ui.Run(Sub()
                   Query("DELETE FROM pos_cur_note")
                   Dim Form = Open()
                   AddNote(Form, "Odd", "XXX", 5)
                   ' An unknown code stops the save with one message and moves the current cell to
                   ' the Currency Code column of the offending row.
                   Assert.Equal({"Currency does not exist!"}, Save(Form))
                   Assert.Equal("Currency Code", Form.DGV.CurrentCell.OwningColumn.Name)
                   Form.DGV.Rows(0).Cells("Currency Code").Value = "USD"
                   ' "usd" with 5.001 counts as the same line as row 0's USD with 5. The message
                   ' shows both in stored form, 'USD' and '5', and the current cell moves to row
                   ' 1, the second of the pair.
                   AddNote(Form, "Five", "usd", 5.001)
                   Assert.Equal({"Duplicate Line:'USD' - '5'"}, Save(Form))
                   Assert.Equal(1, Form.DGV.CurrentCell.RowIndex)
                   ' Neither refused save writes anything, not even the rows that passed the
                   ' checks.
                   Assert.Equal(0, Query("SELECT * FROM pos_cur_note").Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub SavingIsRefusedWhenTheUsersRoleLacksTheRight()
        Ui.Run(Sub()
                   ' Clearing tin_per5 for this form's permission row is what makes the save
                   ' refused. The Finally puts it back to 1 even when an assertion fails, so other
                   ' tests keep the right.
                   Query("DELETE FROM pos_cur_note; UPDATE dorvolio_user_per_frm SET tin_per5 = 0 WHERE var_modid = 'POS_CUR_NOTE'")
                   Try
                       Dim Form = Open()
                       AddNote(Form, "Hundred", "USD", 100)
                       Assert.Equal({"You have no permission to Save in POS_CUR_NOTE."}, Save(Form))
                       Assert.Equal(0, Query("SELECT * FROM pos_cur_note").Rows.Count)
                   Finally
                       Query("UPDATE dorvolio_user_per_frm SET tin_per5 = 1 WHERE var_modid = 'POS_CUR_NOTE'")
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub TheCurrencyPickersFillTheCell()
        Ui.Run(Sub()
                   Dim Form = Open()
                   AddNote(Form, "Euro", "eu", 1)
                   ' The grid button (F5) opens the search dialog; OK takes its selected row.
                   Form.DGV.CurrentCell = Form.DGV.Rows(0).Cells("Currency Code")
                   Dim Timer = Answering(Sub(Box)
                                             If TypeOf Box Is CustomClass.DIALOG Then
                                                 Dim Lookup = DirectCast(Box, CustomClass.DIALOG)
                                                 ' For the typed "eu", the search dialog is expected
                                                 ' to list exactly one row, EUR. OK then writes that
                                                 ' code into the cell in upper case.
                                                 Assert.Equal({"EUR"}, Lookup.dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray)
                                                 Lookup.B_OK.PerformClick()
                                             End If
                                         End Sub)
                   Form.DGV.att_Button.PerformClick()
                   Timer.Stop()
                   Assert.Equal("EUR", Form.DGV.Rows(0).Cells("Currency Code").Value)
                   ' F12 while typing lists the matches under the cell; a single match is taken.
                   AddNote(Form, "Dollar", "", 1)
                   Form.DGV.CurrentCell = Form.DGV.Rows(1).Cells("Currency Code")
                   Form.DGV.BeginEdit(True)
                   Form.DGV.EditingControl.Text = "dollar"
                   ' The typed text is "dollar" and the expected pick is USD, so the match is not
                   ' made on the code alone.
                   Form.OnKeyDownCell(Form.DGV.EditingControl, New KeyEventArgs(Keys.F12))
                   Pump()
                   Assert.Equal("USD", Form.DGV.Rows(1).Cells("Currency Code").Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingWithUnsavedEditsAsksToSave()
        Ui.Run(Sub()
                   Dim Form = Open()
                   ' The row is added and edited in code without saving, which leaves the form
                   ' with unsaved edits when it is closed.
                   Form.DGV.Rows.Add()
                   Form.DGV.Rows(0).Cells("Notes Name").Value = "Changed"
                   Dim Asked As String = Nothing
                   Dim Timer = Answering(Sub(Box)
                                             ' Answering the prompt with Cancel is what must keep
                                             ' the form open; the IsDisposed check below depends
                                             ' on it.
                                             If MessageText(Box) IsNot Nothing Then Asked = MessageText(Box) : Click(Box, "Cancel")
                                         End Sub)
                   Form.Close()
                   ' Pump runs while the answering is still active, so the prompt raised by Close
                   ' is caught before Timer.Stop.
                   Pump()
                   Timer.Stop()
                   Assert.Equal("Do you want to save your changes?", Asked)
                   Assert.False(Form.IsDisposed)
               End Sub)
    End Sub
End Class
