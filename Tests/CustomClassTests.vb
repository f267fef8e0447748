Imports CustomClass

''' <summary>The discount dialog, the calendar cell and the checked combo box of CustomClass.</summary>
Public Class CustomClassTests
    ''' <summary>
    ''' A percentage gives the amount and an amount gives the percentage of the subtotal; OK is
    ''' refused above 100 % and below 0 %.
    ''' </summary>
    <Fact>
    Public Sub DiscountDialogConvertsBetweenPercentAndAmountAndRefusesOutOfRange()
        Ui.Run(Sub()
                   Dim Messages As New List(Of String)
                   Dim Disc As New SYS_DISC
                   ' Param holds a grid, the subtotal 1250 and two further numbers. The subtotal
                   ' is what T_SUB shows as 1,250.00, and both conversions are taken against it.
                   Disc.Param.AddRange({New CustomDataGridView, 1250.0, 2, 5})
                   ' Collects the refusal messages and confirms each with OK, so the modal dialog
                   ' can carry on after every refused click.
                   Dim Timer = Answering(Sub(Form)
                                             If MessageText(Form) IsNot Nothing Then Messages.Add(MessageText(Form)) : Click(Form, "OK")
                                         End Sub)
                   Dim Result As DialogResult
                   ' The modal dialog is driven from a timer, because ShowDialog does not return
                   ' until the dialog closes.
                   Dim Steps = Answering(Sub(Form)
                                             ' Result serves as a run-once guard. It stays None
                                             ' until the final step sets Retry, so every later
                                             ' tick returns at once.
                                             If Form IsNot Disc OrElse Result <> DialogResult.None Then Return
                                             Assert.Equal("1,250.00", Disc.Controls.Find("T_SUB", True)(0).Text)
                                             ' 10 % of 1,250 is 125, shown with two decimals.
                                             Disc.T_PER.Text = "10"
                                             KeyUp(Disc, Disc.T_PER)
                                             Assert.Equal("125.00", Disc.T_DOL.Text)
                                             ' 250 out of 1,250 is 20 %, shown as a whole number.
                                             Disc.T_DOL.Text = "250"
                                             KeyUp(Disc, Disc.T_DOL)
                                             Assert.Equal("20", Disc.T_PER.Text)
                                             ' 120 % is over the limit, so OK must be refused with
                                             ' the first message and the dialog stays open.
                                             Disc.T_PER.Text = "120"
                                             Disc.AcceptButton.PerformClick()
                                             Pump()
                                             ' -1 % is below zero and is refused with the second
                                             ' message.
                                             Disc.T_PER.Text = "-1"
                                             Disc.AcceptButton.PerformClick()
                                             Pump()
                                             ' 20 % is in range, so this click closes the dialog
                                             ' and ShowDialog returns OK.
                                             Disc.T_PER.Text = "20"
                                             Result = DialogResult.Retry
                                             Disc.AcceptButton.PerformClick()
                                         End Sub)
                   ' Reset before showing, so the first tick of Steps goes ahead.
                   Result = DialogResult.None
                   Dim Shown = Disc.ShowDialog()
                   Steps.Stop() : Timer.Stop()
                   Assert.Equal({"You cannot enter percentage more than 100.", "You cannot enter percentage less than 0."}, Messages)
                   Assert.Equal(DialogResult.OK, Shown)
               End Sub)
    End Sub

    ''' <summary>
    ''' Stands in for a key release in a box. KeyDownUp is called directly with the box as sender,
    ''' and D0 is passed as the key.
    ''' </summary>
    Private Sub KeyUp(ByVal Disc As SYS_DISC, ByVal Box As TextBox)
        Disc.KeyDownUp(Box, New KeyEventArgs(Keys.D0))
    End Sub

    ''' <summary>A date column's cell is edited with the calendar: the date picked is the cell's value.</summary>
    <Fact>
    Public Sub CalendarCellTakesTheDatePicked()
        Ui.Run(Sub()
                   Dim Host As New Form
                   Dim Grid As New DataGridView With {.Dock = DockStyle.Fill}
                   Host.Controls.Add(Grid)
                   ' ValueType DateTime lets the cell hold a date value that the calendar editor
                   ' takes up.
                   Grid.Columns.Add(New CalendarColumn With {.Name = "Start", .ValueType = GetType(DateTime)})
                   Grid.Rows.Add(New DateTime(2026, 1, 5))
                   Host.Show()
                   Grid.CurrentCell = Grid.Rows(0).Cells(0)
                   ' BeginEdit returns True only if editing actually started, which is needed for
                   ' EditingControl to be the picker.
                   Assert.True(Grid.BeginEdit(True))
                   Dim Picker = DirectCast(Grid.EditingControl, DateTimePicker)
                   ' The picker opens on the cell's current date.
                   Assert.Equal(New DateTime(2026, 1, 5), Picker.Value.Date)
                   Picker.Value = New DateTime(2026, 3, 9)
                   ' EndEdit commits the picker's value back into the cell.
                   Grid.EndEdit()
                   Assert.Equal(New DateTime(2026, 3, 9), CDate(Grid.Rows(0).Cells(0).Value).Date)
               End Sub)
    End Sub

    ''' <summary>Choosing an item ticks it, choosing it again unticks it; the box shows the ticked items.</summary>
    <Fact>
    Public Sub CheckedComboBoxTicksTheItemsChosen()
        Ui.Run(Sub()
                   Dim Host As New Form
                   Dim Combo As New CheckedComboBox
                   Combo.Items.AddRange({"USD", "EUR", "KHR"})
                   Host.Controls.Add(Combo)
                   Host.Show()
                   ' The sequence ticks USD, ticks KHR, unticks USD and ticks EUR. That leaves KHR
                   ' and then EUR, in the order they were ticked.
                   For Each i In {0, 2, 0, 1}
                       Combo.SelectedIndex = i
                       ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so
                       ' the protected OnSelectionChangeCommitted is invoked through reflection,
                       ' as a user's choice would invoke it.
                       Combo.GetType.GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Combo, {EventArgs.Empty})
                   Next
                   Assert.Equal({"KHR", "EUR"}, Combo.CheckedItems.Cast(Of String).ToArray)
               End Sub)
    End Sub
End Class
