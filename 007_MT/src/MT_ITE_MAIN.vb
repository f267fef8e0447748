Imports CustomClass.CustomModule
Partial Public Class MT_ITE_MAIN
    Inherits System.Windows.Forms.Form

    Friend WithEvents CTMS_SET As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_SET_NOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_RANGE As System.Windows.Forms.ToolStripMenuItem

    Private Var_TableName As String
    Private Var_Field As String
    Private Var_OrderBy As String
    Private Var_Where As Object()
    Private Var_Control As Control()
    Private Var_Adapter As MySql.Data.MySqlClient.MySqlDataAdapter()
    Private Var_DataSet As DataSet


    Private Var_Decimal_Price As Integer
    Private Var_Decimal_Qty As Integer
    Private Var_Category As Integer

    Private WithEvents Var_Button As Button

    Private Property T_PIC As New TextBox

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Var_Button = DGV1.att_Button
        GridHeader(DGV1, {"", "Option Code", "Option", "Inventory", "Barcode", "Item Code", "Price", "Delivery", "Min Delivery", "Max Delivery", "Item ID"}, {4, 10, 15, 7, 10, 10, 10, 7, 8, 8, 11}, {"", "Inventory", "Delivery"}, {ColumnType.NONE, ColumnType.NONE, ColumnType.NONE}, Nothing)
        GridHeader(DGV2, {"Key", "Value"}, {25, 25})
        GridHeader(DGV3, {"Key", "Value"}, {25, 25})

        Dim c_DGV1 As DataGridViewImageColumn = New DataGridViewImageColumn
        c_DGV1.Name = "Image"
        c_DGV1.HeaderText = ""
        ' Display index 1 shows the image second, after the unnamed first column.
        c_DGV1.DisplayIndex = 1
        c_DGV1.Width = 80
        c_DGV1.Resizable = DataGridViewTriState.[False]
        c_DGV1.ImageLayout = DataGridViewImageCellLayout.Zoom
        DGV1.Columns.Add(c_DGV1)
        DGV1.Columns.Item("").Resizable = DataGridViewTriState.[False]
        DGV1.Columns.Item("Option Code").Visible = False
        DGV1.Columns.Item("Option").ReadOnly = True

        Sub_ControlEnable(False)

        '************************Table************************
        Var_TableName = "sm_ite T1"
        Var_OrderBy = "T1.var_id"
        ' COALESCE keeps nulls out of the bound controls. Text columns become '' and the inactive
        ' flag becomes 0.
        Var_Field = "T1.`var_id`, COALESCE(T1.`var_name`, ''), COALESCE(T1.`var_groupid`, ''), COALESCE(T1.`var_uomid`, ''), COALESCE(T1.`tin_inactive`, 0), COALESCE(T1.`var_prefix`, '')"
        ' Order must match the columns in Var_Field one to one.
        Var_Control = {T_ID, T_NAME_EN, T_GRO, T_UOM, K_INC, C_PREFIX}
        Var_Where = Nothing
        '************************Table************************

        '************************Decimal************************
        Dim dt_dec As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", {"P1", "DEC_FUN", "P2", ""})
        ' If no decimal row exists, both counts stay 0 and the grid formats as N0.
        If dt_dec.Tables(0).Rows.Count > 0 Then
            Var_Decimal_Qty = dt_dec.Tables(0)(0)("int_qty")
            Var_Decimal_Price = dt_dec.Tables(0)(0)("int_price")
        End If
        DGV1.IsNumberDoubleIndex = {6, 8, 9}
        ' Pairs with IsNumberDoubleIndex by position. Price uses price decimals and the delivery
        ' limits use quantity decimals. Example: with 2 price decimals, column 6 shows 1,234.50.
        DGV1.IsNumberDoubleFormatIndex = {"N" & Var_Decimal_Price, "N" & Var_Decimal_Qty, "N" & Var_Decimal_Qty}
        '************************Decimal************************

        DGV1.ShowButtonIndex = {10}

        Prefix()

        Var_Adapter = MySqlDataAdapter(New String() {"sm_ite_det", "sm_ite_attr", "sm_ite_spec", "sm_ite_thumb" _
                                            , "dorvolio_mt_ite", "dorvolio_mt_ite_uom", "dorvolio_mt_ite_pri"}, "MT_ITE_MAIN", New String() {}, Var_DataSet)
    End Sub
    Public Sub Prefix_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles C_PREFIX.MouseDown
        Prefix_Refresh(TryCast(sender, ComboBox))
    End Sub
    Sub Prefix()
        Dim DTab As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' CopyToDataTable throws when no row has the MT-ITE category.
        C_PREFIX.DataSource = DTab.Rows.Cast(Of DataRow)().Where(Function(rw) rw("Category") = "MT-ITE").CopyToDataTable()
        C_PREFIX.DisplayMember = "Format"
        C_PREFIX.ValueMember = "Module Id"
        ' Preselects the user's default prefix for this module.
        C_PREFIX.SelectedValue = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM_DEF", {"P1", UID, "P2", "MT-ITE"})
    End Sub

    Sub Prefix_Refresh(ByVal Cmb As ComboBox)
        Dim DTab As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' The typed text is saved before rebinding, because resetting DataSource replaces the
        ' combo's text.
        Dim Var_Value As String = Cmb.Text.Trim
        Cmb.DataSource = DTab.Rows.Cast(Of DataRow)().Where(Function(rw) rw("Category") = "MT-ITE").CopyToDataTable()
        Cmb.DisplayMember = "Format"
        Cmb.ValueMember = "Module Id"
        Cmb.Text = Var_Value
        Cmb.SelectAll()
    End Sub


    ''' <summary>
    ''' Returns the cartesian product of the given lists. Each combination keeps the first list's
    ''' control at index 0. Example: [[A1,A2],[B1]] gives [[A1,B1],[A2,B1]]. With no lists it
    ''' returns p_first unchanged, so the first call returns Nothing.
    ''' </summary>
    Function Function_Recursive(ByVal p_loops As List(Of List(Of Control)), ByVal p_first As List(Of List(Of Control))) As List(Of List(Of Control))

        Dim loops As New List(Of List(Of Control))
        ' Works on a copy so that removing items below never shrinks the caller's list.
        p_loops.ForEach(Sub(val) loops.Add(val))

        If loops.Count = 0 Then
            Return p_first
        End If

        If True Then

            Dim lst1 As New List(Of Control)
            Dim lstc1 As New List(Of List(Of Control))
            Dim lstc2 As New List(Of List(Of Control))

            Dim lstloops As List(Of Control) = loops.LastOrDefault()
            loops.RemoveAt(loops.Count - 1)

            For i As Integer = 0 To lstloops.Count - 1

                'Main First List       
                If IsNothing(p_first) Then

                    lst1 = New List(Of Control)
                    lst1.Add(lstloops(i))
                    lstc1.Add(lst1)

                Else

                    'Add All List
                    For j As Integer = 0 To p_first.Count - 1
                        'Duplicate List From p_first

                        lst1 = New List(Of Control)
                        p_first(j).ForEach(Sub(val) lst1.Add(val))

                        'Insert main value to new list 
                        lst1.Insert(0, lstloops(i))
                        lstc2.Add(lst1)

                    Next

                End If


            Next

            If IsNothing(p_first) Then p_first = lstc1
            ' An empty inner list adds nothing to lstc2, so it is skipped and does not empty the
            ' product.
            If lstc2.Count > 0 Then p_first = lstc2


            ' Recursion depth equals the number of lists, one list being consumed per call.
            Return Function_Recursive(loops, p_first)

        End If


    End Function

    ''' <summary>
    ''' Returns True when the save must be stopped and False when every check passes.
    ''' </summary>
    Function Function_AllowSave() As Boolean

        ' Commits pending cell edits so the checks below see the values being typed.
        DGV1.EndEdit()
        DGV2.EndEdit()
        DGV3.EndEdit()

        ' The group is optional and is checked only when filled. The unit is always checked.
        If T_GRO.Text.Trim() <> "" Then
            If InvalidTextBoxDatabase(T_GRO, {"Item Group"}, "dorvolio_mt_ite_gro", "var_id", {"var_id", "=", T_GRO.Text.Trim(), "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then
                Return True
            End If
        End If

        If InvalidComboBox(C_PREFIX, {"Number Prefix"}) Then
            Return True
        End If


        If InvalidTextBoxDatabase(T_UOM, {"Unit of Measure"}, "dorvolio_mt_uom", "var_id", {"var_id", "=", T_UOM.Text.Trim(), "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then
            Return True
        End If

        ' Takes the selection of the last enabled combo box, which also becomes Var_Category.
        Dim category = GB1.Controls.Cast(Of Control)().Where(Function(ctrl) TypeOf ctrl Is ComboBox) _
                       .Where(Function(ctrl) (CType(ctrl, ComboBox)).Enabled = True) _
                       .Select(Function(ctrl) (CType(ctrl, ComboBox)).SelectedValue).LastOrDefault()
        If IsNothing(category) Then
            Loading_Message(3, 11, {"Category"})
            Return True
        Else
            Var_Category = category
        End If

        ' Any row with a value in its Value column stops the save. That grid's tab is selected
        ' first so the focused cell is visible.
        Dim dgvc As DataGridViewCell = DGV2.Rows.Cast(Of DataGridViewRow)() _
                                       .Where(Function(DGV2Row) (Not IsNothing(DGV2Row.Cells(1).Value))) _
                                       .Select(Function(DGV2Row) DGV2Row.Cells(1)).FirstOrDefault()
        If Not IsNothing(dgvc) Then
            Loading_Message(3, 17, {"Specific"}) : TC.SelectedTab = TP3 : DGV2.Focus() : DGV2.CurrentCell = dgvc : Return True
        End If


        dgvc = DGV3.Rows.Cast(Of DataGridViewRow)() _
               .Where(Function(DGV3Row) (Not IsNothing(DGV3Row.Cells(1).Value))) _
               .Select(Function(DGV3Row) DGV3Row.Cells(1)).FirstOrDefault()

        If Not IsNothing(dgvc) Then
            Loading_Message(3, 17, {"Package"}) : TC.SelectedTab = TP4 : DGV3.Focus() : DGV3.CurrentCell = dgvc : Return True
        End If


        Return False

    End Function

    Sub Sub_ControlEnable(p_bool As Boolean)
        EnableCtrl(p_bool, {T_GRO, B_GRO, T_NAME_EN, T_UOM, B_UOM, TC, GB1, K_INC, C_PREFIX})
        EnableCtrl(p_bool, {M_SAVE, M_DELETE, M_COPY, M_COPY_1, M_COPY_2, M_ATTACH})
    End Sub

    Sub Sub_ControlClear()

        ClearCtrl({T_GRO, T_NAME_EN, T_UOM, K_INC, DGV1, DGV2, DGV3}, True)

        ' Placeholder shown until a saved record supplies an id.
        T_ID.Text = "****NEW***"
        M_SAVE.Tag = Nothing

        SC1.Panel1.Controls.Cast(Of Control).ToList().ForEach(Sub(ctrl)

                                                                  If TypeOf ctrl Is TextBox Then
                                                                      ApplyDecimalPlace(CType(ctrl, TextBox), Enum_FieldType.ZeroValue, ".")
                                                                  End If

                                                              End Sub)


        ' An index of -1 leaves each category combo with no selection.
        GB1.Controls.Cast(Of Control).Where(Function(ctrl) TypeOf ctrl Is ComboBox).ToList() _
           .ForEach(Sub(ctrl) If TypeOf ctrl Is ComboBox Then CType(ctrl, ComboBox).SelectedIndex = -1)

    End Sub


    Sub Sub_ControlLoad()


        Dim DT As DataTable = GetTable("sm_opt T1", "T1.tin_id, T1.var_name", "T1.tin_id", Nothing, Nothing, Nothing)
        Dim max_length As Integer = 0

        Dim tlp1 As TableLayoutPanel = SC1.Panel1.Controls.Find("TLP1", True).FirstOrDefault
        tlp1.RowStyles.Clear()
        tlp1.RowCount = 0
        tlp1.Dock = DockStyle.None

        DT.Rows.Cast(Of DataRow)().ToList().ForEach(Sub(dr)

                                                        Dim lbl1 As New Label
                                                        Dim cmb1 As New ComboBox
                                                        Dim combolist As DataTable = GetProcedure("DORVOLIO_PRO_MT_ITE_OPT_LOAD_CMB", {"P1", CInt(dr(0))}).Tables(0)

                                                        ' Every option row is 30 px high, so the splitter
                                                        ' below can be sized from the row count. Example: 4
                                                        ' options give 120 px.
                                                        tlp1.RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
                                                        tlp1.RowCount += 1

                                                        lbl1.Text = dr(1) & Space(3)
                                                        lbl1.TextAlign = ContentAlignment.MiddleRight
                                                        tlp1.Controls.Add(lbl1, 0, tlp1.RowCount - 1)
                                                        ' The combo is named after the option id so it can
                                                        ' be matched back to that option.
                                                        cmb1.Name = CStr(dr(0))
                                                        cmb1.Margin = New Padding(0)
                                                        cmb1.DataSource = combolist
                                                        ' Column 2 of the procedure result is shown and
                                                        ' column 1 is stored as the value.
                                                        cmb1.DisplayMember = combolist.Columns(2).ColumnName
                                                        cmb1.ValueMember = combolist.Columns(1).ColumnName
                                                        tlp1.Controls.Add(cmb1, 1, tlp1.RowCount - 1)

                                                        max_length = max_length + 1

                                                    End Sub)


        DT = GetTable("sm_typ T1", "tin_id, var_name", "T1.tin_level", Nothing, Nothing, Nothing)
        Dim Group_Box As GroupBox = GB1.Controls.Find("Type", True).FirstOrDefault
        Dim Panel As Panel = CType(Group_Box.Controls(0), Panel)
        Dim start_top = 30
        ' Cleared first so that reloading does not stack a second set of type controls.
        Panel.Controls.Clear()

        DT.Rows.Cast(Of DataRow)().ToList().ForEach(Sub(dr)
                                                        Dim lbl As Label = New Label, cmb As ComboBox = New ComboBox
                                                        lbl.Name = "L" & dr(0)
                                                        lbl.Text = dr(1)
                                                        lbl.Location = New Point(6, start_top)
                                                        lbl.Width = 78
                                                        lbl.Height = 19
                                                        lbl.TextAlign = ContentAlignment.MiddleRight
                                                        ' Rows step down by 27 px from 30, giving tops of
                                                        ' 30, 57, 84 and so on.
                                                        start_top += 27
                                                        Panel.Controls.Add(lbl)
                                                        cmb.Name = dr(0)
                                                        ' start_top has already moved on, so subtracting 27
                                                        ' puts the combo level with its label.
                                                        cmb.Location = New Point(90, start_top - 27)
                                                        cmb.Width = 288
                                                        Panel.Controls.Add(cmb)
                                                    End Sub)
        SC1.SplitterDistance = max_length * 30
    End Sub

    Sub Sub_GenerateProducts()
        Dim loops As New List(Of List(Of Control))
        ' Each non-empty TA text box becomes a one-element list. The product is then a single
        ' combination holding every such box in control order.
        SC1.Panel1.Controls.Cast(Of Control)().Where(Function(a) TypeOf a Is TextBox AndAlso a.Name.Substring(0, 2) = "TA" AndAlso Not CType(a, TextBox).Text = "").ToList() _
         .ForEach(Sub(ctrl)
                      loops.Add((From i In Enumerable.Range(1, 1) Select c = ctrl).ToList())
                  End Sub)
        Dim linkedlist As List(Of List(Of Control)) = Function_Recursive(loops, Nothing)
        ' Rows are cleared first, so the grid stays empty when no TA box has text and the product
        ' is Nothing.
        DGV1.Rows.Clear()
        If Not IsNothing(linkedlist) Then
            linkedlist.ForEach(Sub(lst)
                                   DGV1.Add_ITEX(lst)
                               End Sub)
        End If
    End Sub
End Class
