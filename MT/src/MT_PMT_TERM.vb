' Maintains payment terms in the MySQL table dorvolio_mt_pmt_term, through a paged grid for
' editing existing terms and a set of entry fields for adding a new one. The constructor sets up
' the grid and the data adapter, and Loading fills the grid through a stored procedure. Grid edits
' collect in Ls through CellValueChanged. MS_SAVE_Click either inserts the entry fields as a new
' row when T_ID has text, or writes every collected grid row back through the adapter when it is
' empty. The Edited flag joins the typing handlers, New and form closing, so unsaved work is
' offered for saving before it is lost.
Imports CustomClass
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class MT_PMT_TERM
    ''' <summary>
    ''' True while there are unsaved changes from typing, a grid edit or a duplicate; New and
    ''' FormClosing read it to decide whether to prompt.
    ''' </summary>
    Dim Edited As Boolean
    Public Enum CTRL_KEYPRESS
        T_TYPE
    End Enum
    ''' <summary>
    ''' Records which grid field the popup list is serving, so DoubleClick_KeyPress knows where to
    ''' write the picked value.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    Private WithEvents BTN_GRID As Button
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Grid rows edited since the last load or save, one per payment term code; the update branch
    ''' of save writes exactly these rows back.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)
    Dim P_DEC_PER_FUN = 5
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        Try
            Ls = New List(Of DataGridViewRow)
            BTN_GRID = DGV.att_Button
            Dim dsDec As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", {"P1", "DEC_FUN", "P2", ""})

            If dsDec.Tables(0).Rows.Count > 0 Then
                P_DEC_PER_FUN = dsDec.Tables(0)(0)("int_per")
            End If
            ' Add any initialization after the InitializeComponent() call.
            GridHeader(DGV, {"Payment Term Code", "Description", "Type", "Net Due Days", "Discount %",
                             "Discount Days", "Min Days to Pay", "Inactive"}, {13, 25, 10, 10, 10, 10, 10, 6},
                           {"Inactive"}, {ColumnType.CHECK}, Nothing)

            ' Code is the key used to match rows in Ls and Type may only be set through the popup
            ' list, so both are closed to typing.
            GridCellReadOnly(True, DGV, {"Payment Term Code", "Type"})
            DGV.ShowButtonIndex = {2}

            ' The three integer formats pair by position with the column indexes on the next line,
            ' so each array must keep the same length and order.
            DGV.IsNumberIntegerFormatIndex = {"N0", "N0", "N0"} ' Format Number to Integer
            DGV.IsNumberIntegerIndex = {3, 5, 6}

            ' With the default of 5 decimals this builds the format string "N5" for column 4.
            DGV.IsNumberDoubleFormatIndex = {"N" & P_DEC_PER_FUN} 'Format Number to Double
            DGV.IsNumberDoubleIndex = {4} ' Cell Index of Double Number Format
            ' Prepares the adapter array and Ds against dorvolio_mt_pmt_term keyed by var_id; only
            ' Da(0) and Ds.Tables(0) are used later, by the grid update branch of save.
            Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_mt_pmt_term"}, "MT_PMT_TERM", {"var_id = @var_id"}, Ds)
            Loading()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.NOA2, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the grid from the dialog procedure, filtered by the text in T_ID, and then drops all
    ''' pending grid edits, so anything in Ls that has not been saved is discarded.
    ''' </summary>
    Public Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        Pagination_GridView(DGV, T_Page, L_Page, 2)
        Ls.Clear()
        Edited = False
    End Sub
    ''' <summary>
    ''' Runs only for a new entry (T_ID not empty); it returns True to stop the save and False to
    ''' let it go ahead, so an empty T_ID always passes.
    ''' </summary>
    Public Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            ' A code that already exists blocks the save outright, unlike the description check
            ' below, which only asks the user.
            If Exist("dorvolio_mt_pmt_term", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"payment term code", T_ID.Text.Trim}) Then
                T_ID.Focus()
                Return True
            End If
            If T_NAME.Text.Trim = "" Then
                Loading_Message(MSG_TYPE.INS, MSG_KEY.NOS2)
                T_NAME.Focus()
                Return True
            End If
            ' Looks for another code that already uses the same description; the user may still
            ' keep the duplicate, and the default button is No.
            If Exist("dorvolio_mt_pmt_term", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"payment term description", T_NAME.Text.Trim}, False) Then
                If MsgBox("The payment term description: '" & T_NAME.Text.Trim & "' is already existed." & vbCrLf & "Do you want to continue to save this description?",
                          vbYesNo + vbQuestion + vbDefaultButton2, AppMsg) = vbNo Then
                    T_NAME.Focus()
                    Return True
                End If
            End If
            If InvalidComboBox(C_TYPE, {"Type"}) Then Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Opens a small list of the three payment types as a child panel over the grid cell, so the
    ''' user can pick a value for the read-only Type column.
    ''' </summary>
    Public Sub ButtonInGrid_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Dim ORW As DataGridViewRow
        Dim P_Dt As DataTable
        Dim P_SHOW As SHOW
        Try

            ' Works on the grid row that holds the current cell; with no current cell this throws,
            ' and the Catch below reports the error.
            ORW = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Type"
                    ' TopLevel False lets the popup form be added to Me.Controls like an ordinary
                    ' control instead of opening as its own window.
                    P_SHOW = New SHOW With {.TopLevel = False, .Anchor = AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top + AnchorStyles.Bottom}
                    With P_SHOW
                        Dim P_DGV As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler P_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler P_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                        P_Dt = New DataTable
                        P_Dt.Columns.Add("Type", GetType(String))
                        P_Dt.Rows.Add("Standard")
                        P_Dt.Rows.Add("Date Driven")
                        P_Dt.Rows.Add("Leasing")
                        .Pro_DT = P_Dt
                        ' Hands the popup the row's current Type value.
                        .Pro_ProcedureName = NullOK(ORW.Cells("Type").Value)
                        CTRL = CTRL_KEYPRESS.T_TYPE
                        Me.Controls.Add(P_SHOW)
                        ' Places the popup under the cell, four row heights tall; if the cell sits
                        ' in the lower half of the grid (for example Y 250 in a 400-pixel grid,
                        ' since 250 > 200) it is pinned to the top of the grid instead, so it does
                        ' not run past the bottom edge.
                        Dim P_Rec As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        If P_Rec.Y > DGV.Height / 2 Then
                            .Size = New Size(P_Rec.Width, P_Rec.Height * 4)
                            .Location = New Point(P_Rec.X + DGV.Left, 0 + DGV.Top)
                        Else
                            .Size = New Size(P_Rec.Width, P_Rec.Height * 4)
                            .Location = New Point(P_Rec.X + DGV.Left, P_Rec.Y + P_Rec.Height - 1 + DGV.Top)
                        End If
                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        ' An empty list closes at once with a message, and a single entry is
                        ' picked automatically without waiting for the user.
                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.INS, MSG_KEY.NIS1)
                            Case 1
                                DoubleClick_KeyPress(P_DGV)
                        End Select
                    End With
            End Select
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.NOA2, ex.Message)
        End Try
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Header clicks come with index -1 and are ignored, so only a real cell picks a value.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' The CTRL case is empty; whatever the selection, closing the popup always returns focus to
    ''' the main grid so keyboard work can go on.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_TYPE
        End Select
        DGV.Focus()
        DGV.Select()
    End Sub
    ''' <summary>
    ''' Finds the popup through the child control named SHOW and copies the first cell of its
    ''' selected row into the Type cell of the main grid's current row. That write raises
    ''' CellValueChanged, which records the row in Ls.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim P_SHOW As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim P_DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If P_DGV.SelectedRows.Count > 0 Then
            Dim ORW As DataGridViewRow = P_DGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_TYPE
                    With Me.DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Type").Value = ORW.Cells(0).Value
                        P_SHOW.Close()
                    End With
            End Select
        End If
    End Sub
    ''' <summary>
    ''' F5 opens the popup from the keyboard; DGV.KeyDown is also handled by GridView_KeyDown, so
    ''' each key press reaches both handlers.
    ''' </summary>
    Public Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5 : BTN_GRID.PerformClick()
        End Select
    End Sub
    ''' <summary>
    ''' One handler serves the whole menu and branches on which item sent the click.
    ''' </summary>
    Public Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_SAVE.Click, M_NEW.Click, M_DUP.Click, M_ATTACH.Click, M_DELETE.Click, M_EXPORT.Click, M_IMPORT.Click, M_CLOSE.Click, M_PS.Click
        Dim COL_NAME As String
        If sender Is M_NEW Then
            ' MyPermission returns True when the action must stop, so every permission check below
            ' exits on True.
            If MyPermission(FrmRep.NONE, Permission.Add, UCase(Name)) Then Exit Sub
            DGV.EndEdit()
            ' Yes starts a save, which may itself refuse; No throws the pending work away; Cancel
            ' leaves everything as it was.
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes : M_SAVE.PerformClick()
                    Case MsgBoxResult.No
                        ClearCtrl({T_ID, T_NAME, T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY, T_DAY_DUE1, K_INA, C_TYPE}, True)
                        Ls.Clear()
                        Edited = False
                End Select
            Else
                ClearCtrl({T_ID, T_NAME, T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY, T_DAY_DUE1, K_INA, C_TYPE}, True)
                Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                ' A filled T_ID means adding a new term and needs Add permission; an empty T_ID
                ' means saving grid edits and needs Edit permission.
                If T_ID.Text.Trim <> "" Then
                    If MyPermission(FrmRep.NONE, Permission.Add, UCase(Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.NONE, Permission.Edit, UCase(Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub
                If T_ID.Text.Trim <> "" Then
                    If Exist("dorvolio_mt_pmt_term", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"payment term", T_ID.Text.Trim}) Then
                        T_ID.Focus() : Exit Sub
                    End If
                    ' The type index decides which set of fields is stored: Standard uses the
                    ' first set and stores 0 for min days to pay, Date Driven uses the second set,
                    ' and any other index stores Leasing with every number at zero.
                    Select Case C_TYPE.SelectedIndex
                        Case 0 'Standard 
                            InsertTable("dorvolio_mt_pmt_term", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim,
                                        "var_type", "Standard",
                                        "dou_disc", ToDouble(T_DISC1.Text.Trim, P_DEC_PER_FUN),
                                        "int_daydue", ToDouble(T_DAY_DUE1.Text.Trim, 0),
                                        "int_daydisc", ToDouble(T_DAY_DISC1.Text.Trim, 0),
                                        "int_dayminpay", 0,
                                        "tin_inactive", If(K_INA.Checked = True, 1, 0))

                        Case 1 'Date Driven 
                            InsertTable("dorvolio_mt_pmt_term", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim,
                                        "var_type", "Date Driven",
                                        "dou_disc", ToDouble(T_DISC2.Text.Trim, P_DEC_PER_FUN),
                                        "int_daydue", ToDouble(T_DAY_DUE2.Text.Trim, 0),
                                        "int_daydisc", ToDouble(T_DAY_DISC2.Text.Trim, 0),
                                        "int_dayminpay", ToDouble(T_MIN_PAY.Text.Trim, 0),
                                        "tin_inactive", If(K_INA.Checked = True, 1, 0))
                        Case Else
                            InsertTable("dorvolio_mt_pmt_term", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim,
                                        "var_type", "Leasing",
                                        "dou_disc", 0,
                                        "int_daydue", 0,
                                        "int_daydisc", 0,
                                        "int_dayminpay", 0,
                                        "tin_inactive", If(K_INA.Checked = True, 1, 0))
                    End Select
                    MyLog(ModuleType.MT_PMT_TERM, ActionType.INS, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.SUC, MSG_KEY.SAVE, {"payment term", T_ID.Text.Trim})
                    ' Adds the new term to the grid with the same values that were inserted, so
                    ' the grid matches the table without a reload; the new row is then made
                    ' current and scrolled into view.
                    Select Case C_TYPE.SelectedIndex
                        Case 0 'Standard 
                            DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, "Standard",
                                         ToDouble(T_DAY_DUE1.Text.Trim, 0),
                                         ToDouble(T_DISC1.Text.Trim, P_DEC_PER_FUN),
                                         ToDouble(T_DAY_DISC1.Text.Trim, 0),
                                         0,
                                         K_INA.Checked)
                        Case 1 'Date Driven 
                            DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, "Date Driven",
                                         ToDouble(T_DAY_DUE2.Text.Trim, 0),
                                         ToDouble(T_DISC2.Text.Trim, P_DEC_PER_FUN),
                                         ToDouble(T_DAY_DISC2.Text.Trim, 0),
                                         ToDouble(T_MIN_PAY.Text.Trim, 0),
                                         K_INA.Checked)
                        Case Else
                            DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, "Leasing", 0, 0, 0, 0, K_INA.Checked)
                    End Select
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    ' EndEdit commits the cell still being typed in, so its CellValueChanged adds
                    ' it to Ls before the count is checked.
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' Every visible row, and not only the edited ones, must have a
                        ' description; the first blank one is selected and the save stops.
                        Dim CELL As DataGridViewCell = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow And NullOK(r.Cells(1).Value).Trim = "").Select(Function(r) r.Cells(1)).FirstOrDefault
                        If Not IsNothing(CELL) Then
                            Loading_Message(MSG_TYPE.INS, MSG_KEY.NOS2)
                            DGV.CurrentCell = CELL
                            DGV.Focus()
                            Exit Sub
                        End If
                        ' Groups rows by lower-cased description, so "Net 30" and "net 30" form
                        ' one group of two and count as a duplicate; blank descriptions are left
                        ' out.
                        Dim rs = (From r In DGV.Rows.Cast(Of DataGridViewRow)().AsEnumerable Where Not r.IsNewRow _
                                  Group By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group _
                                  Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault
                        If Not IsNothing(rs) Then
                            If MsgBox("The payment term description: '" & rs.Name.ItemId & "' is already existed." & vbCrLf &
                                      "Do you want to continue to save this description?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then
                                DGV.Focus()
                                ' Moves to the last row that carries the duplicate description so
                                ' the user can change it.
                                DGV.CurrentCell = (From r In DGV.Rows.Cast(Of DataGridViewRow)() Where LCase(r.Cells(1).Value) = rs.Name.ItemId).Select(Function(r) r.Cells(1)).LastOrDefault
                                Exit Sub
                            End If
                        End If
                        ' Ds is rebuilt from Ls alone, one DataRow per edited grid row, with the
                        ' numbers converted the same way as on insert.
                        Ds.Tables(0).Rows.Clear()
                        Ls.ForEach(Sub(r)
                                       Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, ToDouble(r.Cells(3).Value, 0),
                                                    ToDouble(r.Cells(4).Value, P_DEC_PER_FUN), ToDouble(r.Cells(5).Value, 0),
                                                    ToDouble(r.Cells(6).Value, 0), r.Cells(7).Value)
                                   End Sub)
                        ' AcceptChanges and then SetModified make each row look changed rather
                        ' than new, so the adapter sends UPDATE statements keyed by var_id instead
                        ' of INSERTs; the command builder creates those statements from Da(0).
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
                        Dim CB As New MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))
                        Dim Str() = (From r In Ls Select r.Cells(0).Value).ToArray
                        MyLog(ModuleType.MT_PMT_TERM, ActionType.UPD, String.Join(", ", Str))
                        Loading_Message(MSG_TYPE.SUC, MSG_KEY.UPDATE, {"payment term", String.Join(", ", Str)})
                    End If
                End If
                ' Ls is cleared only after a grid update (empty T_ID); after an insert, any
                ' pending grid edits stay in Ls.
                If T_ID.Text.Trim = "" Then Ls.Clear()
                ClearCtrl({T_ID, T_NAME, T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY, T_DAY_DUE1, K_INA, C_TYPE}, True)
                ' Edited therefore stays True only while grid edits are still waiting to be saved.
                Edited = Ls.Count > 0
                If Modal = True Then DialogResult = Windows.Forms.DialogResult.Yes : Exit Sub
            Catch ex As Exception
                Loading_Message(MSG_TYPE.ERR, MSG_KEY.NOA2, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            ' Copies the current row into the entry fields as the start of a new term; T_ID keeps
            ' the old code selected, so the user must type a new one before saving.
            If MyPermission(FrmRep.NONE, Permission.Add, UCase(Name)) Then Exit Sub
            If Not IsNothing(DGV.CurrentCell) Then
                ClearCtrl({T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY, T_DAY_DUE1}, True)
                Dim ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(ROW.Cells(0).Value)
                T_NAME.Text = NullOK(ROW.Cells(1).Value)
                ' Setting the type raises SelectedIndexChanged, which enables the field set that
                ' the values below are written into; a Leasing row fills no number fields.
                C_TYPE.SelectedItem = ROW.Cells(2).Value
                COL_NAME = NullOK(ROW.Cells(2).Value)
                If COL_NAME = "Standard" Then
                    T_DAY_DUE1.Text = ToDouble(ROW.Cells(3).Value, 0)
                    T_DISC1.Text = ToDouble(ROW.Cells(4).Value, P_DEC_PER_FUN)
                    T_DAY_DISC1.Text = ToDouble(ROW.Cells(5).Value, 0)
                ElseIf COL_NAME = "Date Driven" Then
                    T_DAY_DUE2.Text = ToDouble(ROW.Cells(3).Value, 0)
                    T_DISC2.Text = ToDouble(ROW.Cells(4).Value, P_DEC_PER_FUN)
                    T_DAY_DISC2.Text = ToDouble(ROW.Cells(5).Value, 0)
                    T_MIN_PAY.Text = ToDouble(ROW.Cells(6).Value, 0)
                Else
                End If
                K_INA.Checked = ToBoolean(ROW.Cells(7).Value)
                T_ID.Focus() : T_ID.SelectAll() : Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(DGV.CurrentCell) Then
                Dim ROW_ATT As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(ROW_ATT) Then
                    ' Passes the module name and the row's code to the upload dialog, then
                    ' refreshes the attachment state of the menu item for that code.
                    Dim UP_SHOW As New MT_UPLOAD
                    With UP_SHOW
                        .Param.Add("MT_PMT_TERM")
                        .Param.Add(ROW_ATT.Cells(0).Value)
                        .ShowDialog()
                        MyAttachFile("MT_PMT_TERM\" & NullOK(ROW_ATT.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.NONE, Permission.Delete, UCase(Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' Only the first selected row's code is checked, confirmed and deleted from the
                ' table and from the _sd table; SysInUsed stops the delete when that code is in
                ' use.
                Dim COD As String = DGV.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) NullOK(r.Cells(0).Value)).FirstOrDefault
                If SysInUsed("MT_PMT_TERM", COD) Then Exit Sub
                If Loading_Message(MSG_TYPE.WAR, MSG_KEY.DELE3, {"payment term", COD}) Then
                    DeleteTable("dorvolio_mt_pmt_term", "var_id", "=", COD)
                    DeleteTable("dorvolio_mt_pmt_term_sd", "var_id", "=", COD)
                    MyLog(ModuleType.MT_PMT_TERM, ActionType.DEL, COD)
                    Loading_Message(MSG_TYPE.SUC, MSG_KEY.DELE1, {"payment term", COD})
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                    ClearCtrl({T_ID, T_NAME, T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY, T_DAY_DUE1, K_INA}, True)
                    ' The deleted code's pending edit is dropped so a later save cannot write it
                    ' back.
                    Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = COD)
                    Edited = Ls.Count > 0
                End If
            End If
        ElseIf sender Is M_PS Then
            If Not IsNothing(DGV.CurrentCell) Then
                Dim ROW As DataGridViewRow = Me.DGV.Rows(DGV.CurrentCell.RowIndex)
                ' Opens the schedule form for the current row's code; CellEnter enables M_PS only
                ' on Leasing rows.
                Dim P_SHOW As New MT_PMT_TERM_SD
                With P_SHOW
                    .Param.Add(NullOK(ROW.Cells(0).Value))
                    .ShowDialog()
                End With
            End If
        ElseIf sender Is M_IMPORT Then
            If MyPermission(FrmRep.NONE, Permission.Import, UCase(Name)) Then Exit Sub
            Dim P_SHOW As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.MT_PMT_TERM, "payment term")
            With P_SHOW
                .Text = "Payment Term"
                ' The grid is reloaded only when the import dialog returns OK.
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Loading()
                End If
            End With
        ElseIf sender Is M_EXPORT Then
            If MyPermission(FrmRep.NONE, Permission.Export, UCase(Name)) Then Exit Sub
            Dim P_SHOW As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.MT_PMT_TERM, "payment term")
            With P_SHOW
                .Text = "Payment Term"
                .ShowDialog()
            End With
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Delete in the grid runs the same delete as the menu, including its permission check and
    ''' confirmation.
    ''' </summary>
    Public Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                M_DELETE.PerformClick()
        End Select
    End Sub
    ''' <summary>
    ''' Keeps Ls at one entry per payment term code: the first change to a row adds the grid row,
    ''' and later changes copy its values onto the stored entry, converting the numbers with the
    ''' same decimals used on save.
    ''' </summary>
    Public Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim ROW As DataGridViewRow = Ls.Find(Function(r) r.Cells(0).Value = Me.DGV(0, e.RowIndex).Value)
            If IsNothing(ROW) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            Else
                Dim ORW As DataGridViewRow = DGV.Rows(e.RowIndex)
                With ROW
                    .Cells(1).Value = ORW.Cells(1).Value
                    .Cells(2).Value = ORW.Cells(2).Value
                    .Cells(3).Value = ToDouble(ORW.Cells(3).Value, 0)
                    .Cells(4).Value = ToDouble(ORW.Cells(4).Value, P_DEC_PER_FUN)
                    .Cells(5).Value = ToDouble(ORW.Cells(5).Value, 0)
                    .Cells(6).Value = ToDouble(ORW.Cells(6).Value, 0)
                    .Cells(7).Value = ORW.Cells(7).Value
                End With
            End If
            Edited = True
        End If
    End Sub
    ''' <summary>
    ''' First goes to page 1 only when not already there, Previous stops at page 1, Next moves up
    ''' from any positive page, and the remaining button (B_L) passes the current page with its own
    ''' mode.
    ''' </summary>
    Public Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_P.Click, B_N.Click, B_L.Click, B_F.Click
        If sender Is B_F Then
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Pagination_GridView(DGV, T_Page, L_Page, 3)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        Else : Pagination_GridView(DGV, T_Page, L_Page, 4, CInt(Val(T_Page.Text)))
        End If
    End Sub
    ''' <summary>
    ''' Only changes made while the control has focus count as edits, so text set by code (clearing
    ''' or duplicating) does not mark the form as changed.
    ''' </summary>
    Public Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_DAY_DUE1.TextChanged
        If sender.Focused Then Edited = True
    End Sub
    Public Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub
    ''' <summary>
    ''' Index 0 (Standard) enables the first field set, index 1 (Date Driven) the second set
    ''' together with min days to pay, and any other index, Leasing or no selection, disables them
    ''' all; the save branches use the same index mapping.
    ''' </summary>
    Public Sub ComboBox_SeletionChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        Select Case C_TYPE.SelectedIndex
            Case 0
                EnableCtrl(True, T_DAY_DISC1, T_DAY_DUE1, T_DISC1)
                EnableCtrl(False, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY)
            Case 1
                EnableCtrl(False, T_DAY_DISC1, T_DAY_DUE1, T_DISC1)
                EnableCtrl(True, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY)
            Case Else
                EnableCtrl(False, T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY)
        End Select
    End Sub
    ''' <summary>
    ''' Yes tries to save, and the close is cancelled if Edited is still True afterwards, because
    ''' the save was refused or grid edits remain; Cancel always keeps the form open.
    ''' </summary>
    Public Sub Form_FormClosing(ByVal sender As Object, ByVal e As Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg)
                Case MsgBoxResult.Yes : M_SAVE.PerformClick()
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel : e.Cancel = True : Exit Sub
            End Select
        End If
    End Sub
    Public Sub MT_PMT_TERM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
        Me.Top = 0
        ' All detail fields start disabled until a payment type is chosen.
        EnableCtrl(False, T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY)
    End Sub
    ''' <summary>
    ''' Adjusts the editable number columns to the type of the row being entered: Leasing locks
    ''' columns 3 to 6 and enables M_PS, Standard locks only column 6 and opens 3 to 5, and any
    ''' other type opens 3 to 6. Column read-only flags apply to the whole grid, so they are reset
    ''' on every cell entry.
    ''' </summary>
    Public Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            Dim ROW As DataGridViewRow = DGV.Rows(e.RowIndex)
            Dim COL_NAME As String = NullOK(ROW.Cells(2).Value)
            If COL_NAME = "Leasing" Then
                M_PS.Enabled = True
                DGV.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Index > 2 And c.Index < 7).ToList.ForEach(Sub(c) c.ReadOnly = True)
            Else
                M_PS.Enabled = False
                If NullOK(ROW.Cells(2).Value) = "Standard" Then
                    DGV.Columns(6).ReadOnly = True
                    DGV.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Index > 2 And c.Index < 6).ToList.ForEach(Sub(c) c.ReadOnly = False)
                Else
                    DGV.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Index > 2 And c.Index < 7).ToList.ForEach(Sub(c) c.ReadOnly = False)
                End If
            End If
            ' Refreshes the attachment menu item for the entered row's code.
            MyAttachFile("MT_PMT_TERM\" & NullOK(ROW.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub
End Class
