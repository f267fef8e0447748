' Maintains a master item (the sm_ite header) along with several related pieces: its variant rows
' in DGV1, key/value lines in DGV2 and DGV3, pictures in FLP, and a category chosen through a
' chain of level combos. The constructor sets up the grids and adapters, and Load builds the
' option rows and category combos from the database. Picking option values fills the TA panels.
' The Attribute menu turns them into variant rows through Sub_GenerateProducts and
' Function_Recursive. Sub_Save validates, deletes the old variant data, fills Var_DataSet through
' an MT_ITE helper, pushes each table through its adapter, then writes the header. Navigation and
' lookups go through ARR_INDEX(OFFSET.MT_ITE), B_N and Sub_Pagination, while M_SAVE.Tag tells a
' new item (Nothing) from a loaded one ("SAVE").
Imports CustomClass.CustomModule
Partial Public Class MT_ITE_MAIN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These are declared here with WithEvents so CTMS_Click can list them in its Handles clause.
    ''' CTMS_SET and CTMS_SET_NOT set or clear Delivery (column 7) on the ticked rows, and
    ''' CTMS_RANGE falls to the final branch that asks for the delivery range.
    ''' </summary>
    Friend WithEvents CTMS_SET As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_SET_NOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_RANGE As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Var_TableName, Var_Field, Var_OrderBy, Var_Control and Var_Where are passed unchanged to
    ''' every MOVE_* call. The six columns of Var_Field pair by position with the six controls of
    ''' Var_Control.
    ''' </summary>
    Private Var_TableName As String
    Private Var_Field As String
    Private Var_OrderBy As String
    Private Var_Where As Object()
    Private Var_Control As Control()
    ''' <summary>
    ''' Sub_Save pairs Var_Adapter(i) with Var_DataSet.Tables(i) and writes picture rows into
    ''' Tables(3). That depends on the table order given in the constructor, where sm_ite_thumb is
    ''' fourth.
    ''' </summary>
    Private Var_Adapter As MySql.Data.MySqlClient.MySqlDataAdapter()
    Private Var_DataSet As DataSet


    ''' <summary>
    ''' Decimal places for prices and quantities. They stay 0 when the rate procedure returns no
    ''' row, which gives the formats "N0".
    ''' </summary>
    Private Var_Decimal_Price As Integer
    Private Var_Decimal_Qty As Integer
    ''' <summary>
    ''' Only Function_AllowSave sets this, and Sub_Save calls it before writing int_cat.
    ''' </summary>
    Private Var_Category As Integer

    ''' <summary>
    ''' Bound to DGV1.att_Button so that Var_Button_Click can handle its Click through WithEvents.
    ''' </summary>
    Private WithEvents Var_Button As Button

    Private Property T_PIC As New TextBox

    ''' <summary>
    ''' Builds the three grids, the picture column, the navigation fields, the number formats, the
    ''' prefix list and the adapters. The editing controls start disabled until New or a loaded
    ''' record enables them.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Var_Button = DGV1.att_Button
        ' Column indexes used elsewhere are 0 tick, 3 Inventory, 6 Price, 7 Delivery, 8 and 9 Min
        ' and Max Delivery, and 10 Item ID. The picture column added below becomes column 11, the
        ' last one, which is why other code reaches it as ColumnCount - 1.
        GridHeader(DGV1, {"", "Option Code", "Option", "Inventory", "Barcode", "Item Code", "Price", "Delivery", "Min Delivery", "Max Delivery", "Item ID"}, {4, 10, 15, 7, 10, 10, 10, 7, 8, 8, 11}, {"", "Inventory", "Delivery"}, {ColumnType.CheckBox, ColumnType.CheckBox, ColumnType.CheckBox}, Nothing)
        GridHeader(DGV2, {"Key", "Value"}, {25, 25})
        GridHeader(DGV3, {"Key", "Value"}, {25, 25})

        Dim c_DGV1 As DataGridViewImageColumn = New DataGridViewImageColumn
        c_DGV1.Name = "Image"
        c_DGV1.HeaderText = ""
        ' DisplayIndex only moves where the column is drawn, just after the tick column. Its index
        ' stays last.
        c_DGV1.DisplayIndex = 1
        c_DGV1.Width = 80
        ' The grid fills its width by weight; the picture column keeps its 80 pixels.
        c_DGV1.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        c_DGV1.Resizable = DataGridViewTriState.[False]
        c_DGV1.ImageLayout = DataGridViewImageCellLayout.Zoom
        DGV1.Columns.Add(c_DGV1)
        ' Column "" is the tick column read by CTMS_Click. The hidden Option Code and the
        ' read-only Option text cannot be edited by hand.
        DGV1.Columns.Item("").Resizable = DataGridViewTriState.[False]
        DGV1.Columns.Item("Option Code").Visible = False
        DGV1.Columns.Item("Option").ReadOnly = True

        ' Nothing can be edited or saved before New is chosen or a record is loaded.
        Sub_ControlEnable(False)

        '************************Table************************
        Var_TableName = "sm_ite T1"
        Var_OrderBy = "T1.var_id"
        Var_Field = "T1.`var_id`, COALESCE(T1.`var_name`, ''), COALESCE(T1.`var_groupid`, ''), COALESCE(T1.`var_uomid`, ''), COALESCE(T1.`tin_inactive`, 0), COALESCE(T1.`var_prefix`, '')"
        Var_Control = {T_ID, T_NAME_EN, T_GRO, T_UOM, K_INC, C_PREFIX}
        Var_Where = Nothing
        '************************Table************************

        '************************Decimal************************
        Dim dt_dec As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", {"P1", "DEC_FUN", "P2", ""})
        ' When the procedure returns no row, both decimal fields keep 0.
        If dt_dec.Tables(0).Rows.Count > 0 Then
            Var_Decimal_Qty = dt_dec.Tables(0)(0)("int_qty")
            Var_Decimal_Price = dt_dec.Tables(0)(0)("int_price")
        End If
        ' These pair by position: Price (6) uses the price decimals, and Min and Max Delivery (8,
        ' 9) use the quantity decimals. With 2 and 3 the formats are N2, N3 and N3.
        DGV1.IsNumberDoubleIndex = {6, 8, 9}
        DGV1.IsNumberDoubleFormatIndex = {"N" & Var_Decimal_Price, "N" & Var_Decimal_Qty, "N" & Var_Decimal_Qty}
        '************************Decimal************************

        DGV1.ShowButtonIndex = {10}

        ' Fills C_PREFIX and selects the user's default prefix before any save can read
        ' SelectedValue.
        Prefix()

        Var_Adapter = MySqlDataAdapter(New String() {"sm_ite_det", "sm_ite_attr", "sm_ite_spec", "sm_ite_thumb" _
                                            , "dorvolio_mt_ite", "dorvolio_mt_ite_uom", "dorvolio_mt_ite_pri"}, "MT_ITE_MAIN", New String() {}, Var_DataSet)
    End Sub
    ''' <summary>
    ''' Reloads the prefix list each time the combo is pressed, so formats added elsewhere appear
    ''' without reopening the form.
    ''' </summary>
    Public Sub Prefix_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles C_PREFIX.MouseDown
        Prefix_Refresh(TryCast(sender, ComboBox))
    End Sub
    Sub Prefix()
        Dim DTab As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' Only rows of category MT-ITE are kept. CopyToDataTable throws on an empty sequence, so
        ' at least one such row is needed.
        C_PREFIX.DataSource = DTab.Rows.Cast(Of DataRow)().Where(Function(rw) rw("Category") = "MT-ITE").CopyToDataTable()
        C_PREFIX.DisplayMember = "Format"
        C_PREFIX.ValueMember = "Module Id"
        ' The preselected prefix is the default for the user UID and the MT-ITE category.
        C_PREFIX.SelectedValue = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM_DEF", {"P1", UID, "P2", "MT-ITE"})
    End Sub

    Sub Prefix_Refresh(ByVal Cmb As ComboBox)
        Dim DTab As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' The text is saved before rebinding, because setting DataSource changes the selection and
        ' would replace what the user had chosen or typed.
        Dim Var_Value As String = Cmb.Text.Trim
        Cmb.DataSource = DTab.Rows.Cast(Of DataRow)().Where(Function(rw) rw("Category") = "MT-ITE").CopyToDataTable()
        Cmb.DisplayMember = "Format"
        Cmb.ValueMember = "Module Id"
        Cmb.Text = Var_Value
        Cmb.SelectAll()
    End Sub


    ''' <summary>
    ''' Builds the Cartesian product of the value lists, taking the last list first and prepending
    ''' earlier ones. For [[A1,A2],[B1,B2,B3]], the first call gives [[B1],[B2],[B3]] and the second
    ''' gives [A1,B1],[A1,B2],[A1,B3],[A2,B1],[A2,B2],[A2,B3], six lists in the top-down option
    ''' order. An empty p_loops on the first call returns Nothing.
    ''' </summary>
    Function Function_Recursive(ByVal p_loops As List(Of List(Of Control)), ByVal p_first As List(Of List(Of Control))) As List(Of List(Of Control))

        Dim loops As New List(Of List(Of Control))
        ' A copy is taken so that RemoveAt below does not shrink the caller's list.
        p_loops.ForEach(Sub(val) loops.Add(val))

        If loops.Count = 0 Then
            Return p_first
        End If

        If True Then

            Dim lst1 As New List(Of Control)
            Dim lstc1 As New List(Of List(Of Control))
            Dim lstc2 As New List(Of List(Of Control))

            ' Each call consumes one option list from the end, so the recursion depth equals the
            ' number of lists.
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

            ' The first level starts the combinations from single values. Every later level
            ' replaces p_first with the longer lists built in lstc2.
            If IsNothing(p_first) Then p_first = lstc1
            If lstc2.Count > 0 Then p_first = lstc2


            Return Function_Recursive(loops, p_first)

        End If


    End Function

    ''' <summary>
    ''' Returns True when the save must stop, after showing why. Sub_Save exits on True.
    ''' </summary>
    Function Function_AllowSave() As Boolean

        ' Commits any cell still being edited so that the checks below see its value.
        DGV1.EndEdit()
        DGV2.EndEdit()
        DGV3.EndEdit()

        ' The item group is optional, but when it is typed it must exist and be active. The unit
        ' of measure below is always checked.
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

        ' The category is the value of the last enabled combo, that is the deepest level that has
        ' choices. If that level has nothing chosen, the save stops even when upper levels are
        ' set.
        Dim category = TypeCombos().Cast(Of Control)().Where(Function(ctrl) TypeOf ctrl Is ComboBox) _
                       .Where(Function(ctrl) (CType(ctrl, ComboBox)).Enabled = True) _
                       .Select(Function(ctrl) (CType(ctrl, ComboBox)).SelectedValue).LastOrDefault()
        If IsNothing(category) Then
            Loading_Message(3, 11, {"Category"})
            Return True
        Else
            Var_Category = category
        End If

        ' A row with a key and no value stops the save. That grid's tab is selected first so the
        ' focused cell is visible.
        Dim dgvc As DataGridViewCell = DGV2.Rows.Cast(Of DataGridViewRow)() _
                                       .Where(Function(DGV2Row) Not IsNothing(DGV2Row.Cells(0).Value) AndAlso IsNothing(DGV2Row.Cells(1).Value)) _
                                       .Select(Function(DGV2Row) DGV2Row.Cells(1)).FirstOrDefault()
        If Not IsNothing(dgvc) Then
            Loading_Message(3, 17, {"Specific"}) : TC.SelectedTab = TP3 : DGV2.Focus() : DGV2.CurrentCell = dgvc : Return True
        End If


        dgvc = DGV3.Rows.Cast(Of DataGridViewRow)() _
               .Where(Function(DGV3Row) Not IsNothing(DGV3Row.Cells(0).Value) AndAlso IsNothing(DGV3Row.Cells(1).Value)) _
               .Select(Function(DGV3Row) DGV3Row.Cells(1)).FirstOrDefault()

        If Not IsNothing(dgvc) Then
            Loading_Message(3, 17, {"Package"}) : TC.SelectedTab = TP4 : DGV3.Focus() : DGV3.CurrentCell = dgvc : Return True
        End If


        Return False

    End Function

    ''' <summary>
    ''' Both lists are turned on or off together. Sub_New and copying then turn some menu items off
    ''' again.
    ''' </summary>
    Sub Sub_ControlEnable(p_bool As Boolean)
        EnableCtrl(p_bool, {T_GRO, B_GRO, T_NAME_EN, T_UOM, B_UOM, TC, GB1, K_INC, C_PREFIX})
        EnableCtrl(p_bool, {M_SAVE, M_DELETE, M_COPY, M_COPY_1, M_COPY_2, M_ATTACH})
    End Sub

    ''' <summary>
    ''' Resets the form to an unsaved item. The "****NEW***" text makes Sub_Save generate a code,
    ''' and a Nothing tag makes it insert rather than update.
    ''' </summary>
    Sub Sub_ControlClear()

        ClearCtrl({T_GRO, T_NAME_EN, T_UOM, K_INC, DGV1, DGV2, DGV3}, True)

        T_ID.Text = "****NEW***"
        M_SAVE.Tag = Nothing

        SC1.Panel1.Controls.Cast(Of Control).ToList().ForEach(Sub(ctrl)

                                                                  If TypeOf ctrl Is TextBox Then
                                                                      ApplyDecimalPlace(CType(ctrl, TextBox), Enum_FieldType.ZeroValue, ".")
                                                                  End If

                                                              End Sub)


        ' SelectedIndex -1 leaves each category combo with nothing chosen, so the lower levels are
        ' not filled from a stale choice.
        TypeCombos().Cast(Of Control).Where(Function(ctrl) TypeOf ctrl Is ComboBox).ToList() _
           .ForEach(Sub(ctrl) If TypeOf ctrl Is ComboBox Then CType(ctrl, ComboBox).SelectedIndex = -1)

    End Sub


    ''' <summary>
    ''' Runs on Load. It builds one TLP1 row per sm_opt option (label, value combo, TA panel) and
    ''' one label and combo per sm_typ type. Each option combo is named by its option id, which
    ''' links it to its TA panel. Each type combo is named by its type id, which Category_Fill uses
    ''' as the tin_typ filter.
    ''' </summary>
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
                                                        ' The combo's rows come from a procedure call made
                                                        ' once per option, with the option id as P1.
                                                        Dim combolist As DataTable = GetProcedure("DORVOLIO_PRO_MT_ITE_OPT_LOAD_CMB", {"P1", CInt(dr(0))}).Tables(0)

                                                        tlp1.RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
                                                        tlp1.RowCount += 1

                                                        lbl1.Text = dr(1) & Space(3)
                                                        lbl1.TextAlign = ContentAlignment.MiddleRight
                                                        tlp1.Controls.Add(lbl1, 0, tlp1.RowCount - 1)
                                                        cmb1.Name = CStr(dr(0))
                                                        cmb1.Margin = New Padding(0)
                                                        cmb1.DataSource = combolist
                                                        ' The display text is the third column of that
                                                        ' result and the value is the second, so the
                                                        ' procedure's column order matters.
                                                        cmb1.DisplayMember = combolist.Columns(2).ColumnName
                                                        cmb1.ValueMember = combolist.Columns(1).ColumnName
                                                        tlp1.Controls.Add(cmb1, 1, tlp1.RowCount - 1)
                                                        ' The values chosen in the list, TA<option id>.
                                                        tlp1.Controls.Add(New FlowLayoutPanel With {.Name = "TA" & CStr(dr(0)), .Dock = DockStyle.Fill, .Margin = New Padding(0)}, 2, tlp1.RowCount - 1)
                                                        ' SelectionChangeCommitted fires only for a user's
                                                        ' choice, not when the code binds or sets the
                                                        ' selection.
                                                        AddHandler cmb1.SelectionChangeCommitted, AddressOf Option_Picked

                                                        max_length = max_length + 1

                                                    End Sub)


        ' Ordering by tin_level makes the add order, and so TypeCombos' index, follow the levels.
        DT = GetTable("sm_typ T1", "tin_id, var_name", "T1.tin_level", Nothing, Nothing, Nothing)
        Dim Group_Box As GroupBox = GB1.Controls.Find("Type", True).FirstOrDefault
        Dim Panel As Panel = CType(Group_Box.Controls(0), Panel)
        Dim start_top = 30
        Panel.Controls.Clear()

        DT.Rows.Cast(Of DataRow)().ToList().ForEach(Sub(dr)
                                                        Dim lbl As Label = New Label, cmb As ComboBox = New ComboBox
                                                        lbl.Name = "L" & dr(0)
                                                        lbl.Text = dr(1)
                                                        lbl.Location = New Point(6, start_top)
                                                        lbl.Width = 78
                                                        lbl.Height = 19
                                                        lbl.TextAlign = ContentAlignment.MiddleRight
                                                        ' Rows step by 27 pixels from 30. Each combo is
                                                        ' placed at the label's top, which is why start_top
                                                        ' - 27 is used after the increment.
                                                        start_top += 27
                                                        Panel.Controls.Add(lbl)
                                                        cmb.Name = dr(0)
                                                        cmb.Location = New Point(90, start_top - 27)
                                                        cmb.Width = 288
                                                        Panel.Controls.Add(cmb)
                                                        AddHandler cmb.SelectionChangeCommitted, AddressOf Category_Changed
                                                    End Sub)
        ' Fills level 0 with the top categories (parent 0). Lower levels then list none and are
        ' disabled.
        Category_Fill(0)
        ' Makes the panel tall enough for every option row at 30 pixels each.
        SC1.SplitterDistance = max_length * 30
    End Sub

    Sub Sub_GenerateProducts()
        Dim loops As New List(Of List(Of Control))
        ' The values chosen for each option (TA panels that hold any) make one list; the product
        ' has a row for each combination of one value of every such option.
        SC1.Panel1.Controls.Find("TLP1", True)(0).Controls.Cast(Of Control)().Where(Function(a) TypeOf a Is FlowLayoutPanel AndAlso a.Name.Substring(0, 2) = "TA" AndAlso a.Controls.Count > 0).ToList() _
         .ForEach(Sub(ctrl)
                      loops.Add(ctrl.Controls.Cast(Of Control).ToList())
                  End Sub)
        ' The product starts from Nothing. With no lists it stays Nothing, which the check below
        ' relies on.
        Dim linkedlist As List(Of List(Of Control)) = Function_Recursive(loops, Nothing)
        ' Rows are cleared first, so the grid stays empty when no value is chosen and the product
        ' is Nothing.
        DGV1.Rows.Clear()
        ' Each combination, in the product's order, becomes one row through Add_new_row.
        If Not IsNothing(linkedlist) Then
            linkedlist.ForEach(Sub(lst)
                                   Add_new_row(lst)
                               End Sub)
        End If
    End Sub

    ''' <summary>The category combos, a level each, in the panel of the group box "Type".</summary>
    Function TypeCombos() As List(Of ComboBox)
        ' The combos come back in the order they were added in Sub_ControlLoad, so index i is
        ' level i.
        Return GB1.Controls.Find("Type", True)(0).Controls(0).Controls.OfType(Of ComboBox).ToList
    End Function

    ''' <summary>Lists in the combo of each level from Level the categories under the one chosen above (sm_cat); a level with none is off.</summary>
    Sub Category_Fill(ByVal Level As Integer)
        Dim Combos = TypeCombos()
        For i As Integer = Level To Combos.Count - 1
            ' Level 0 uses parent 0, and each other level uses the choice one level up. When the
            ' level above has nothing chosen, -1 is used, so that level only matches categories
            ' with int_parent -1.
            Dim Parent As Object = If(i = 0, 0, If(Combos(i - 1).SelectedValue, -1))
            Combos(i).DataSource = GetTable("sm_cat", "int_id, var_name", "var_name", {"tin_typ", "=", Combos(i).Name, "AND", "int_parent", "=", Parent})
            Combos(i).DisplayMember = "var_name" : Combos(i).ValueMember = "int_id"
            ' SelectedIndex -1 undoes the first-item selection that binding makes. A level with no
            ' categories is disabled, which also keeps it out of Function_AllowSave's search.
            Combos(i).SelectedIndex = -1 : Combos(i).Enabled = Combos(i).Items.Count > 0
        Next
    End Sub

    Sub Category_Changed(sender As Object, e As EventArgs)
        ' Refills every level below the one changed, so a new choice at level 0 clears all the
        ' lower choices.
        Category_Fill(TypeCombos.IndexOf(sender) + 1)
    End Sub

    ''' <summary>Adds the value picked in an option's list to the values chosen (TA panel); a click on a value takes it out.</summary>
    Sub Option_Picked(sender As Object, e As EventArgs)
        Dim Box As ComboBox = sender
        Dim Chosen As Control = Box.Parent.Controls("TA" & Box.Name)
        ' Nothing is added when no value is selected or when a label with the same MyKey is
        ' already in the panel, so each value appears once.
        If Box.SelectedIndex < 0 OrElse Chosen.Controls.OfType(Of CustomClass.MyLable).Any(Function(l) l.MyKey = CStr(Box.SelectedValue)) Then Exit Sub
        Dim Value As New CustomClass.MyLable With {.MyKey = CStr(Box.SelectedValue), .Text = Box.GetItemText(Box.SelectedItem), .AutoSize = True, .BorderStyle = BorderStyle.FixedSingle}
        ' Disposing the label removes it from its panel, so it drops out of the next variant
        ' generation.
        AddHandler Value.Click, Sub() Value.Dispose()
        Chosen.Controls.Add(Value)
    End Sub

    Sub MT_ITE_MAIN_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
        ' Runs after the constructor, so the option rows and category combos do not exist until
        ' the form loads.
        Sub_ControlLoad()
    End Sub

    Sub Form_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F5 looks up the code in the box that has the cursor, as Enter does.
        If e.KeyCode = Keys.F5 AndAlso {T_ID, T_GRO, T_UOM}.Contains(ActiveControl) Then Lookup_KeyPress(ActiveControl, New KeyPressEventArgs(ChrW(Keys.Enter)))
    End Sub

    Sub Sub_New()
        Sub_ControlEnable(True) : Sub_ControlClear()
        ' Empties every option's TA panel, and then the item pictures, before the category combos
        ' are reset.
        SC1.Panel1.Controls.Find("TLP1", True)(0).Controls.OfType(Of FlowLayoutPanel).ToList.ForEach(AddressOf Purge_Ctrl_Main)
        Purge_Ctrl_Main(FLP) : Category_Fill(0)
        ' -1 marks no current record position.
        ARR_INDEX(OFFSET.MT_ITE) = -1
        ' A new item has nothing to delete, attach to or copy from itself.
        EnableCtrl(False, M_DELETE, M_COPY_1, M_ATTACH)
    End Sub

    ''' <summary>
    ''' Saves the item (sm_ite) and rewrites its variants: each row of DGV1 is an item with its unit
    ''' and price and the option values it has, then the specific and package lines and the pictures.
    ''' </summary>
    Sub Sub_Save()
        ' Adding needs ADD permission and a loaded item needs EDIT permission. A True result means
        ' the save is refused.
        If MyPermission(FrmRep.Frm, If(IsNothing(M_SAVE.Tag), Permission.ADD, Permission.EDIT), UCase(Me.Name)) Then Exit Sub
        If Function_AllowSave() Then Exit Sub
        Try
            Dim Id As String = T_ID.Text.Trim
            If IsNothing(M_SAVE.Tag) Then
                ' A code is generated from the chosen prefix only while the placeholder is still
                ' in T_ID. A typed code is used as it is, and for a new item it must not already
                ' be in sm_ite.
                If Id = "****NEW***" Then Id = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", C_PREFIX.SelectedValue, "P2", "MT-ITE", "P3", 1)
                If Exist("sm_ite", "var_id", {"var_id", "=", Id}, {"item", Id}) Then Exit Sub
            End If
            ' Varname is the item code plus a dash. The series number below counts on from the
            ' highest Item ID in DGV1 with that start: for IT5 with IT5-001 and IT5-004 the
            ' numbers are 1 and 4, giving SeriesID 5, and with no match it is 1.
            Dim ITE As New MT_ITE With {.COM_CODE = Id, .MT_ITE_FOLDER = AttachFolder, .Varname = Id & "-", .SeriesLenght = 3, .MT_ITE_Class = Me}
            GetTable("dorvolio_sys_config", "var_id, var_name").Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ITE.ReadHeaderInfo)
            ' New variants take the numbers after the highest one in use.
            ITE.SeriesID = 1 + DGV1.Rows.Cast(Of DataGridViewRow).Select(AddressOf Get_Item_ID).Where(Function(v) v.StartsWith(ITE.Varname)).Select(Function(v) CInt(Val(v.Substring(ITE.Varname.Length)))).DefaultIfEmpty(0).Max

            ' Old data is removed before anything is written. Of the prices, only those with
            ' ITE.Varprice and ITE.VarCurr are removed.
            Delete_Variants(ITE, "AND", "var_pricecode", "=", ITE.Varprice, "AND", "var_cur", "=", ITE.VarCurr)
            ' Rows.Clear drops rows without marking them deleted, so the adapters see only the
            ' rows added below and send them as inserts.
            Var_DataSet.Tables.Cast(Of DataTable).ToList.ForEach(Sub(t) t.Rows.Clear())

            DGV1.Rows.Cast(Of DataGridViewRow).Where(AddressOf Is_Not_New_Row).ToList.ForEach(AddressOf ITE.Add_New_Data)
            DGV2.Rows.Cast(Of DataGridViewRow).Where(AddressOf Is_Not_New_Row).ToList.ForEach(AddressOf ITE.Add_ITE_SPEC_SPECIFIC)
            DGV3.Rows.Cast(Of DataGridViewRow).Where(AddressOf Is_Not_New_Row).ToList.ForEach(AddressOf ITE.Add_ITE_SPEC_PACKAGE)
            ' Pictures are numbered from 1 in FLP order. The second picture of item IT5 is saved
            ' as MAIN_ITEM_IT5_P2.png.
            For Each Pic In FLP.Controls.OfType(Of PictureBox).Select(Function(p, i) New With {.Image = p.Image, .Line = i + 1})
                Dim File As String = "MAIN_ITEM_" & Id & "_P" & Pic.Line & ".png"
                If Not DirectoryExists(AttachFolder & "\MT_ITE") Then IO.Directory.CreateDirectory(AttachFolder & "\MT_ITE")
                ' A disposable Bitmap copy is written, so the Image shown in FLP is not the object
                ' saved to disk.
                Using Copy As New Bitmap(Pic.Image)
                    Copy.Save(IO.Path.Combine(AttachFolder, "MT_ITE", File), Imaging.ImageFormat.Png)
                End Using
                ' A row for the fourth table, sm_ite_thumb in the constructor's order, holds the
                ' item code, the line and the file name.
                Var_DataSet.Tables(3).Rows.Add(Id, Pic.Line, File)
            Next
            For i As Integer = 0 To Var_Adapter.Length - 1
                ' Creating the MySqlCommandBuilder is what gives the adapter its insert commands.
                ' The Cmd variable is not used further.
                Dim Cmd As New MySql.Data.MySqlClient.MySqlCommandBuilder(Var_Adapter(i)) : Var_Adapter(i).Update(Var_DataSet.Tables(i))
            Next

            ' Column and value pairs shared by insert and update. Insert adds the creator fields
            ' in front and update adds the modifier fields after.
            Dim Header() As Object = {"var_name", T_NAME_EN.Text.Trim, "var_groupid", T_GRO.Text.Trim, "var_uomid", T_UOM.Text.Trim, "tin_inactive", K_INC.Checked, "var_prefix", C_PREFIX.SelectedValue, "int_cat", Var_Category}
            If IsNothing(M_SAVE.Tag) Then
                InsertTable("sm_ite", New Object() {"var_id", Id, "var_create", UID, "dat_create", Now}.Concat(Header).ToArray)
                MyLog(ModuleType.MT_ITE, ActionType.ADD, Id)
                Loading_Message(MSG_TYPE.Info, MSG_KEY.SAVED, "item", Id)
            Else
                UpdateTable("sm_ite", {"var_id", "=", Id}, Header.Concat(New Object() {"var_modify", UID, "dat_modify", Now}).ToArray)
                MyLog(ModuleType.MT_ITE, ActionType.EDIT, Id)
                Loading_Message(MSG_TYPE.Info, MSG_KEY.UPDATED, "item", Id)
            End If
            ' Sets the position from the item's index and presses Next, which reloads the form
            ' through Pagination_Click and Sub_Pagination.
            ARR_INDEX(OFFSET.MT_ITE) = INDEX_NUM("sm_ite", Id) : B_N.PerformClick()
        Catch ex As Exception
            ' Any failure in the steps above ends the save with the exception's message.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ERROR, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the variants of item ITE.COM_CODE (their units, the prices that also meet PriceCond,
    ''' option values, lines and pictures) and the item's picture files.
    ''' </summary>
    Private Sub Delete_Variants(ByVal ITE As MT_ITE, ByVal ParamArray PriceCond() As Object)
        ' The variant ids are read before dorvolio_mt_ite is emptied below, because the unit and
        ' price rows are keyed by variant id, not by the main id.
        Dim Old = GetTable("dorvolio_mt_ite", "var_id", Nothing, {"var_mainid", "=", ITE.COM_CODE}).Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray
        DeleteTable("dorvolio_mt_ite_uom", "var_id", "IN", Old)
        ' PriceCond begins with its own "AND". Sub_Delete passes none, so then every price of
        ' those variants is deleted.
        DeleteTable("dorvolio_mt_ite_pri", New Object() {"var_id", "IN", Old}.Concat(PriceCond).ToArray)
        For Each Table In {"sm_ite_det", "sm_ite_attr", "sm_ite_spec", "sm_ite_thumb", "dorvolio_mt_ite"}
            DeleteTable(Table, "var_mainid", "=", ITE.COM_CODE)
        Next
        For Each Folder In {AttachFolder & "\MT_ITE", AttachFolder & "\MT_ITE\thumb"}
            ' In both picture folders, each file that ITE.Is_Item_Image accepts is passed to
            ' Delete_Image.
            If DirectoryExists(Folder) Then IO.Directory.GetFiles(Folder).Where(AddressOf ITE.Is_Item_Image).ToList.ForEach(AddressOf Delete_Image)
        Next
    End Sub

    Sub Sub_Delete()
        If MyPermission(FrmRep.Frm, Permission.DELETE, UCase(Me.Name)) Then Exit Sub
        Dim Id As String = T_ID.Text.Trim
        ' The delete goes ahead only when the confirmation message returns True.
        If Not Loading_Message(MSG_TYPE.CON, MSG_KEY.DELETE, "item", Id) Then Exit Sub
        ' An MT_ITE with only COM_CODE set is enough, and no price condition is given.
        Delete_Variants(New MT_ITE With {.COM_CODE = Id})
        DeleteTable("sm_ite", "var_id", "=", Id)
        MyLog(ModuleType.MT_ITE, ActionType.DEL, Id)
        Loading_Message(MSG_TYPE.Info, MSG_KEY.DELETED, "item", Id)
        ARR_INDEX(OFFSET.MT_ITE) = INDEX_NUM("sm_ite", Id) : B_N.PerformClick()
    End Sub

    ''' <summary>Shows item Id: its variants with their pictures, its specific and package lines, its pictures and its category.</summary>
    Sub Sub_Pagination(ByVal Id As String)
        ' Clearing comes first, so an item that is not found leaves the grids and pictures empty.
        DGV1.Rows.Clear() : DGV2.Rows.Clear() : DGV3.Rows.Clear() : Purge_Ctrl_Main(FLP)
        If Not Exist("sm_ite", "var_id", {"var_id", "=", Id}, New String() {}, False) Then Exit Sub
        ' The result tables are used as follows: 0 is rows for DGV1, 1 is the specific and package
        ' lines, 2 is one picture file per variant row, and 3 is the item's pictures.
        Dim Ds = GetProcedure("DORVOLIO_PRO_LOAD_MT_ITE", "P1", Id)
        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf Add_New_UOM)
        Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf Add_New_Spec)
        For i As Integer = 0 To DGV1.RowCount - 1
            ' Row i of table 2 is paired with DGV1 row i, so the procedure must return the
            ' pictures in the same order as the variants. A blank file name leaves the cell empty.
            Dim Picture = If(NullOK(Ds.Tables(2).Rows(i)(0)) = "", Nothing, SafeImageFromFile(AttachFolder & "\MT_ITE\" & Ds.Tables(2).Rows(i)(0)))
            DGV1.Rows(i).Cells(DGV1.ColumnCount - 1).Value = Picture
            ' 80 matches the picture column's width so that the zoomed picture is readable.
            If Picture IsNot Nothing Then DGV1.Rows(i).Height = 80
        Next
        For Each r As DataRow In Ds.Tables(3).Rows
            Dim Pic As New PictureBox With {.Image = SafeImageFromFile(AttachFolder & "\MT_ITE\" & r(0)), .SizeMode = PictureBoxSizeMode.Zoom, .Size = New Size(120, 120)}
            FLP.Controls.Add(Pic) : Add_DoubleClick_To_Pic(Pic)
        Next
        ' The category and the ones above it, from the top level down.
        Dim Chain As New List(Of Object), Cat As Object = GetTable("sm_ite", "int_cat", Nothing, {"var_id", "=", Id})(0)(0)
        ' Climbs from the item's category to the top. For int_cat 12 with parent 5, whose parent
        ' is 0, Chain becomes [5, 12]. A missing sm_cat row or parent 0 ends the loop through the
        ' DBNull marker.
        While Not IsDBNull(Cat)
            Chain.Insert(0, Cat)
            Dim Up = GetTable("sm_cat", "int_parent", Nothing, {"int_id", "=", Cat})
            Cat = If(Up.Rows.Count = 0 OrElse ToDouble(Up(0)(0)) = 0, DBNull.Value, Up(0)(0))
        End While
        Category_Fill(0)
        For i As Integer = 0 To Math.Min(Chain.Count, TypeCombos.Count) - 1
            ' Each level is set before the next is refilled, so the next list holds the children
            ' of that choice. Min stops at the shorter of the chain and the levels.
            TypeCombos()(i).SelectedValue = Chain(i) : Category_Fill(i + 1)
        Next
        ' The "SAVE" tag makes the next save an update of this item.
        M_SAVE.Tag = "SAVE" : Sub_ControlEnable(True) : MyAttachFile("MT_ITE\" & Id, "", M_ATTACH)
    End Sub

    Sub Menu_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_COPY_1.Click, M_COPY_2.Click, M_IMPORT.Click, M_EXPORT.Click, M_ATTACH.Click, M_CLOSE.Click
        ' Id and Tag are taken before any branch runs, because Copy from loads another item that
        ' overwrites T_ID and M_SAVE.Tag.
        Dim Id As String = T_ID.Text.Trim, Tag As Object = M_SAVE.Tag
        If sender Is M_NEW Then
            Sub_New()
        ElseIf sender Is M_SAVE Then
            Sub_Save()
        ElseIf sender Is M_DELETE Then
            Sub_Delete()
        ElseIf sender Is M_COPY_1 Or sender Is M_COPY_2 Then
            ' Copy from loads the item picked, then keeps this one's code; the variants get new codes.
            If sender Is M_COPY_2 Then
                Dim DIA As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SM_ITE"}
                DIA.Pro_Param.Add("")
                If DIA.ShowDialog() <> DialogResult.OK Then Exit Sub
                ARR_INDEX(OFFSET.MT_ITE) = INDEX_NUM("sm_ite", DIA.dgv.SelectedRows(0).Cells(0).Value) : B_N.PerformClick()
            End If
            ' M_COPY_1 turns the shown item into an unsaved new one. M_COPY_2 puts back this
            ' item's code and tag, so saving writes the loaded content over this item.
            T_ID.Text = If(sender Is M_COPY_2, Id, "****NEW***") : M_SAVE.Tag = If(sender Is M_COPY_2, Tag, Nothing)
            ' Clearing Item ID (column 10) makes every variant take a new number at save.
            DGV1.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) r.Cells(10).Value = Nothing)
            ARR_INDEX(OFFSET.MT_ITE) = -1 : Sub_ControlEnable(True)
            EnableCtrl(False, M_DELETE, M_COPY_1, M_ATTACH)
        ElseIf sender Is M_IMPORT Or sender Is M_EXPORT Then
            If MyPermission(FrmRep.Frm, If(sender Is M_IMPORT, Permission.IMPORT, Permission.EXPORT), UCase(Me.Name)) Then Exit Sub
            ' The import/export dialog is shown modally and disposed when the Using block ends.
            Using IE_ITE As New IE.SYS_IE_ITE(If(sender Is M_IMPORT, IE.SYS_IE_ITE.IMP_EXP.IMP, IE.SYS_IE_ITE.IMP_EXP.EXP), IE.SYS_IE_ITE.FORM_NAME.MT_ITE_IMP)
                IE_ITE.ShowDialog()
            End Using
        ElseIf sender Is M_ATTACH Then
            Dim UP As New MT_UPLOAD
            UP.Param.Add("MT_ITE") : UP.Param.Add(Id) : UP.ShowDialog()
            ' Called again after the upload dialog closes, with the same arguments as in
            ' Sub_Pagination.
            MyAttachFile("MT_ITE\" & Id, "", M_ATTACH)
        Else
            ' Only M_CLOSE reaches this branch.
            Close()
        End If
    End Sub

    Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                ' Each MOVE_* call gets the same table, field, order, controls and filter. The
                ' code shown next is read back from T_ID, the first of Var_Control.
                MOVE_F(Var_TableName, Var_Field, Var_OrderBy, OFFSET.MT_ITE, Var_Control, Var_Where)
            ElseIf sender Is B_P Then
                MOVE_P(Var_TableName, Var_Field, Var_OrderBy, OFFSET.MT_ITE, Var_Control, Var_Where)
            ElseIf sender Is B_N Then
                MOVE_N(Var_TableName, Var_Field, Var_OrderBy, OFFSET.MT_ITE, Var_Control, Var_Where)
            Else
                MOVE_L(Var_TableName, Var_Field, Var_OrderBy, OFFSET.MT_ITE, Var_Control, Var_Where)
            End If
            Sub_Pagination(T_ID.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ERROR, ex.Message)
        End Try
    End Sub

    ''' <summary>Looks up an item (its record is shown), an item group or a unit of measure by the code typed.</summary>
    Sub Lookup_Click(sender As Object, e As EventArgs) Handles B_ID.Click, B_GRO.Click, B_UOM.Click
        Dim Box As TextBox = If(sender Is B_ID, T_ID, If(sender Is B_GRO, T_GRO, T_UOM))
        Dim DIA As New CustomClass.DIALOG With {.Pro_ProcedureName = If(Box Is T_ID, "DORVOLIO_PRO_DIALOG_SM_ITE", If(Box Is T_GRO, "DORVOLIO_PRO_DIALOG_MT_ITE_GRO", "DORVOLIO_PRO_DIALOG_MT_UOM"))}
        ' Stars are trimmed from both ends, so the placeholder "****NEW***" is sent as "NEW".
        DIA.Pro_Param.Add(Box.Text.Trim.Trim("*"c)) : DIA.Pro_Param.Add(If(Box Is T_ID, "", "TRUE"))
        If DIA.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim Code As String = NullOK(DIA.dgv.SelectedRows(0).Cells(0).Value)
        If Box Is T_ID Then
            ' A picked item is shown by moving to its position. A picked group or unit only fills
            ' its box.
            ARR_INDEX(OFFSET.MT_ITE) = INDEX_NUM("sm_ite", Code) : B_N.PerformClick()
        Else
            Box.Text = Code
        End If
    End Sub

    Sub Lookup_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress, T_GRO.KeyPress, T_UOM.KeyPress
        If e.KeyChar <> ChrW(Keys.Enter) Then Exit Sub
        ' Handled keeps the Enter key from being processed further by the text box.
        e.Handled = True
        ' The matching button is passed as sender, so Lookup_Click picks the same box.
        Lookup_Click(If(sender Is T_ID, B_ID, If(sender Is T_GRO, B_GRO, B_UOM)), e)
    End Sub

    ''' <summary>The item's pictures: attach files, remove those marked (a double click marks one) or all.</summary>
    Sub Picture_Click(sender As Object, e As EventArgs) Handles B_ATTACH.Click, B_REMOVE.Click, B_REMOVE_ALL.Click
        If sender Is B_ATTACH Then
            Using Dialog As New OpenFileDialog With {.Multiselect = True, .Filter = "Pictures|*.png;*.jpg;*.jpeg;*.bmp;*.gif"}
                If Dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                For Each File In Dialog.FileNames
                    ' New pictures are appended after the existing ones, which sets their line
                    ' numbers at the next save.
                    Dim Pic As New PictureBox With {.Image = SafeImageFromFile(File), .SizeMode = PictureBoxSizeMode.Zoom, .Size = New Size(120, 120)}
                    FLP.Controls.Add(Pic) : Add_DoubleClick_To_Pic(Pic)
                Next
            End Using
        ElseIf sender Is B_REMOVE Then
            ' The marked pictures are those whose border Pic_DoubleClick has set to Fixed3D.
            FLP.Controls.OfType(Of PictureBox).Where(Function(p) p.BorderStyle = BorderStyle.Fixed3D).ToList.ForEach(Sub(p) p.Dispose())
        Else
            Purge_Ctrl_Main(FLP)
        End If
    End Sub

    Sub Pic_DoubleClick(sender As Object, e As EventArgs)
        Dim Pic As PictureBox = sender
        ' Each double click flips the mark, so a second one unmarks the picture.
        Pic.BorderStyle = If(Pic.BorderStyle = BorderStyle.Fixed3D, BorderStyle.None, BorderStyle.Fixed3D)
    End Sub

    Sub DGV1_MouseDown(sender As Object, e As MouseEventArgs) Handles DGV1.MouseDown
        If e.Button = MouseButtons.Right Then CTMS.Show(DGV1, e.Location)
    End Sub

    ''' <summary>The variants' menu: a picture for the current row; on the ticked rows (column 0) the picture, price, inventory and delivery; the rows from the option values chosen.</summary>
    Sub CTMS_Click(sender As Object, e As EventArgs) Handles CTMS_ATTACH.Click, CTMS_REMOVE.Click, CTMS_PRICE.Click, CTMS_ATTRIBUTE.Click, CTMS_TURN_ON.Click, CTMS_TURN_OFF.Click, CTMS_SET.Click, CTMS_SET_NOT.Click, CTMS_RANGE.Click
        ' Commits a pending checkbox edit so that Is_Checked sees the current ticks before Ticked
        ' is built.
        DGV1.EndEdit()
        Dim Ticked = DGV1.Rows.Cast(Of DataGridViewRow).Where(AddressOf Is_Checked).Select(AddressOf Get_Row).ToList
        If sender Is CTMS_ATTRIBUTE Then
            Sub_GenerateProducts()
        ElseIf sender Is CTMS_ATTACH Then
            If IsNothing(DGV1.CurrentRow) Then Exit Sub
            Using Dialog As New OpenFileDialog With {.Filter = "Pictures|*.png;*.jpg;*.jpeg;*.bmp;*.gif"}
                If Dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                ' Only the current row gets the picture, whether or not it is ticked. It goes into
                ' the last column.
                DGV1.CurrentRow.Cells(DGV1.ColumnCount - 1).Value = SafeImageFromFile(Dialog.FileName) : DGV1.CurrentRow.Height = 80
            End Using
        ElseIf sender Is CTMS_REMOVE Then
            Ticked.ForEach(AddressOf Clear_Row_Image)
        ElseIf sender Is CTMS_PRICE Then
            Dim Price As String = InputBox("Price", AppMsg)
            If Price <> "" Then Ticked.ForEach(Sub(r) r.Cells(6).Value = ToDouble(Price, Var_Decimal_Price))
        ElseIf sender Is CTMS_TURN_ON Then
            ' Set_Cell3_True and Set_Cell3_False work on the ticked rows' Inventory column.
            ' Set_Cell7_True and Set_Cell7_False below work on Delivery.
            Ticked.ForEach(AddressOf Set_Cell3_True)
        ElseIf sender Is CTMS_TURN_OFF Then
            Ticked.ForEach(AddressOf Set_Cell3_False)
        ElseIf sender Is CTMS_SET Then
            Ticked.ForEach(AddressOf Set_Cell7_True)
        ElseIf sender Is CTMS_SET_NOT Then
            Ticked.ForEach(AddressOf Set_Cell7_False)
        Else
            Dim Min As String = InputBox("Min Delivery", AppMsg), Max As String = InputBox("Max Delivery", AppMsg)
            For Each r In Ticked
                r.Cells(8).Value = ToDouble(Min, Var_Decimal_Qty) : r.Cells(9).Value = ToDouble(Max, Var_Decimal_Qty)
            Next
        End If
    End Sub

    ''' <summary>The grid's button in Item ID: the code of the current variant, typed (blank gives it the next number).</summary>
    Sub Var_Button_Click(sender As Object, e As EventArgs) Handles Var_Button.Click
        If IsNothing(DGV1.CurrentRow) Then Exit Sub
        ' The box opens with the current code. Cancel also returns an empty string, so it clears
        ' the code as well.
        DGV1.CurrentRow.Cells(10).Value = InputBox("Item ID", AppMsg, NullOK(DGV1.CurrentRow.Cells(10).Value)).Trim
    End Sub
End Class
