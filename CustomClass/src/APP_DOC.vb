''' <summary>
''' Applies one return, debit or credit note, or prepayment document to a vendor's or customer's
''' invoices, and stores the allocation as a payment record with detail and link rows. The caller
''' fills Param before showing the form. Form_Load then binds the number-prefix combo and calls
''' Load_Press, which reloads any earlier application of the same document and fills the grid, and
''' Calculate_Master, which totals it. Cell edits go through DGV_Changed and Calculate_Detail, which
''' keep each row's balance and the footer labels L_7, L_8 and L_9 consistent. Save runs
''' Permission_Save, then Insert_Detail before the header write, because the header stores the
''' FUN_AR_NET total that Insert_Detail builds. A Param(0) containing "AP-" selects the purchase
''' tables; any other value selects the sale tables.
''' </summary>
Public Class APP_DOC
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Param = New List(Of Object)
    End Sub
    ''' <summary>
    ''' Positional inputs set by the caller before Load: 0 is the document kind code (AP-RET, AP-DN,
    ''' AR-RET, AR-CN, anything else is treated as a prepayment), 1 the vendor or customer id, 2 the
    ''' applied document's id, 3 the currency, 4 the rate, 5 to 7 feed the three precision fields
    ''' below, and 8 is stored as dou_rate1.
    ''' </summary>
    Public Property Param As List(Of Object)
    ''' <summary>
    ''' Records which text box opened the embedded lookup, so the picked row and the focus return to
    ''' that box.
    ''' </summary>
    Public Enum CTRL_KEYPRESS
        T_ACC
        T_CLA
        T_METH
    End Enum 'CTRL_KEYPRESS
    ''' <summary>
    ''' Set in TextBox_KeyPress and read by DoubleClick_KeyPress and Temp_Form_Closing; being a
    ''' single field, it tracks only the most recently opened lookup.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Re-entry guard: Calculate_Detail writes cells, which raises CellValueChanged again, and a
    ''' True value makes those nested events skip recalculation until DGV_CellBeginEdit resets it or
    ''' column 10 changes.
    ''' </summary>
    Private Changed As Boolean
    Private P_DEC_AMT_FOR As Integer
    Private P_DEC_AMT_FUN As Integer
    Private P_DEC_RATE_FOR As Integer
    ''' <summary>
    ''' Functional-currency total of applied amounts at each invoice's own rate; reset and rebuilt
    ''' by Insert_Detail, then written as dou_funar by the header insert or update.
    ''' </summary>
    Private FUN_AR_NET As Double
    ''' <summary>
    ''' Taken from the grid's att_Button in Form_Load; declared WithEvents so its Click reaches
    ''' BTN_GRID_Click.
    ''' </summary>
    Private WithEvents BTN_GRID_1 As System.Windows.Forms.Button
    Private WithEvents TXT_GRID As System.Windows.Forms.TextBox
    Public Sub Prefix()
        ' Purchase documents use the AP-PY prefix type, all others AR-PY.
        Dim P_DOCTYPE = If(Param(0).Contains("AP-"), "AP-PY", "AR-PY")
        ' Loads every prefix and keeps only rows of this type; CopyToDataTable throws when no row
        ' matches, which Form_Load reports through its catch.
        Me.C_PREFIX.DataSource = CustomModule.GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0).Rows.Cast(Of DataRow).Where(Function(r) r("Type") = P_DOCTYPE).CopyToDataTable()
        Me.C_PREFIX.DisplayMember = "Format"
        Me.C_PREFIX.ValueMember = "Module Id"
        ' Preselects the default prefix for the type, overwritten later by Load_Press when a saved
        ' record exists.
        Me.C_PREFIX.SelectedValue = CustomModule.GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM_DEF", "P1", "", "P2", P_DOCTYPE)
    End Sub
    ''' <summary>
    ''' Rebinds the given combo from a fresh prefix query while keeping what the user typed.
    ''' </summary>
    Public Sub Prefix_Refresh(Cmb As ComboBox)
        Dim P_DOCTYPE = If(Param(0).Contains("AP-"), "AP-PY", "AR-PY")
        Dim TMP_Value As String, TMP_DT As DataTable = CustomModule.GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' Captured before rebinding because assigning DataSource replaces the current selection
        ' and text.
        TMP_Value = Cmb.Text.Trim
        Cmb.DataSource = TMP_DT.Rows.Cast(Of DataRow).Where(Function(r) r("Type") = P_DOCTYPE).CopyToDataTable()
        Cmb.DisplayMember = "Format"
        Cmb.ValueMember = "Module Id"
        Cmb.Text = TMP_Value
        Cmb.SelectAll()
    End Sub
    Public Sub Prefix_MouseDown(sender As Object, e As MouseEventArgs) Handles C_PREFIX.MouseDown
        ' TryCast yields Nothing for a non-ComboBox sender; only C_PREFIX is wired to this
        ' handler.
        Prefix_Refresh(TryCast(sender, ComboBox))
    End Sub
    Public Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CustomModule.MyIcon(Me)
        Me.Top = 0
        Try
            ' Missing Param entries throw here and are reported by the catch below, leaving the
            ' form partly loaded.
            Me.P_DEC_AMT_FOR = Me.Param(5)
            Me.P_DEC_AMT_FUN = Me.Param(6)
            Me.P_DEC_RATE_FOR = Me.Param(7)
            Me.BTN_GRID_1 = Me.DGV.att_Button

            ' Builds the grid layout; later code addresses its columns by position: 0 and 1 form
            ' the row key, 1 is the invoice id, 3 the invoice date, 6 its amount, 7 the balance, 9
            ' the applied amount and 10 the tick box.
            GridProperty("AP-PY", "Apply Document", Me.DGV)
            Me.DGV.Columns(1).Frozen = True
            Me.DGV.Columns(3).DefaultCellStyle.Format = "dd-MMM-yyyy"
            ' Prefix must run before Load_Press, which sets C_PREFIX.SelectedValue from the saved
            ' record and needs the list already bound; Calculate_Master runs last because it needs
            ' the rows and the adjusted L_9.
            Me.Prefix()
            Me.Load_Press(Param(0), Param(1), Param(2))
            Me.Calculate_Master()

        Catch ex As Exception
            CustomModule.Loading_Message(CustomModule.MSG_TYPE.Err, CustomModule.MSG_KEY.DB, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' P1 is the document kind code, P2 the party id and P3 the applied document's id; finds an
    ''' existing payment record that already applies P3 and loads its header into the text boxes,
    ''' then loads the invoice lines.
    ''' </summary>
    Public Sub Load_Press(P1 As String, P2 As String, P3 As String)
        ' Becomes True only when an existing application record was found, which changes how the
        ' amount due is shown.
        Dim TMP_Have_Detail = False
        Dim DT = New DataTable
        If P1.Contains("AP-") Then
            Dim P_DOCTYPE As String, P_TYP_ID As Integer
            ' The name and code chosen here match the var_doctype written by Insert_Detail and the
            ' tin_paid written by BTN_OK_Click, so a saved application is found again on the next
            ' load.
            Select Case P1
                Case "AP-RET"
                    P_DOCTYPE = "Purchase Return" : P_TYP_ID = 2
                Case "AP-DN"
                    P_DOCTYPE = "Debit Note" : P_TYP_ID = 3
                Case Else
                    P_DOCTYPE = "Prepayment" : P_TYP_ID = 4
            End Select
            ' The inner join yields one row per link line, all carrying the same header fields;
            ' the select order fixes the DT(0)(0) to DT(0)(10) positions read below, and COALESCE
            ' keeps DBNull out of the text assignments.
            DT = CustomModule.GetTable("dorvolio_ap_py T1 INNER JOIN dorvolio_ap_py_app T4 ON T1.var_id = T4.var_id " & _
                                       "LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id " & _
                                       "LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id",
                                       "COALESCE(T1.var_accid, ''), COALESCE(T2.var_name, ''), " & _
                                       "COALESCE(T1.var_claid, ''), COALESCE(T3.var_name, ''), " & _
                                       "COALESCE(T1.var_ref, ''), " & _
                                       "COALESCE(T1.var_desc, ''), COALESCE(T1.var_pmttype, ''), " & _
                                       "COALESCE(T1.var_pmtref, ''), COALESCE(T1.var_prefix, ''), dat_date, COALESCE(T1.var_id, '')",
                                       Nothing, _
                                       New Object() {"T4.var_doctype", "=", P_DOCTYPE, _
                                                     "AND", _
                                                     "T4.var_docid", "=", P3, _
                                                     "AND", _
                                                     "T1.tin_paid", "=", P_TYP_ID}, _
                                       Nothing, Nothing)
        Else
            ' Same mapping for the sale side, where the kinds are Sale Return and Credit Note.
            Dim P_DOCTYPE As String, P_TYP_ID As Integer
            Select Case P1
                Case "AR-RET"
                    P_DOCTYPE = "Sale Return" : P_TYP_ID = 2
                Case "AR-CN"
                    P_DOCTYPE = "Credit Note" : P_TYP_ID = 3
                Case Else
                    P_DOCTYPE = "Prepayment" : P_TYP_ID = 4
            End Select
            DT = CustomModule.GetTable("dorvolio_ar_py T1 INNER JOIN dorvolio_ar_py_app T4 ON T1.var_id = T4.var_id " & _
                                       "LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id " & _
                                       "LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id",
                                       "COALESCE(T1.var_accid, ''), COALESCE(T2.var_name, ''), " & _
                                       "COALESCE(T1.var_claid, ''), COALESCE(T3.var_name, ''), " & _
                                       "COALESCE(T1.var_ref, ''), " & _
                                       "COALESCE(T1.var_desc, ''), COALESCE(T1.var_pmttype, ''), " & _
                                       "COALESCE(T1.var_pmtref, ''), COALESCE(T1.var_prefix, ''), dat_date, COALESCE(T1.var_id, '')",
                                       Nothing, _
                                       New Object() {"T4.var_doctype", "=", P_DOCTYPE, _
                                                     "AND", _
                                                     "T4.var_docid", "=", P3, _
                                                     "AND", _
                                                     "T1.tin_paid", "=", P_TYP_ID}, _
                                       Nothing, Nothing)
        End If
        ' Only the first row is read since every joined row carries the same header values.
        If DT.Rows.Count > 0 Then
            Me.T_ACC.Text = DT(0)(0)
            Me.T_ACC_NAME.Text = DT(0)(1)
            Me.T_CLA.Text = DT(0)(2)
            Me.T_CLA_NAME.Text = DT(0)(3)
            Me.T_REF.Text = DT(0)(4)
            Me.T_DESC.Text = DT(0)(5)
            Me.T_METH.Text = DT(0)(6)
            Me.T_METH_REF.Text = DT(0)(7)
            ' Works only because Prefix already bound C_PREFIX to the list that contains this id.
            Me.C_PREFIX.SelectedValue = DT(0)(8)
            Me.D_DATE.Value = DT(0)(9)
            ' A non-empty T_ID puts the form in edit mode: BTN_OK_Click then updates this record
            ' instead of generating a new number.
            Me.T_ID.Text = DT(0)(10)
            TMP_Have_Detail = True
        End If

        ' T_ID is still empty when no saved record was found, so the procedure receives an empty
        ' id for a new application.
        Dim DTB = CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_APP_DOC", "P1", P1, "P2", P2, "P3", Me.T_ID.Text.Trim).Tables(0)
        DGV.Rows.Clear()
        ' Rows are added by ItemArray, so the procedure's column order must match the grid's
        ' column order.
        DTB.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) Me.DGV.Rows.Add(r.ItemArray))
        ' In edit mode the amounts this record already applied are added back to the amount due,
        ' so they can be redistributed; for example L_9 at 100 and saved rows of 30 and 20 give
        ' 150, and Calculate_Master then shows 150 − 50 = 100 still open.
        If TMP_Have_Detail Then
            Dim RET As Double
            Me.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And ToDouble(r.Cells("Applied Payment").Value, Me.P_DEC_AMT_FOR) <> 0).ToList.ForEach(Sub(r) RET += ToDouble(r.Cells("Applied Payment").Value, Me.P_DEC_AMT_FOR))
            Me.L_9.Text = ToDoubleFormat(ToDouble(Me.L_9.Text, Me.P_DEC_AMT_FOR) + ToDouble(RET, Me.P_DEC_AMT_FOR), Me.P_DEC_AMT_FOR)
        End If
        ' Puts the cursor on the first row's Applied Payment cell and scrolls that column into
        ' view for immediate entry.
        If Me.DGV.RowCount > 0 Then
            Me.DGV.CurrentCell = Me.DGV.Item("Applied Payment", 0)
            Me.DGV.FirstDisplayedScrollingColumnIndex = Me.DGV.Item("Applied Payment", 0).ColumnIndex
        End If
    End Sub
    ''' <summary>
    ''' Returns True to block the save, stopping at the first failed check and, for grid checks,
    ''' moving the current cell to the offending row.
    ''' </summary>
    Public Function Permission_Save() As Boolean
        If CustomModule.InvalidComboBox(Me.C_PREFIX, "Number Prefix") Then Return True
        Dim Max_Date As DataGridViewCell = Nothing
        ' The account must exist in the account master and have tin_inactive = 0.
        If CustomModule.InvalidTextBoxDatabase(Me.T_ACC, {"Account"}, "dorvolio_mt_acc", "var_id", "var_id", "=", Me.T_ACC.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        ' The class is checked against the master only when SysClass returns True for the entered
        ' text.
        If CustomModule.SysClass(Me.T_CLA.Text.Trim) Then
            If CustomModule.InvalidTextBoxDatabase(Me.T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", "var_id", "=", Me.T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        End If
        ' The payment method is optional and is checked only when something is typed.
        If Me.T_METH.Text.Trim <> "" Then
            If CustomModule.InvalidTextBoxDatabase(Me.T_METH, {"Payment Method"}, "dorvolio_mt_pmt_meth", "var_id", "var_id", "=", Me.T_METH.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        End If
        ' Commits any cell still being edited, which raises CellValueChanged and refreshes L_7 and
        ' L_8 before they are tested.
        Me.DGV.EndEdit()
        ' A negative L_8 means more is applied than is due; for example L_9 at 100 and L_7 at 120
        ' leave −20 and the save is refused.
        If ToDouble(Me.L_8.Text.Trim, Me.P_DEC_AMT_FOR) < 0 Then
            MsgBox("- Applied Payment : " & ToDoubleFormat(Me.L_7.Text.Trim, Me.P_DEC_AMT_FOR) & " is bigger than" & ControlChars.NewLine & "- Amount Due : " & ToDoubleFormat(Me.L_9.Text.Trim, Me.P_DEC_AMT_FOR) & ControlChars.NewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
            Return True
        End If

        ' Reloads the lines fresh from the database so the grid is checked against current invoice
        ' figures, not the ones read when the form opened.
        Dim DTB = CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_APP_DOC", "P1", Param(0), "P2", Param(1), "P3", Me.T_ID.Text.Trim).Tables(0)
        ' The composite key lets Rows.Find match each grid row by its first two cells; assigning
        ' it throws if the result holds duplicate key pairs.
        DTB.PrimaryKey = {DTB.Columns(0), DTB.Columns(1)}
        ' First check: a grid row counts as a failure when its key is absent from the fresh
        ' result, or when its applied column 9 exceeds the fresh column 6, for example 90 applied
        ' against 80.
        Max_Date = Me.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r)
                                                                   Dim FROW As DataRow = DTB.Rows.Find({r.Cells(0).Value, r.Cells(1).Value})
                                                                   If Information.IsNothing(FROW) Then
                                                                       Return True
                                                                   Else
                                                                       Return Not r.IsNewRow And ToDouble(r.Cells(9).Value, Me.P_DEC_AMT_FOR) > ToDouble(FROW(6), Me.P_DEC_AMT_FOR)
                                                                   End If
                                                               End Function).Select(Function(r) r.Cells(9)).FirstOrDefault
        If Not IsNothing(Max_Date) Then
            CustomModule.Loading_Message(CustomModule.MSG_TYPE.War, CustomModule.MSG_KEY.WAR_PMT)
            Me.DGV.CurrentCell = Max_Date
            Return True
        End If

        ' Second check: a row with a positive applied amount whose invoice date, fresh column 3,
        ' is later than the payment date D_DATE fails, and the date cell is selected.
        Max_Date = Me.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r)
                                                                   Dim FROW As DataRow = DTB.Rows.Find({r.Cells(0).Value, r.Cells(1).Value})
                                                                   If Information.IsNothing(FROW) Then
                                                                       Return True
                                                                   Else
                                                                       Return Not r.IsNewRow And CDate(FROW(3)) > Me.D_DATE.Value.Date And ToDouble(r.Cells(9).Value, Me.P_DEC_AMT_FOR) > 0
                                                                   End If
                                                               End Function).Select(Function(r) r.Cells(3)).FirstOrDefault
        If Not IsNothing(Max_Date) Then
            CustomModule.Loading_Message(CustomModule.MSG_TYPE.War, CustomModule.MSG_KEY.WAR_DAT, "applied payment", "purchase")
            Me.DGV.CurrentCell = Max_Date
            Return True
        End If
        ' Third check: no row may carry a negative applied amount.
        Max_Date = Me.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And ToDouble(r.Cells(9).Value, Me.P_DEC_AMT_FOR) < 0).Select(Function(r) r.Cells(9)).FirstOrDefault
        If Not IsNothing(Max_Date) Then
            MsgBox("The applied payment is negative. Operation not allowed!", MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
            Me.DGV.CurrentCell = Max_Date
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Writes one detail row and one link row per grid row under the payment id Num and rebuilds
    ''' FUN_AR_NET; rows with zero applied are written too, since only the new-row placeholder is
    ''' skipped.
    ''' </summary>
    Public Sub Insert_Detail(Num As String)
        Dim P_DOCTYPE As String, P_TYP_ID As Integer
        ' Reset so a second save on the same form does not add onto the previous total.
        Me.FUN_AR_NET = 0
        If Param(0).Contains("AP-") Then
            Select Case Param(0)
                Case "AP-RET"
                    P_DOCTYPE = "Purchase Return"
                Case "AP-DN"
                    P_DOCTYPE = "Debit Note"
                Case Else
                    P_DOCTYPE = "Prepayment"
            End Select
            ' Every real grid row, in display order, which also fixes the int_line numbering.
            Dim DT_ROW = Me.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
            Dim LIS_ID = DT_ROW.Select(Function(r) r.Cells(1).Value).ToArray
            ' Fetches the rates of all listed invoice ids in one query; the primary key on var_id
            ' lets Rows.Find look each up.
            Dim DT_CUR = CustomModule.GetTable("dorvolio_ap_in T1", _
                                               "T1.var_id, T1.dou_rate", _
                                               "T1.var_id", _
                                               New Object() {"T1.var_id", "IN", LIS_ID}, _
                                               Nothing, Nothing)
            DT_CUR.PrimaryKey = {DT_CUR.Columns(0)}
            ' For each row, RATE is the applied amount at the invoice's own rate, or 1 when the
            ' invoice is not found in dorvolio_ap_in, and is summed into FUN_AR_NET. RATE1 is the
            ' applied amount at Param(4) and is stored as dou_funapp. Example: 50 applied at an
            ' invoice rate of 4100 with Param(4) at 4000 adds 205000 to FUN_AR_NET and stores
            ' 200000.
            Dim RATE, BASE_ER, RATE1, FUN_NET As Double
            DT_ROW.ForEach(Sub(r)
                               ' P_TYP_ID starts at 0 here and serves as the line counter, giving
                               ' int_line values 1, 2, 3 and so on.
                               P_TYP_ID += 1
                               FUN_NET = ToDouble(r.Cells("Applied Payment").Value, Me.P_DEC_AMT_FOR)
                               Dim TMP As DataRow : TMP = DT_CUR.Rows.Find(r.Cells(1).Value)
                               BASE_ER = If(Information.IsNothing(TMP), 1, ToDouble(TMP(1), Me.P_DEC_RATE_FOR))
                               RATE = ToDouble(FUN_NET * BASE_ER, Me.P_DEC_AMT_FUN)
                               Me.FUN_AR_NET = ToDouble(Me.FUN_AR_NET + RATE, Me.P_DEC_AMT_FUN)
                               ' Uses Param(4) as given, without the fall-back to 1 that
                               ' BTN_OK_Click applies to its header rate.
                               RATE1 = ToDouble(FUN_NET * Me.Param(4), Me.P_DEC_AMT_FUN)
                               ' Detail row: discount and amount fields are stored as 0, the
                               ' applied amount in both currencies.
                               CustomModule.InsertTable("dorvolio_ap_py_det", _
                                                        "var_id", Num, _
                                                        "int_line", P_TYP_ID, _
                                                        "var_docid", r.Cells(1).Value, _
                                                        "var_claid", Me.T_CLA.Text.Trim, _
                                                        "var_desc", r.Cells("Description").Value, _
                                                        "dou_disc", 0, _
                                                        "dou_app", FUN_NET, _
                                                        "dou_amt", 0, _
                                                        "dou_fundisc", 0, _
                                                        "dou_funapp", RATE1, _
                                                        "dou_funamt", 0)
                               ' Link row tying this payment line (var_num is the invoice id) to
                               ' the applied document Param(2) and its kind name; Load_Press finds
                               ' the record again through var_doctype and var_docid.
                               CustomModule.InsertTable("dorvolio_ap_py_app", _
                                                        "var_id", Num, _
                                                        "int_line", P_TYP_ID, _
                                                        "var_num", r.Cells(1).Value, _
                                                        "var_doctype", P_DOCTYPE, _
                                                        "var_docid", Me.Param(2), _
                                                        "var_claid", Me.T_CLA.Text.Trim, _
                                                        "var_desc", r.Cells("Description").Value, _
                                                        "dou_app", FUN_NET, _
                                                        "dou_funapp", RATE1)
                           End Sub)
        Else
            ' Sale document kinds map to the names that Load_Press filters on.
            Select Case Param(0)
                Case "AR-RET"
                    P_DOCTYPE = "Sale Return"
                Case "AR-CN"
                    P_DOCTYPE = "Credit Note"
                Case Else
                    P_DOCTYPE = "Prepayment"
            End Select
            ' All real rows, including zero-applied ones, as in the purchase branch.
            Dim DT_ROW = Me.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
            Dim LIS_ID = DT_ROW.Select(Function(r) r.Cells(1).Value).ToArray
            ' Invoice rates come from the sale invoice table for these ids.
            Dim DT_CUR = CustomModule.GetTable("dorvolio_ar_in T1", _
                                               "T1.var_id, T1.dou_rate", _
                                               "T1.var_id", _
                                               New Object() {"T1.var_id", "IN", LIS_ID}, _
                                               Nothing, Nothing)
            DT_CUR.PrimaryKey = {DT_CUR.Columns(0)}
            ' The same rates are used as in the purchase branch, read from dorvolio_ar_in.
            Dim RATE, BASE_ER, RATE1, FUN_NET As Double
            ' Same per-row conversion and numbering as the purchase loop, writing to the sale
            ' detail and link tables.
            DT_ROW.ForEach(Sub(r)
                               P_TYP_ID += 1
                               FUN_NET = ToDouble(r.Cells("Applied Payment").Value, Me.P_DEC_AMT_FOR)
                               Dim TMP As DataRow : TMP = DT_CUR.Rows.Find(r.Cells(1).Value)
                               BASE_ER = If(Information.IsNothing(TMP), 1, ToDouble(TMP(1), Me.P_DEC_RATE_FOR))
                               RATE = ToDouble(FUN_NET * BASE_ER, Me.P_DEC_AMT_FUN)
                               Me.FUN_AR_NET = ToDouble(Me.FUN_AR_NET + RATE, Me.P_DEC_AMT_FUN)
                               RATE1 = ToDouble(FUN_NET * Me.Param(4), Me.P_DEC_AMT_FUN)
                               CustomModule.InsertTable("dorvolio_ar_py_det", _
                                                        "var_id", Num, _
                                                        "int_line", P_TYP_ID, _
                                                        "var_docid", r.Cells(1).Value, _
                                                        "var_claid", Me.T_CLA.Text.Trim, _
                                                        "var_desc", r.Cells("Description").Value, _
                                                        "dou_disc", 0, _
                                                        "dou_app", FUN_NET, _
                                                        "dou_amt", 0, _
                                                        "dou_fundisc", 0, _
                                                        "dou_funapp", RATE1, _
                                                        "dou_funamt", 0)
                               CustomModule.InsertTable("dorvolio_ar_py_app", _
                                                        "var_id", Num, _
                                                        "int_line", P_TYP_ID, _
                                                        "var_num", r.Cells(1).Value, _
                                                        "var_doctype", P_DOCTYPE, _
                                                        "var_docid", Me.Param(2), _
                                                        "var_claid", Me.T_CLA.Text.Trim, _
                                                        "var_desc", r.Cells("Description").Value, _
                                                        "dou_app", FUN_NET, _
                                                        "dou_funapp", RATE1)
                           End Sub)
        End If
    End Sub
    ''' <summary>
    ''' Handles both menu items: Save validates and writes, then returns OK; Close only returns
    ''' Cancel.
    ''' </summary>
    Public Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        Try
            If sender Is Me.M_SAVE Then
                ' A failed validation leaves the dialog open with the offending cell selected.
                If Me.Permission_Save Then Exit Sub
                Dim Num As String, P_TYP_ID As Integer, P_RATE, RATE_FUN As Double
                If Param(0).Contains("AP-") Then
                    If Me.T_ID.Text.Trim = "" Then
                        ' Asks for the next number with P3 = 0; if a payment with that id already
                        ' exists, Exist reports it and the save stops, otherwise the function is
                        ' called again with P3 = 1 and that result is used.
                        Num = CustomModule.GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", Me.C_PREFIX.SelectedValue, "P2", "AP-PY", "P3", 0)
                        If CustomModule.Exist("dorvolio_ap_py", "var_id", {"var_id", "=", Num}, {"payment", Num}, True) Then Exit Sub
                        Num = CustomModule.GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", Me.C_PREFIX.SelectedValue, "P2", "AP-PY", "P3", 1)
                    Else
                        Num = Me.T_ID.Text.Trim
                    End If
                    ' Same codes as Load_Press, written to tin_paid so the record can be found
                    ' again.
                    Select Case Param(0)
                        Case "AP-RET"
                            P_TYP_ID = 2
                        Case "AP-DN"
                            P_TYP_ID = 3
                        Case Else
                            P_TYP_ID = 4
                    End Select
                    ' A rate of zero or below is treated as 1; for example L_7 at 250 with a rate
                    ' of 4000 gives RATE_FUN 1000000, and with a rate of 0 gives 250.
                    P_RATE = If(Me.Param(4) <= 0, 1, Me.Param(4))
                    RATE_FUN = ToDouble(ToDouble(Me.L_7.Text.Trim, Me.P_DEC_AMT_FOR) * P_RATE, Me.P_DEC_AMT_FUN)
                    ' For a new record the details are written first so FUN_AR_NET is ready for
                    ' the header.
                    If Me.T_ID.Text.Trim = "" Then
                        Me.Insert_Detail(Num)
                        ' Header row: dou_app and dou_net both take the L_7 total, the functional
                        ' fields take RATE_FUN, and dat_date joins the chosen day with the current
                        ' time of day.
                        CustomModule.InsertTable("dorvolio_ap_py", _
                                                 "var_id", Num, _
                                                 "var_type", "Apply to Purchase Invoice", _
                                                 "var_accid", Me.T_ACC.Text.Trim, _
                                                 "var_venid", Me.Param(1), _
                                                 "var_claid", Me.T_CLA.Text.Trim, _
                                                 "var_status", "Open", _
                                                 "var_ref", Me.T_REF.Text.Trim, _
                                                 "var_desc", Me.T_DESC.Text.Trim, _
                                                 "var_pmttype", Me.T_METH.Text.Trim, _
                                                 "var_pmtref", Me.T_METH_REF.Text.Trim, _
                                                 "var_prefix", Me.C_PREFIX.SelectedValue, _
                                                 "var_create", CustomClass.CustomModule.UID, _
                                                 "dat_create", Now, _
                                                 "dat_date", Me.D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                                 "dou_disc", 0, _
                                                 "dou_app", ToDouble(Me.L_7.Text.Trim, Me.P_DEC_AMT_FOR), _
                                                 "dou_amt", 0, _
                                                 "dou_net", ToDouble(Me.L_7.Text.Trim, Me.P_DEC_AMT_FOR), _
                                                 "tin_paid", P_TYP_ID, _
                                                 "var_cur", Me.Param(3), _
                                                 "dou_rate", Me.Param(4), _
                                                 "dou_rate1", Me.Param(8), _
                                                 "dou_funapp", RATE_FUN, _
                                                 "dou_fundisc", 0, _
                                                 "dou_funamt", 0, _
                                                 "dou_funnet", RATE_FUN, _
                                                 "dou_funar", Me.FUN_AR_NET)
                        ' Storing the number switches the form to edit mode, so another Save
                        ' updates this record instead of inserting a second one.
                        Me.T_ID.Text = Num
                    Else
                        Num = Me.T_ID.Text.Trim
                        ' Edit path: the status procedure runs with L_CUR1 before the old lines
                        ' are removed; then the detail and link rows are deleted and written again
                        ' from the grid, so rows dropped from the grid disappear.
                        CustomModule.ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AP-PY", "P2", Me.T_ID.Text.Trim, "P3", Me.L_CUR1.Text.Trim)
                        CustomModule.DeleteTable("dorvolio_ap_py_det", "var_id", "=", Num)
                        CustomModule.DeleteTable("dorvolio_ap_py_app", "var_id", "=", Num)
                        Me.Insert_Detail(Num)
                        ' The update leaves var_type, var_prefix, var_create and dat_create as
                        ' first saved.
                        CustomModule.UpdateTable("dorvolio_ap_py", _
                                                 {"var_id", "=", Num}, _
                                                 "var_accid", Me.T_ACC.Text.Trim, _
                                                 "var_venid", Me.Param(1), _
                                                 "var_claid", Me.T_CLA.Text.Trim, _
                                                 "var_status", "Open", _
                                                 "var_ref", Me.T_REF.Text.Trim, _
                                                 "var_desc", Me.T_DESC.Text.Trim, _
                                                 "var_pmttype", Me.T_METH.Text.Trim, _
                                                 "var_pmtref", Me.T_METH_REF.Text.Trim, _
                                                 "dat_modify", Now, _
                                                 "dat_date", Me.D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                                 "dou_app", ToDouble(Me.L_7.Text.Trim, Me.P_DEC_AMT_FOR), _
                                                 "dou_net", ToDouble(Me.L_7.Text.Trim, Me.P_DEC_AMT_FOR), _
                                                 "tin_paid", P_TYP_ID, _
                                                 "var_cur", Me.Param(3), _
                                                 "dou_rate", Me.Param(4), _
                                                 "dou_rate1", Me.Param(8), _
                                                 "dou_funapp", RATE_FUN, _
                                                 "dou_fundisc", 0, _
                                                 "dou_funamt", 0, _
                                                 "dou_funnet", RATE_FUN, _
                                                 "dou_funar", Me.FUN_AR_NET)
                    End If
                    ' The message names the applied document from Param(2), not the payment
                    ' number.
                    MsgBox("The document record with id: '" & Me.Param(2) & "' was successfully applied.", MsgBoxStyle.Information, CustomClass.CustomModule.AppMsg)
                Else
                    If Me.T_ID.Text.Trim = "" Then
                        ' Same numbering steps as the purchase branch, using AR-PY and dorvolio_ar_py.
                        Num = CustomModule.GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", Me.C_PREFIX.SelectedValue, "P2", "AR-PY", "P3", 0)
                        ' Exist is given the word receipt for its message on the sale side.
                        If CustomModule.Exist("dorvolio_ar_py", "var_id", {"var_id", "=", Num}, {"receipt", Num}, True) Then Exit Sub
                        Num = CustomModule.GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", Me.C_PREFIX.SelectedValue, "P2", "AR-PY", "P3", 1)
                    Else
                        Num = Me.T_ID.Text.Trim
                    End If
                    Select Case Param(0)
                        Case "AR-RET"
                            P_TYP_ID = 2
                        Case "AR-CN"
                            P_TYP_ID = 3
                        Case Else
                            P_TYP_ID = 4
                    End Select
                    ' Same rate fall-back and conversion as the purchase branch.
                    P_RATE = If(Me.Param(4) <= 0, 1, Me.Param(4))
                    RATE_FUN = ToDouble(ToDouble(Me.L_7.Text.Trim, Me.P_DEC_AMT_FOR) * P_RATE, Me.P_DEC_AMT_FUN)
                    ' Details before header, for the same FUN_AR_NET reason as in the purchase
                    ' branch.
                    If Me.T_ID.Text.Trim = "" Then
                        Me.Insert_Detail(Num)
                        CustomModule.InsertTable("dorvolio_ar_py", _
                                                 "var_id", Num, _
                                                 "var_type", "Apply to Sale Invoice", _
                                                 "var_accid", Me.T_ACC.Text.Trim, _
                                                 "var_cusid", Me.Param(1), _
                                                 "var_claid", Me.T_CLA.Text.Trim, _
                                                 "var_status", "Open", _
                                                 "var_ref", Me.T_REF.Text.Trim, _
                                                 "var_desc", Me.T_DESC.Text.Trim, _
                                                 "var_pmttype", Me.T_METH.Text.Trim, _
                                                 "var_pmtref", Me.T_METH_REF.Text.Trim, _
                                                 "var_prefix", Me.C_PREFIX.SelectedValue, _
                                                 "var_create", CustomClass.CustomModule.UID, _
                                                 "dat_create", Now, _
                                                 "dat_date", Me.D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                                 "dou_disc", 0, _
                                                 "dou_app", ToDouble(Me.L_7.Text.Trim, Me.P_DEC_AMT_FOR), _
                                                 "dou_amt", 0, _
                                                 "dou_net", ToDouble(Me.L_7.Text.Trim, Me.P_DEC_AMT_FOR), _
                                                 "tin_paid", P_TYP_ID, _
                                                 "var_cur", Me.Param(3), _
                                                 "dou_rate", Me.Param(4), _
                                                 "dou_rate1", Me.Param(8), _
                                                 "dou_funapp", RATE_FUN, _
                                                 "dou_fundisc", 0, _
                                                 "dou_funamt", 0, _
                                                 "dou_funnet", RATE_FUN, _
                                                 "dou_funar", Me.FUN_AR_NET)
                        ' Switches the form to edit mode for any further save.
                        Me.T_ID.Text = Num
                    Else
                        Num = Me.T_ID.Text.Trim
                        ' Same order as the purchase edit path: status procedure, delete old
                        ' lines, rewrite lines, update the header.
                        CustomModule.ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AR-PY", "P2", Me.T_ID.Text.Trim, "P3", Me.L_CUR1.Text.Trim)
                        CustomModule.DeleteTable("dorvolio_ar_py_det", "var_id", "=", Num)
                        CustomModule.DeleteTable("dorvolio_ar_py_app", "var_id", "=", Num)
                        Me.Insert_Detail(Num)
                        CustomModule.UpdateTable("dorvolio_ar_py", _
                                                 {"var_id", "=", Num}, _
                                                 "var_accid", Me.T_ACC.Text.Trim, _
                                                 "var_cusid", Me.Param(1), _
                                                 "var_claid", Me.T_CLA.Text.Trim, _
                                                 "var_status", "Open", _
                                                 "var_ref", Me.T_REF.Text.Trim, _
                                                 "var_desc", Me.T_DESC.Text.Trim, _
                                                 "var_pmttype", Me.T_METH.Text.Trim, _
                                                 "var_pmtref", Me.T_METH_REF.Text.Trim, _
                                                 "dat_modify", Now, _
                                                 "dat_date", Me.D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                                 "dou_app", ToDouble(Me.L_7.Text.Trim, Me.P_DEC_AMT_FOR), _
                                                 "dou_net", ToDouble(Me.L_7.Text.Trim, Me.P_DEC_AMT_FOR), _
                                                 "tin_paid", P_TYP_ID, _
                                                 "var_cur", Me.Param(3), _
                                                 "dou_rate", Me.Param(4), _
                                                 "dou_rate1", Me.Param(8), _
                                                 "dou_funapp", RATE_FUN, _
                                                 "dou_fundisc", 0, _
                                                 "dou_funamt", 0, _
                                                 "dou_funnet", RATE_FUN, _
                                                 "dou_funar", Me.FUN_AR_NET)
                    End If
                    MsgBox("The document record with id: '" & Me.Param(2) & "' was successfully applied.", MsgBoxStyle.Information, CustomClass.CustomModule.AppMsg)
                End If
                ' Setting DialogResult closes the form when it was shown with ShowDialog and tells
                ' the caller the save succeeded.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        Catch ex As Exception
            ' Failures, including those after some rows were already written, are shown as a
            ' message and leave the form open.
            CustomModule.Loading_Message(CustomModule.MSG_TYPE.Err, CustomModule.MSG_KEY.DB, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The grid's attached button opens an editor chosen by its Tag; for Description it edits the
    ''' current row's description and writes it back only on OK.
    ''' </summary>
    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID_1.Click
        Try
            If sender Is Me.BTN_GRID_1 Then
                Dim GSEL = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                Select Case Me.BTN_GRID_1.Tag
                    Case "Description"
                        Dim Cell As DataGridViewCell = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex).Cells("Description")
                        Dim DESC As DESC = New DESC(NullOK(Cell.Value).TrimEnd)
                        If DESC.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Cell.Value = DESC.T_DESC.Text.TrimEnd
                        End If
                End Select
                ' Returns focus to the grid after the editor closes.
                Me.DGV.Select()
            End If
        Catch ex As Exception
            CustomModule.Loading_Message(CustomModule.MSG_TYPE.Err, CustomModule.MSG_KEY.DB, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Ignores header cells (index −1); for the grid, a column 10 change always recalculates, while
    ''' other columns recalculate only on the first change after an edit begins. For example, typing
    ''' 40 in column 9 recalculates once, and the column 7 write made by Calculate_Detail is then
    ''' skipped.
    ''' </summary>
    Public Sub DGV_Changed(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If (Not e.ColumnIndex = -1 And Not e.RowIndex = -1) Then
            If sender Is Me.DGV Then
                If e.ColumnIndex = 10 Then Changed = False
                If Not Changed Then
                    Me.Changed = True
                    Me.Calculate_Detail(e.ColumnIndex, e.RowIndex)
                End If
                Return
            End If
            If e.ColumnIndex = 4 Then
                Calculate_Master()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Re-arms recalculation for the next user edit.
    ''' </summary>
    Public Sub DGV_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DGV.CellBeginEdit
        Me.Changed = False
    End Sub
    ''' <summary>
    ''' Each button opens a modal lookup seeded with the current text and "TRUE", and on OK copies
    ''' the code and, for account and class, the name from the first selected row; the payment
    ''' method has no name box.
    ''' </summary>
    Public Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_ACC.Click, B_METH.Click, B_CLA.Click
        If sender Is Me.B_ACC Then
            Dim DIALOG As New DIALOG
            With DIALOG
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                .Pro_Param.Add(Me.T_ACC.Text.Trim)
                .Pro_Param.Add("TRUE")
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GSEL = .dgv.SelectedRows(0)

                    Me.T_ACC.Text = GSEL.Cells(0).Value
                    Me.T_ACC_NAME.Text = GSEL.Cells(1).Value

                End If
            End With
        ElseIf sender Is Me.B_CLA Then
            Dim DIALOG As New DIALOG
            With DIALOG
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                .Pro_Param.Add(Me.T_CLA.Text.Trim)
                .Pro_Param.Add("TRUE")
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GSEL = .dgv.SelectedRows(0)

                    Me.T_CLA.Text = GSEL.Cells(0).Value
                    Me.T_CLA_NAME.Text = GSEL.Cells(1).Value

                End If
            End With
        ElseIf sender Is Me.B_METH Then
            Dim DIALOG As New DIALOG
            With DIALOG
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                .Pro_Param.Add(Me.T_METH.Text.Trim)
                .Pro_Param.Add("TRUE")
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GSEL = .dgv.SelectedRows(0)

                    Me.T_METH.Text = GSEL.Cells(0).Value

                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' On Enter, shows a SHOW lookup form embedded under the text box and spanning to the right
    ''' edge of T_DESC; with no match it closes and warns, with one match it picks that row at once,
    ''' and otherwise the user picks by double-click or Enter.
    ''' </summary>
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ACC.KeyPress, T_CLA.KeyPress, T_METH.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim Simple_Form As New SHOW
                With Simple_Form
                    ' A form must stop being top-level before it can be added to another control's
                    ' Controls collection.
                    .TopLevel = False
                    .Pro_TextBox = DirectCast(sender, TextBox)
                    .Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right
                    .Location = New System.Drawing.Point(sender.Left, sender.Bottom - 1)
                    .Width = Me.T_DESC.Right - sender.Left
                    With CType(Simple_Form, SHOW)
                        Dim GridView As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                        ' Handlers are attached to this instance only, so each lookup wires its
                        ' own form and grid.
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler GridView.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler GridView.KeyDown, AddressOf Temp_GridView_KeyDown
                        If sender Is Me.T_ACC Then
                            CTRL = CTRL_KEYPRESS.T_ACC
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                            .Pro_Param.Add(Me.T_ACC.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        ElseIf sender Is Me.T_CLA Then
                            CTRL = CTRL_KEYPRESS.T_CLA
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                            .Pro_Param.Add(Me.T_CLA.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        ElseIf sender Is Me.T_METH Then
                            CTRL = CTRL_KEYPRESS.T_METH
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                            .Pro_Param.Add(Me.T_METH.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        End If
                        ' DoubleClick_KeyPress later finds this form through Controls("SHOW"), so
                        ' it relies on the form's Name being SHOW.
                        Me.Controls.Add(Simple_Form)
                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        ' The row count is read after Show and Focus, and only the 0 and 1 cases
                        ' act automatically.
                        Select Case .DGV.RowCount
                            Case 0
                                Simple_Form.Close()
                                CustomModule.Loading_Message(CustomModule.MSG_TYPE.War, CustomModule.MSG_KEY.WAR_NOT_FOU)
                            Case 1
                                Me.DoubleClick_KeyPress(GridView)
                        End Select
                    End With

                End With
            End If
        Catch ex As Exception
            CustomModule.Loading_Message(CustomModule.MSG_TYPE.Err, CustomModule.MSG_KEY.DB, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only clicks on data cells pick a row; header clicks are ignored.
    ''' </summary>
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If (Not e.RowIndex = -1 And Not e.ColumnIndex = -1) Then
            Me.DoubleClick_KeyPress(sender)
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                Me.DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Closing the lookup, whether after a pick or otherwise, returns focus to the text box
    ''' recorded in CTRL.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ACC
                Me.T_ACC.Focus()
            Case CTRL_KEYPRESS.T_CLA
                Me.T_CLA.Focus()
            Case CTRL_KEYPRESS.T_METH
                Me.T_METH.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Copies the selected lookup row into the box recorded in CTRL and closes the embedded form,
    ''' which raises Temp_Form_Closing; with no selected row nothing changes and the lookup stays
    ''' open.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim SIMPLE_FORM As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim GridView As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If GridView.SelectedRows.Count > 0 Then
            Dim GSEL = GridView.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ACC
                    Me.T_ACC.Text = GSEL.Cells(0).Value
                    Me.T_ACC_NAME.Text = GSEL.Cells(1).Value
                    SIMPLE_FORM.Close()
                Case CTRL_KEYPRESS.T_CLA
                    Me.T_CLA.Text = GSEL.Cells(0).Value
                    Me.T_CLA_NAME.Text = GSEL.Cells(1).Value
                    SIMPLE_FORM.Close()
                Case CTRL_KEYPRESS.T_METH
                    Me.T_METH.Text = GSEL.Cells(0).Value
                    SIMPLE_FORM.Close()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Recomputes one row after a cell change: a column 10 tick fills column 9 from what is still
    ''' unapplied, an untick clears it, and every change refreshes the balance column and the
    ''' footer.
    ''' </summary>
    Public Sub Calculate_Detail(ColInd As Integer, RowInd As Integer)
        Dim GROW As DataGridViewRow = Me.DGV.Rows(RowInd)
        If Not GROW.IsNewRow Then
            Dim AP_AMT = ToDouble(GROW.Cells(6).Value, Me.P_DEC_AMT_FOR)
            If ColInd = 10 Then
                If GROW.Cells(10).Value = True Then
                    Dim APP, APP1, APP2 As Double
                    APP = ToDouble(Me.L_8.Text.Trim, Me.P_DEC_AMT_FOR)
                    APP2 = ToDouble(GROW.Cells(9).Value, Me.P_DEC_AMT_FOR)
                    ' Nothing is left to apply; the tick is removed only when the row holds no
                    ' amount, and that removal re-enters through DGV_Changed and sets column 9 to
                    ' 0.
                    If APP <= 0 Then
                        If ToDouble(GROW.Cells(9).Value, Me.P_DEC_AMT_FOR) = 0 Then GROW.Cells(10).Value = False
                        Exit Sub
                    Else
                        ' The row may take what is still unapplied plus what it already holds,
                        ' capped at its amount; for example L_8 at 70, 10 already applied and
                        ' column 6 at 50 gives 80, capped to 50, while a column 6 of 100 would
                        ' give 80.
                        APP1 = ToDouble(APP + APP2, Me.P_DEC_AMT_FOR)
                        If AP_AMT >= APP1 Then
                            GROW.Cells(9).Value = APP1
                        Else
                            GROW.Cells(9).Value = AP_AMT
                        End If
                    End If
                Else
                    GROW.Cells(9).Value = 0
                End If
            End If
            ' Balance = invoice amount minus applied, for example 50 − 30 = 20; this runs for any
            ' column change, not only the tick.
            GROW.Cells(7).Value = ToDouble(AP_AMT - ToDouble(GROW.Cells(9).Value, Me.P_DEC_AMT_FOR), Me.P_DEC_AMT_FOR)
        End If
        ' Runs even for the new-row placeholder, so the footer is always refreshed.
        Me.Calculate_Master()
    End Sub
    ''' <summary>
    ''' Sums column 9 over the real rows into L_7 and shows L_9 minus that sum in L_8; for example
    ''' L_9 at 150 and a sum of 50 show 100 in red, while zero or a negative result shows in black.
    ''' </summary>
    Public Sub Calculate_Master()
        Dim RET As Double
        Me.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r) RET += ToDouble(r.Cells(9).Value, Me.P_DEC_AMT_FOR))
        Me.L_7.Text = ToDoubleFormat(RET, Me.P_DEC_AMT_FOR)
        Me.L_8.Text = ToDoubleFormat(ToDouble(Me.L_9.Text.Trim, Me.P_DEC_AMT_FOR) - RET, Me.P_DEC_AMT_FOR)
        If ToDouble(Me.L_8.Text, Me.P_DEC_AMT_FOR) > 0 Then
            Me.L_8.ForeColor = Global.System.Drawing.Color.Red
        Else
            Me.L_8.ForeColor = Global.System.Drawing.Color.Black
        End If
    End Sub
End Class
