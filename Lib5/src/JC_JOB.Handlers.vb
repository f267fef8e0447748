' When Enter is pressed in T_ID or T_CUS, a SHOW form is embedded as a child lookup panel just
' below that box. The panel is filled by a stored procedure chosen for that box, and its grid and
' add button are wired back to handlers on this form. The shared CTRL field records which box
' opened the panel, and the row-pick, add-new and closing handlers all branch on it. Picking a row
' either loads the chosen job through ARR_INDEX and B_N, or copies the customer code and name into
' the customer boxes. The link labels open a modal JC_JPL_HIS dialog parameterised by job id,
' section and view.
Imports CustomClass

Partial Public Class JC_JOB
    Inherits System.Windows.Forms.Form

    Public WithEvents B_N As Button

    Enum CTRL_KEYPRESS
        T_ID
        T_CUS
    End Enum
    ''' <summary>
    ''' Records which text box opened the current lookup panel. It is set in MyShow_KeyPress before
    ''' the panel is shown, and is T_ID by default until a lookup runs.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    Public Sub MyShow_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress, T_CUS.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                ' The panel sits under the sender and stretches to D_DATE's right edge. For
                ' example, a sender with Left 120 and D_DATE.Right 520 gives a 400-wide panel at x
                ' 120, starting one pixel above the sender's bottom so it overlaps the border.
                Dim XX As Integer = sender.Left

                Dim Temp_Form As New SHOW
                ' TopLevel must be False so the form can be added to this form's Controls as a
                ' child.
                Temp_Form.TopLevel = False
                Temp_Form.Pro_TextBox = sender
                Temp_Form.Anchor = AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                Temp_Form.Location = New Point(XX, sender.Bottom - 1)
                Temp_Form.Width = D_DATE.Right - XX


                ' The grid is found by the name "dgv" inside the panel, so the double-click, Enter
                ' key and add-button events route back to this form.
                Dim Temp_GridView = TryCast(Temp_Form.Controls.Item("dgv"), CustomClass.CustomDataGridView)
                AddHandler Temp_Form.FormClosing, AddressOf Temp_Form_Closing
                AddHandler Temp_GridView.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler Temp_GridView.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler Temp_Form.B_ADD.Click, AddressOf Temp_AddNew


                ' Each box uses its own procedure and its own trimmed text as the filter. Only the
                ' customer lookup enables adding new records and passes "TRUE" as a second
                ' parameter.
                If sender Is T_ID Then
                    CTRL = CTRL_KEYPRESS.T_ID
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB"
                    Temp_Form.Pro_Param.Add(T_ID.Text.Trim)

                ElseIf sender Is T_CUS Then
                    CTRL = CTRL_KEYPRESS.T_CUS
                    Temp_Form.Pro_AddNew = True
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                    Temp_Form.Pro_Param.Add(T_CUS.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")

                End If

                ' Other handlers locate the panel through Controls.Item("SHOW"), so it has to live
                ' in this form's Controls.
                Controls.Add(Temp_Form)
                Temp_Form.BringToFront()
                Temp_Form.Show()
                Temp_Form.DGV.Focus()
                ' With no rows, the panel closes and a warning is shown. With exactly one row, it
                ' is taken at once as if double-clicked. With more rows, the panel stays open for
                ' the user to choose.
                Select Case Temp_Form.DGV.RowCount
                    Case 0
                        Temp_Form.Close()
                        Loading_Message(MSG_TYPE.WARNNING, MSG_KEY.WARNNING_DATAGRID)

                    Case 1
                        DoubleClick_KeyPress(Temp_GridView)
                End Select

            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERRORX, MSG_KEY.ERRORX, ex.Message)
        End Try
    End Sub

    Public Sub Temp_AddNew(sender As Object, e As EventArgs)
        ' The panel is closed and the form repainted before the add flow starts. Only a T_CUS
        ' lookup has an add action.
        Dim Temp_Form = TryCast(Me.Controls.Item("SHOW"), Form)
        Temp_Form.Close()

        Refresh()


        Select Case CTRL
            Case CTRL_KEYPRESS.T_CUS
                MyAddNewCustomer()
        End Select
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Clicks on header cells report an index of -1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode


            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Focus returns to the box that opened the panel, so typing can continue there.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)

        Select Case CTRL

            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CUS
                T_CUS.Focus()


            Case Else
                DGV.Focus()
                DGV.Select()

        End Select
    End Sub
    Public Sub DoubleClick_KeyPress(sender As Object)

        Dim Temp_Form = TryCast(Me.Controls.Item("SHOW"), Form)
        Dim Temp_GridView = TryCast(sender, CustomClass.CustomDataGridView)

        ' Only the first selected row is used. With no selection nothing happens and the panel
        ' stays open.
        If Temp_GridView.SelectedRows.Count > 0 Then

            Dim Temp_Row = Temp_GridView.SelectedRows.Item(0)

            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' The job id in the first cell is converted by INDEX_NUM and stored in
                    ' ARR_INDEX(39), after which B_N's click is raised.
                    ARR_INDEX(39) = INDEX_NUM("dorvolio_jc_job", Temp_Row.Cells(0).Value, "")
                    B_N.PerformClick()

                    Temp_Form.Close()
                Case CTRL_KEYPRESS.T_CUS
                    ' The first two cells supply the customer code and name.
                    T_CUS.Text = Temp_Row.Cells(0).Value
                    T_CUS_NAME.Text = Temp_Row.Cells(1).Value
                    Temp_Form.Close()


            End Select

        End If
    End Sub


    Private WithEvents TXT_GRID As TextBox

    Public Sub MyLabel_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles _
       L_BILLABLE_ITE.LinkClicked, L_ACTUAL_TOTAL.LinkClicked, L_ACTUAL_ACC.LinkClicked, L_ACTUAL_ITE.LinkClicked,
       L_BUDGET_TEXT.LinkClicked, L_ACTUAL_TEXT.LinkClicked, L_BILLABLE_TEXT.LinkClicked, L_INVOICE_TEXT.LinkClicked,
       L_BUDGET_ITE.LinkClicked, L_BUDGET_ACC.LinkClicked, L_BUDGET_TOTAL.LinkClicked, L_BILLABLE_ACC.LinkClicked,
       L_BILLABLE_TOTAL.LinkClicked, L_INVOICE_ITE.LinkClicked, L_INVOICE_ACC.LinkClicked, L_INVOICE_TOTAL.LinkClicked
        Dim A As New JC_JPL_HIS
        ' Parameters go in the order job id, section key, view. For example, L_BUDGET_ACC adds the
        ' T_ID text, then "JC-JOB-BUDGET", then "Account".
        A.Param.Add(T_ID.Text.Trim)
        If sender Is L_BUDGET_ITE Then
            A.Param.Add("JC-JOB-BUDGET")
            A.Param.Add("Item")

        ElseIf sender Is L_BUDGET_ACC Then
            A.Param.Add("JC-JOB-BUDGET")
            A.Param.Add("Account")

        ElseIf sender Is L_BUDGET_TEXT Then
            A.Param.Add("JC-JOB-BUDGET")
            A.Param.Add("Text")

        ElseIf sender Is L_BUDGET_TOTAL Then
            A.Param.Add("JC-JOB-BUDGET")
            A.Param.Add("Total")
        ElseIf sender Is L_BILLABLE_ITE Then
            A.Param.Add("JC-JOB-BILLABLE")
            A.Param.Add("Item")

        ElseIf sender Is L_BILLABLE_ACC Then
            A.Param.Add("JC-JOB-BILLABLE")
            A.Param.Add("Account")

        ElseIf sender Is L_BILLABLE_TEXT Then
            A.Param.Add("JC-JOB-BILLABLE")
            A.Param.Add("Text")

        ElseIf sender Is L_BILLABLE_TOTAL Then
            A.Param.Add("JC-JOB-BILLABLE")
            A.Param.Add("Total")
        ElseIf sender Is L_ACTUAL_ITE Then
            A.Param.Add("JC-JOB-ACTUAL")
            A.Param.Add("Item")

        ElseIf sender Is L_ACTUAL_ACC Then
            A.Param.Add("JC-JOB-ACTUAL")
            A.Param.Add("Account")

        ElseIf sender Is L_ACTUAL_TEXT Then
            A.Param.Add("JC-JOB-ACTUAL")
            A.Param.Add("Text")

        ElseIf sender Is L_ACTUAL_TOTAL Then
            A.Param.Add("JC-JOB-ACTUAL")
            A.Param.Add("Total")
        ElseIf sender Is L_INVOICE_ITE Then
            A.Param.Add("JC-JOB-INVOICE")
            A.Param.Add("Item")

        ElseIf sender Is L_INVOICE_ACC Then
            A.Param.Add("JC-JOB-INVOICE")
            A.Param.Add("Account")

        ElseIf sender Is L_INVOICE_TEXT Then
            A.Param.Add("JC-JOB-INVOICE")
            A.Param.Add("Text")

        ElseIf sender Is L_INVOICE_TOTAL Then
            A.Param.Add("JC-JOB-INVOICE")
            A.Param.Add("Total")
        End If

        ' The dialog is modal, and it is disposed only after the user closes it.
        A.ShowDialog()
        A.Dispose()
    End Sub
End Class
