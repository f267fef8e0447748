' A Windows Forms screen that edits per-term item prices for one combination of currency, price
' code and program type. The header fields are filled from modal lookup dialogs or from an inline
' lookup list opened with Enter. Choosing a program type rebuilds the grid's price columns, one
' per term, and then reloads rows through a stored procedure; choosing a price code or a currency
' only reloads. Grid cells for item, UOM, grade and session get lookups through the grid button
' (F5) or through F12, and the shared CTRL field records which target a popup pick must fill.
' Saving checks every row against the database and looks for duplicates, then replaces the
' combination's prices and appends history through the two adapters built in the constructor.
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports CustomClass.CustomModule
Public Class SCH_ITE_PRI
    ''' <summary>
    ''' Paired with Ds by index: Da(0) writes Ds.Tables(0), the price rows, and Da(1) writes
    ''' Ds.Tables(1), the history rows, when the form saves.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    ''' <summary>
    ''' Built together with Da in the constructor; its two tables are cleared and refilled as save
    ''' buffers on every save.
    ''' </summary>
    Dim Ds As DataSet

    Sub New()
        MyBase.New()
        InitializeComponent()
        '---------------------
        BTN_GRID = DGV.att_Button

        ' Fixes the first five columns at indices 0 to 4. Later code reads cells 0, 2, 3 and 4 by
        ' position and treats every column after index 4 as a term price column, so this order
        ' must not change.
        Me.DGV.GridHeader({"Item ID", "Item Name", "UOM Code", "Grade", "Session"}, {10, 25, 10, 10, 10})
        ' Item Name is read-only because it is only filled from the item lookup, never typed.
        GridCellReadOnly(True, Me.DGV, {"Item Name"})
        ' Lists the lookup columns that ButtonInGrid_Click handles; Item Name at index 1 is left
        ' out.
        Me.DGV.ShowButtonIndex = {0, 2, 3, 4}
        '---- Currency ----
        Dim Tbl As DataTable = GetTable("dorvolio_mt_cur", "var_id, var_name", , {"tin_default", "=", 1})
        ' The default currency is applied only when exactly one currency row is flagged default;
        ' zero or several rows leave both fields empty.
        If Tbl.Rows.Count = 1 Then
            Me.T_CUR.Text = Tbl(0)(0)
            Me.T_CUR_NAME.Text = Tbl(0)(1)
        End If
        ' Builds one adapter each for the price table and the history table, in that order, which
        ' is why Da(0) and Da(1) are used that way at save.
        Da = CustomModule.MySqlDataAdapter({"dorvolio_mt_ite_pri", "dorvolio_mt_ite_pri_his"}, "SCH_ITE_PRI", New String() {}, Ds)
    End Sub

    ''' <summary>
    ''' Replaces the term price columns for program type P1 and then reloads. For example, a program
    ''' type whose term type has int_term 3 gets columns "1Term", "2Term" and "3Term" at indices 5,
    ''' 6 and 7, headed "Price for 1 Term" and so on.
    ''' </summary>
    Sub MyAddMoreColumns(ByVal P1 As String)
        ' Removes every column after the five fixed ones. ToList takes a snapshot first so the
        ' live collection isn't changed while it is being enumerated, and each column's Index is
        ' read at the moment it is removed.
        Me.DGV.Columns.Cast(Of DataGridViewColumn).Where(Function(w) w.Index > 4).ToList.ForEach(Sub(r) DGV.Columns.RemoveAt(r.Index))
        ' The LEFT JOIN with COALESCE turns a program type with no matching term type into 0 terms
        ' instead of a missing value.
        Dim tbl As DataTable = GetTable("sch_prog_type T1 LEFT JOIN sch_term_type T2 ON T1.var_term_type = T2.var_id", "COALESCE(T2.int_term, 0) AS `int_term`", , {"T1.var_id", "=", P1})
        If tbl.Rows.Count > 0 Then
            Dim dgvCellStyle As New DataGridViewCellStyle
            dgvCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgvCellStyle.Format = "N2"
            ' When the program type isn't found there is no row, so no columns are added; with 0
            ' terms the loop below doesn't run. Loading still runs in both cases.
            Dim x1 As Integer = tbl(0)(0)
            For i As Integer = 1 To x1
                Dim dgvColAmount As New DataGridViewTextBoxColumn()
                dgvColAmount.Name = i & "Term"
                dgvColAmount.HeaderText = "Price for " & i & " Term"
                dgvColAmount.FillWeight = 15
                ' Typed as Double so that the "N2" format applies and a value pasted or typed into
                ' the cell is held as a number.
                dgvColAmount.ValueType = GetType(Double)
                With dgvColAmount
                    .HeaderCell.Style = dgvCellStyle
                    .DefaultCellStyle = dgvCellStyle
                End With
                Me.DGV.Columns.Add(dgvColAmount)
            Next
        End If
        Loading()
    End Sub

    ''' <summary>
    ''' Refills the grid from the procedure, keyed by the three header fields; empty fields are
    ''' passed as empty strings.
    ''' </summary>
    Sub Loading()
        Dim P1 As String = "SCH_PRO_LOAD_ITE_PRI"
        Dim dt As DataTable = GetProcedure(P1, "P1", T_CUR.Text.Trim, "P2", T_PRI_CODE.Text.Trim, "P3", T_PRO_TYPE.Text.Trim).Tables(0)
        Me.DGV.Rows.Clear()
        ' Each result row is added by position, so the procedure must return the five fixed
        ' columns followed by one price per term, in the same order as the grid's columns.
        dt.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) Me.DGV.Rows.Add(r.ItemArray))
    End Sub

    ''' <summary>
    ''' Returns a list that holds the first row of the procedure's first table, or an empty list
    ''' when it returns no rows. P3 is the item ID, and both callers pass an empty P4. Callers read
    ''' DEF_UOM from that row.
    ''' </summary>
    Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)
        Dim Myarr As New List(Of Object)
        Dim P1 As String = "DORVOLIO_PRO_LOAD_DEF_UOM"
        Dim Ds As DataSet = GetProcedure(P1, "P1", "AR-IN", "P2", "", "P3", P3, "P4", P4, "P5", T_PRI_CODE.Text.Trim, "P6", T_CUR.Text.Trim)
        If Ds.Tables(0).Rows.Count > 0 Then
            Myarr.Add(Ds.Tables(0)(0))
        End If

        Return Myarr
    End Function

    ''' <summary>
    ''' Returns True when a header field fails its check, which tells the caller to stop, and False
    ''' only when all three pass. The checks run in the order currency, price code, program type,
    ''' and each must match an active record; the first failure ends the chain.
    ''' </summary>
    Function Permission_Save() As Boolean
        '-------------------
        If InvalidTextBoxDatabase(Me.T_CUR, {"Currency"}, "dorvolio_mt_cur", "var_id", {"var_id", "=", Me.T_CUR.Text.Trim, "AND", "tin_inactive", "=", 0}) Then
            Return True
        ElseIf InvalidTextBoxDatabase(Me.T_PRI_CODE, {"Price Code"}, "dorvolio_mt_pri_cod", "var_id", {"var_id", "=", Me.T_PRI_CODE.Text.Trim, "AND", "tin_inactive", "=", 0}) Then
            Return True
        ElseIf InvalidTextBoxDatabase(Me.T_PRO_TYPE, {"Program Type"}, "sch_prog_type", "var_id", {"var_id", "=", Me.T_PRO_TYPE.Text.Trim, "AND", "tin_inactive", "=", 0}) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' BTN_GRID.Tag carries the header name of the column whose button was pressed, and the case
    ''' chosen opens the matching modal lookup. On OK, the selected row's values are copied into the
    ''' current grid row.
    ''' </summary>
    Sub ButtonInGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim DgvR As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Item ID"
                    '--------------------
                    Dim F As New DIALOG
                    With F
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(DgvR.Cells("Item ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                            DgvR.Cells("Item ID").Value = dr.Cells(0).Value
                            DgvR.Cells("Item Name").Value = dr.Cells(1).Value
                            ' Picking an item also sets its default UOM. An empty result makes
                            ' MyArr(0) throw, and the Catch below reports it.
                            Dim MyArr As List(Of Object) = MyDefUomAndPrice(DgvR.Cells("Item ID").Value, "")
                            Dim R1 As DataRow = TryCast(MyArr(0), DataRow)
                            DgvR.Cells("UOM Code").Value = R1("DEF_UOM")
                        End If
                    End With

                Case "UOM Code"
                    '------------------
                    Dim F As New DIALOG
                    With F
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        .Pro_Param.Add(DgvR.Cells("UOM Code").Value)
                        ' The UOM list is narrowed by the row's Item ID, so a UOM picked here
                        ' matches the (item, UOM) pair that the save checks.
                        .Pro_Param.Add(NullOK(DgvR.Cells("Item ID").Value))
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                            DgvR.Cells("UOM Code").Value = dr.Cells(0).Value
                        End If
                    End With

                Case "Grade"
                    '------------------
                    Dim F As New DIALOG
                    With F
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_GRADE_PROG_TYPE"
                        .Pro_Param.Add(DgvR.Cells("Grade").Value)
                        .Pro_Param.Add("TRUE")
                        ' Grades are limited to the header's program type, the same filter the
                        ' save uses for its grade check.
                        .Pro_Param.Add(T_PRO_TYPE.Text.Trim)
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                            DgvR.Cells("Grade").Value = dr.Cells(0).Value
                        End If
                    End With

                Case "Session"
                    '------------------
                    Dim F As New DIALOG
                    With F
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_SESSION"
                        .Pro_Param.Add(DgvR.Cells("Session").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                            DgvR.Cells("Session").Value = dr.Cells(0).Value
                        End If
                    End With
            End Select

            'select to gridcontrol and uced your keyboard.
            Me.DGV.Select()

        Catch ex As Exception
            MSG_TYPE.Stop_Error.Loading_Message(MSG_KEY.Message_Box, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the three header lookup buttons; the final Else branch is the currency button. A
    ''' program type pick rebuilds the term columns, which reloads by itself, while a price code or
    ''' currency pick only calls Loading.
    ''' </summary>
    Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_PRO_TYPE.Click, B_PRI_CODE.Click, B_CUR.Click
        Try
            If sender Is B_PRO_TYPE Then
                '-------------
                Dim F As New DIALOG
                With F
                    .Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
                    .Pro_Param.Add(Me.T_PRO_TYPE.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                        Me.T_PRO_TYPE.Text = dr.Cells(0).Value
                        Me.T_PRO_TYPE_NAME.Text = dr.Cells(1).Value
                        MyAddMoreColumns(dr.Cells(0).Value)
                    End If
                End With

            ElseIf sender Is B_PRI_CODE Then
                '-------------
                Dim F As New DIALOG
                With F
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                    .Pro_Param.Add(Me.T_PRI_CODE.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                        Me.T_PRI_CODE.Text = dr.Cells(0).Value
                        Me.T_PRI_CODE_NAME.Text = dr.Cells(1).Value
                        Loading()
                    End If
                End With

            Else
                '-------------
                Dim F As New DIALOG
                With F
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                    .Pro_Param.Add(Me.T_CUR.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                        Me.T_CUR.Text = dr.Cells(0).Value
                        Me.T_CUR_NAME.Text = dr.Cells(1).Value
                        Loading()
                    End If
                End With
            End If

        Catch ex As Exception
            MSG_TYPE.Stop_Error.Loading_Message(MSG_KEY.Message_Box, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Names the target that the current floating lookup will fill: three header textboxes and four
    ''' grid columns.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ITE_CODE
        T_UOM_CODE
        T_PRO_TYPE
        T_PRI_CODE
        T_GRA_CODE
        T_SES_CODE
        T_CUR
    End Enum
    ''' <summary>
    ''' A single field, so the lookup opened most recently decides where a pick is written
    ''' (DoubleClick_KeyPress) and where focus returns (Temp_Form_Closing).
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Enter in a header textbox opens a SHOW list embedded in this form, placed just below the
    ''' textbox and stretched to the grid's right edge.
    ''' </summary>
    Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_PRO_TYPE.KeyPress, T_PRI_CODE.KeyPress, T_CUR.KeyPress
        Try
            If e.KeyChar = Chr(13) Then
                Dim F1 As New SHOW
                ' A form must have TopLevel set to False before it can be added to Me.Controls as
                ' a child control.
                F1.TopLevel = False
                F1.Pro_TextBox = sender
                F1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                F1.Location = New Point(sender.Left, sender.Bottom - 1)
                F1.Width = Me.DGV.Right - sender.Left
                Dim grd As CustomDataGridView = TryCast(F1.Controls("dgv"), CustomDataGridView)
                ' The popup's grid and its closing event are wired back to this form's handlers,
                ' so a pick and the return of focus are handled here.
                AddHandler F1.FormClosing, AddressOf Temp_Form_Closing
                AddHandler grd.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler grd.KeyDown, AddressOf Temp_GridView_KeyDown
                If sender Is T_PRO_TYPE Then
                    CTRL = CTRL_KEYPRESS.T_PRO_TYPE
                    F1.Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
                    F1.Pro_Param.Add(Me.T_PRO_TYPE.Text.Trim)
                    F1.Pro_Param.Add("TRUE")
                ElseIf sender Is T_PRI_CODE Then
                    CTRL = CTRL_KEYPRESS.T_PRI_CODE
                    F1.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                    F1.Pro_Param.Add(Me.T_PRI_CODE.Text.Trim)
                    F1.Pro_Param.Add("TRUE")
                Else
                    CTRL = CTRL_KEYPRESS.T_CUR
                    F1.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                    F1.Pro_Param.Add(Me.T_CUR.Text.Trim)
                    F1.Pro_Param.Add("TRUE")
                End If
                With F1
                    Me.Controls.Add(F1)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' The row count is read after Show. With no rows the popup closes with a
                    ' warning; with exactly one row that row is applied at once, without waiting
                    ' for the user.
                    Select Case CType(.DGV, DataGridView).RowCount
                        Case 0
                            .Close()
                            MSG_TYPE.Warning.Loading_Message(MSG_KEY.Lookup_No_Record)
                        Case 1
                            '-------------- งานใน comboการFormค้นหา
                            DoubleClick_KeyPress(grd)
                    End Select
                End With
            End If
        Catch ex As Exception
            MSG_TYPE.Stop_Error.Loading_Message(MSG_KEY.Message_Box, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps TXT_GRID pointing at the grid's current editing textbox. The handler is removed before
    ''' it is added because the grid can reuse the same editing control, and without the removal
    ''' each edit would attach another KeyDown handler.
    ''' </summary>
    Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    ''' <summary>
    ''' Set from DGV.att_Button in the constructor; its Click event drives the grid lookups.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' Inside an editing cell, F5 acts like the grid button, and F12 opens an embedded lookup for
    ''' the column named by TXT_GRID.Tag.
    ''' </summary>
    Sub OnKeyDownCell(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                Me.BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim F1 As New SHOW
                F1.TopLevel = False
                F1.Pro_TextBox = TXT_GRID
                F1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                Dim grd As CustomDataGridView = TryCast(F1.Controls("dgv"), CustomDataGridView)
                AddHandler F1.FormClosing, AddressOf Temp_Form_Closing
                AddHandler grd.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler grd.KeyDown, AddressOf Temp_GridView_KeyDown
                Select Case TXT_GRID.Tag
                    Case "Item ID"
                        CTRL = CTRL_KEYPRESS.T_ITE_CODE
                        F1.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        F1.Pro_Param.Add(TXT_GRID.Text.Trim)
                        F1.Pro_Param.Add("TRUE")
                    ' The UOM lookup is narrowed by the current row's Item ID, just as in
                    ' ButtonInGrid_Click.
                    Case "UOM Code"
                        Dim DgvR As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                        CTRL = CTRL_KEYPRESS.T_UOM_CODE
                        F1.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        F1.Pro_Param.Add(TXT_GRID.Text.Trim)
                        F1.Pro_Param.Add(NullOK(DgvR.Cells("Item ID").Value))

                    Case "Grade"
                        CTRL = CTRL_KEYPRESS.T_GRA_CODE
                        F1.Pro_ProcedureName = "DORVOLIO_PRO_SCH_GRADE_PROG_TYPE"
                        F1.Pro_Param.Add(TXT_GRID.Text.Trim)
                        F1.Pro_Param.Add("TRUE")
                        F1.Pro_Param.Add(Me.T_PRO_TYPE.Text.Trim)
                    Case "Session"
                        CTRL = CTRL_KEYPRESS.T_SES_CODE
                        F1.Pro_ProcedureName = "DORVOLIO_PRO_SCH_SESSION"
                        F1.Pro_Param.Add(TXT_GRID.Text.Trim)
                        F1.Pro_Param.Add("TRUE")
                    ' Item Name has no lookup, since it is filled from the item pick.
                    Case "Item Name"
                        Exit Sub
                    ' Any other column, in practice a term price column, has no lookup, so F12
                    ' moves to the first cell of the last row instead.
                    Case Else
                        If Me.DGV.RowCount > 0 Then
                            Me.DGV.CurrentCell = Me.DGV.Rows(Me.DGV.RowCount - 1).Cells(0)
                            Exit Sub
                        End If
                End Select

                With F1
                    Me.Controls.Add(F1)
                    ' The popup is placed on whichever side of the cell has more room. With a grid
                    ' 400 high and a cell at Y 300, it fills the grid from its top down to the
                    ' cell (height 300). With a cell at Y 100 and height 22, it opens below the
                    ' cell with height 400 - 122 + 1 = 279 and its top at 121 plus the grid's top.
                    ' In both cases the width runs from the cell's left edge to the grid's right
                    ' edge.
                    Dim rec As Rectangle = Me.DGV.GetCellDisplayRectangle(Me.DGV.CurrentCell.ColumnIndex, Me.DGV.CurrentCell.RowIndex, False)
                    If rec.Y > Me.DGV.Height / 2 Then
                        .Size = New Size(Me.DGV.Width - rec.Left, rec.Y)
                        .Location = New Point(rec.X + Me.DGV.Left, 0 + Me.DGV.Top)
                    Else
                        .Size = New Size(Me.DGV.Width - rec.Left, Me.DGV.Height - rec.Bottom + 1)
                        .Location = New Point(rec.X + Me.DGV.Left, rec.Y + rec.Height - 1 + Me.DGV.Top)
                    End If
                    .BringToFront()
                    .Show()
                    .DGV.Focus()

                    Select Case CType(.DGV, DataGridView).RowCount
                        Case 0
                            .Close()
                            MSG_TYPE.Warning.Loading_Message(MSG_KEY.Lookup_No_Record)
                        Case 1
                            '-------------- งานใน comboการFormค้นหา
                            DoubleClick_KeyPress(grd)
                    End Select
                End With
            End If
        Catch ex As Exception
            MSG_TYPE.Stop_Error.Loading_Message(MSG_KEY.Message_Box, ex.Message)
        End Try
    End Sub
    '---Move to TextBox Or Form Temp---
    Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Row or column index -1 means a header was double-clicked, which doesn't count as a pick.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Returns focus to the field that opened the popup; grid targets fall through to Case Else and
    ''' focus the grid.
    ''' </summary>
    Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case Me.CTRL
            Case CTRL_KEYPRESS.T_PRO_TYPE
                Me.T_PRO_TYPE.Focus()
            Case CTRL_KEYPRESS.T_PRI_CODE
                Me.T_PRI_CODE.Focus()
            Case CTRL_KEYPRESS.T_CUR
                Me.T_CUR.Focus()
            Case Else
                Me.DGV.Focus()
                Me.DGV.Select()
        End Select
    End Sub
    ''' <summary>
    ''' Applies the popup grid's selected row to the target named by CTRL, then closes the popup.
    ''' The popup is looked up in Me.Controls under the name "SHOW", so it must be added under that
    ''' name.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim F1 As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim grd As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If CType(grd, DataGridView).SelectedRows.Count > 0 Then
            Dim dr As DataGridViewRow = CType(grd, DataGridView).SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_PRO_TYPE
                    Me.T_PRO_TYPE.Text = dr.Cells(0).Value
                    Me.T_PRO_TYPE_NAME.Text = dr.Cells(1).Value
                    MyAddMoreColumns(dr.Cells(0).Value)
                    F1.Close()
                Case CTRL_KEYPRESS.T_PRI_CODE
                    Me.T_PRI_CODE.Text = dr.Cells(0).Value
                    Me.T_PRI_CODE_NAME.Text = dr.Cells(1).Value
                    Loading()
                    F1.Close()
                Case CTRL_KEYPRESS.T_CUR
                    Me.T_CUR.Text = dr.Cells(0).Value
                    Me.T_CUR_NAME.Text = dr.Cells(1).Value
                    Loading()
                    F1.Close()
                Case CTRL_KEYPRESS.T_ITE_CODE
                    Dim DgvR As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    DgvR.Cells("Item ID").Value = dr.Cells(0).Value
                    DgvR.Cells("Item Name").Value = dr.Cells(1).Value
                    Dim MyArr As List(Of Object) = MyDefUomAndPrice(DgvR.Cells("Item ID").Value, "")
                    ' Here an empty default-UOM result simply leaves the UOM cell unchanged.
                    If MyArr.Count > 0 Then
                        Dim R1 As DataRow = TryCast(MyArr(0), DataRow)
                        DgvR.Cells("UOM Code").Value = R1("DEF_UOM")
                    End If
                    F1.Close()
                Case CTRL_KEYPRESS.T_UOM_CODE
                    Dim DgvR As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    DgvR.Cells("UOM Code").Value = dr.Cells(0).Value
                    F1.Close()
                Case CTRL_KEYPRESS.T_GRA_CODE
                    Dim DgvR As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    DgvR.Cells("Grade").Value = dr.Cells(0).Value
                    F1.Close()
                Case CTRL_KEYPRESS.T_SES_CODE
                    Dim DgvR As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    DgvR.Cells("Session").Value = dr.Cells(0).Value
                    F1.Close()
            End Select
        End If
    End Sub

    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()
            ' Ctrl+V pastes clipboard text, split into lines on CR and into cells on tabs. Blank
            ' lines are skipped, and any exception, such as running past the last row or column,
            ' is swallowed.
            Case Keys.V
                Try
                    If My.Computer.Keyboard.CtrlKeyDown Then
                        Dim Text As String = Clipboard.GetText
                        Dim rows As String() = Text.Split(vbCr)
                        Dim rowIndex As Integer = 0
                        For Each Item As String In rows
                            If Item.Trim.ToString <> "" Then
                                ' When the current cell is on the new row, each line becomes a new
                                ' row, starting at column 0.
                                If Me.DGV.CurrentCell.RowIndex = Me.DGV.NewRowIndex Then
                                    Dim cols As String() = Item.Trim.Split(vbTab)
                                    Me.DGV.Rows.Add(cols)
                                Else
                                    ' Otherwise each line overwrites cells starting at the current
                                    ' column, one row further down per line. The LF left over from
                                    ' a CRLF split is trimmed first. For example, "A<tab>B" and
                                    ' "C<tab>D" pasted at row 2, column 0 fill row 2 columns 0 and
                                    ' 1, then row 3 columns 0 and 1.
                                    Dim cols As String() = Item.TrimStart(ControlChars.Lf).Split(vbTab)
                                    Dim r1 As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex + rowIndex)
                                    For i = 0 To cols.Length - 1
                                        r1.Cells(Me.DGV.CurrentCell.ColumnIndex + i).Value = cols(i)
                                    Next
                                    rowIndex += 1
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try

        End Select
    End Sub

    ''' <summary>
    ''' One handler for the four menu items; sender decides between New, Save, Delete and Close.
    ''' </summary>
    Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_SAVE.Click, M_NEW.Click, M_DELETE.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            ClearCtrl(New Control() {Me.T_CUR, Me.T_CUR_NAME, Me.T_PRI_CODE, Me.T_PRI_CODE_NAME, Me.T_PRO_TYPE, Me.T_PRO_TYPE_NAME, Me.DGV}, True)

        ElseIf sender Is M_SAVE Then
            Try
                '-------------
                Dim mytbl As DataTable
                '-----Check Permission----------
                If MyPermission(FrmRep.Frm, Permission.Add, UCase(Me.Name)) Then Exit Sub
                If Permission_Save() Then Exit Sub
                ' Commits any cell still being edited so that the checks and the save read its
                ' value.
                Me.DGV.EndEdit()

                '----Check ItemType----
                mytbl = GetTable("dorvolio_mt_ite", "var_id", , {"COALESCE(tin_inactive, 0)", "=", 0, "AND", "COALESCE(tin_sch_item, 0)", "=", 1})
                mytbl.PrimaryKey = {mytbl.Columns(0)}
                Dim x0 As DataGridViewCell = (From r In Me.DGV.Rows.Cast(Of DataGridViewRow) _
                                            Where Not r.IsNewRow _
                                            And IsNothing(mytbl.Rows.Find(r.Cells(0).Value)) _
                                            Select r.Cells(0)).FirstOrDefault
                If Not IsNothing(x0) Then
                    MSG_TYPE.Warning.Loading_Message(MSG_KEY.Invalid, "Item")
                    Me.DGV.CurrentCell = x0
                    Exit Sub
                End If

                '----Check Uom----
                mytbl = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid")
                mytbl.PrimaryKey = {mytbl.Columns(0), mytbl.Columns(1)}
                Dim x1 As DataGridViewCell = (From r In Me.DGV.Rows.Cast(Of DataGridViewRow) _
                                            Where Not r.IsNewRow _
                                            And IsNothing(mytbl.Rows.Find(New Object() {r.Cells(0).Value, r.Cells(2).Value})) _
                                            Select r.Cells(2)).FirstOrDefault
                If Not IsNothing(x1) Then
                    MSG_TYPE.Warning.Loading_Message(MSG_KEY.Invalid, "Unit of Measure")
                    Me.DGV.CurrentCell = x1
                    Exit Sub
                End If

                '----Check Grade----
                mytbl = GetTable("sch_grade", "var_id", , {"COALESCE(tin_inactive, 0)", "=", 0, "AND", "var_prog_type", "=", T_PRO_TYPE.Text.Trim})
                mytbl.PrimaryKey = {mytbl.Columns(0)}
                Dim x2 As DataGridViewCell = (From r In Me.DGV.Rows.Cast(Of DataGridViewRow) _
                                            Where Not r.IsNewRow _
                                            And Not NullOK(r.Cells(3).Value) = "" _
                                            And IsNothing(mytbl.Rows.Find(r.Cells(3).Value)) _
                                            Select r.Cells(3)).FirstOrDefault
                If Not IsNothing(x2) Then
                    MSG_TYPE.Warning.Loading_Message(MSG_KEY.Invalid, "Grade")
                    Me.DGV.CurrentCell = x2
                    Exit Sub
                End If

                '----Check Session----
                mytbl = GetTable("sch_sess", "var_id", , {"COALESCE(tin_inactive, 0)", "=", 0})
                mytbl.PrimaryKey = {mytbl.Columns(0)}
                Dim x3 As DataGridViewCell = (From r In Me.DGV.Rows.Cast(Of DataGridViewRow) _
                                            Where Not r.IsNewRow _
                                            And Not NullOK(r.Cells(4).Value) = "" _
                                            And IsNothing(mytbl.Rows.Find(r.Cells(4).Value)) _
                                            Select r.Cells(4)).FirstOrDefault
                If Not IsNothing(x3) Then
                    MSG_TYPE.Warning.Loading_Message(MSG_KEY.Invalid, "Session")
                    Me.DGV.CurrentCell = x3
                    Exit Sub
                End If

                '----Check Duplicate----

                Dim dup = (From row In Me.DGV.Rows.Cast(Of DataGridViewRow)().AsEnumerable()
                           Where Not row.IsNewRow
                           Group By Name = New With { _
                             Key .ItemID = UCase(row.Cells(0).Value), _
                             Key .UomID = UCase(row.Cells(2).Value), _
                             Key .Grade = UCase(NullOK(row.Cells(3).Value)), _
                             Key .Session = UCase(NullOK(row.Cells(4).Value)) _
                           } Into NameGroup = Group _
                           Where NameGroup.Count > 1).FirstOrDefault

                If Not IsNothing(dup) Then
                    MsgBox("Duplicate Line.", vbExclamation, AppMsg)
                    Dim r1 As List(Of DataGridViewRow) = (From r As DataGridViewRow In Me.DGV.Rows _
                                                          Where Not r.IsNewRow _
                                                          And UCase(r.Cells(0).Value) = dup.Name.ItemID _
                                                          And UCase(r.Cells(2).Value) = dup.Name.UomID _
                                                          And UCase(NullOK(r.Cells(3).Value)) = dup.Name.Grade _
                                                          And UCase(NullOK(r.Cells(4).Value)) = dup.Name.Session).ToList
                    r1.ForEach(Sub(r) r.Selected = True)
                    Exit Sub
                End If

                Dim I As Integer = Me.DGV.Columns.Cast(Of DataGridViewColumn).Count(Function(c) c.Index > 4)
                Ds.Tables(0).Rows.Clear()
                Ds.Tables(1).Rows.Clear()
                Me.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.IsNewRow = False).ToList.ForEach( _
                    Sub(r)
                        For x As Integer = 1 To I
                            '------Save
                            Ds.Tables(0).Rows.Add(r.Cells(0).Value, T_PRI_CODE.Text.Trim, r.Cells(2).Value, T_CUR.Text.Trim, (I * r.Index) + x, ToDouble(r.Cells(4 + x).Value, 2), T_PRO_TYPE.Text.Trim, NullOK(r.Cells(3).Value), NullOK(r.Cells(4).Value), x)

                            '------SaveHistory
                            Ds.Tables(1).Rows.Add(r.Cells(0).Value, T_PRI_CODE.Text.Trim, r.Cells(2).Value, T_CUR.Text.Trim, Now, ToDouble(r.Cells(4 + x).Value, 2), T_PRO_TYPE.Text.Trim, NullOK(r.Cells(3).Value), NullOK(r.Cells(4).Value), x)
                        Next
                    End Sub)
                ' Deletes every existing price for this currency, price code and program type, so
                ' the rows inserted next replace the whole set. History rows are never deleted
                ' here, so they build up over time.
                DeleteTable("dorvolio_mt_ite_pri", _
                            "var_cur", "=", T_CUR.Text.Trim, "AND", _
                            "var_pricecode", "=", T_PRI_CODE.Text.Trim, "AND", _
                            "var_prog_type", "=", Me.T_PRO_TYPE.Text.Trim)

                ' The command builder creates the INSERT for each adapter from its select, and
                ' Update sends every row added above.
                Dim Save As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Dim SaveHis As New MySqlCommandBuilder(Da(1))
                Da(1).Update(Ds.Tables(1))

                MyLog(ModuleType.marketing, ActionType.Modified, "Item Pricing: " & T_CUR.Text.Trim & ", " & T_PRI_CODE.Text.Trim & ", " & T_PRO_TYPE.Text.Trim)
                MSG_TYPE.Information.Loading_Message(MSG_KEY.Data_Saved, "item pricing", "Item Pricing: " & T_CUR.Text.Trim & ", " & T_PRI_CODE.Text.Trim & ", " & T_PRO_TYPE.Text.Trim)

            Catch ex As Exception
                MSG_TYPE.Stop_Error.Loading_Message(MSG_KEY.Message_Box, ex.Message)
            End Try

        ElseIf sender Is M_DELETE Then
            ' Goes through the same permission and header checks as Save before asking for
            ' confirmation.
            If MyPermission(FrmRep.Frm, Permission.Del, UCase(Me.Name)) Then Exit Sub
            If Permission_Save() Then Exit Sub

            '---MSG---
            If MSG_TYPE.Confirmation.Loading_Message(MSG_KEY.Confirm_Deleted, "item pricing", "Item Pricing: " & T_CUR.Text.Trim & ", " & T_PRI_CODE.Text.Trim & ", " & T_PRO_TYPE.Text.Trim) Then
                ' Removes only the prices for this combination; history rows stay.
                DeleteTable("dorvolio_mt_ite_pri", _
                            "var_cur", "=", T_CUR.Text.Trim, "AND", _
                            "var_pricecode", "=", T_PRI_CODE.Text.Trim, "AND", _
                            "var_prog_type", "=", Me.T_PRO_TYPE.Text.Trim)
                MyLog(ModuleType.marketing, ActionType.Modified, "Item Pricing: " & T_CUR.Text.Trim & ", " & T_PRI_CODE.Text.Trim & ", " & T_PRO_TYPE.Text.Trim)
                MSG_TYPE.Information.Loading_Message(MSG_KEY.Data_Saved, "item pricing", "Item Pricing: " & T_CUR.Text.Trim & ", " & T_PRI_CODE.Text.Trim & ", " & T_PRO_TYPE.Text.Trim)

                ' Clears the header and the grid once the delete is done.
                Me.M_NEW.PerformClick()
            End If
        Else
            If sender Is M_CLOSE Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' On load the form gets its icon, is moved to the top of its container, and its menu strip
    ''' gets overflow handling.
    ''' </summary>
    Private Sub MT_ACC_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.Top = 0
        MyOverFlowMenuStrip(MAIN)
    End Sub
End Class
