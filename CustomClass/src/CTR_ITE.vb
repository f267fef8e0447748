''' <summary>
''' A paged grid of item tiles for one item group, filled from the POS_PRO_LOAD_MENU_ITE_NEW
''' procedure. On Load, LOAD_PAGE_COUNT reads the page, column and row counts and builds one hidden
''' MyItem per cell of TBL. LOAD_DATA later sets the group, gives the page count to MyPage1 and
''' fills page 1. Each pager click runs the procedure again for that page and copies item rows,
''' images and matching price rows into the cells, showing only as many cells as there are rows.
''' Clicks on any cell are passed on as CLICK_ITE.
''' </summary>
Public Class CTR_ITE
    Public COL_COUNT As Integer
    Public PAGE_COUNT As Integer
    Public ROW_COUNT As Integer

    Public Event CLICK_ITE(sender As MyItem, e As EventArgs)
    Public DT_PRICE As DataTable
    Public ITE_GRO As String = ""

    Private Sub CTR_ITE_GRO_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Skips the database call while the control is hosted in the designer.
        If Not DesignMode Then
            LOAD_PAGE_COUNT()
        End If
    End Sub
    Public Sub LOAD_PAGE_COUNT()
        Dim ds As DataSet
        ds = GetProcedure("POS_PRO_LOAD_MENU_ITE_NEW", New Object() {"P1", ITE_GRO, "P2", 1})
        ' The first row of result table 3 holds the page count, column count and row count, in
        ' that order. Values of zero or below are raised to 1, so the grid always has at least one
        ' cell and one page.
        PAGE_COUNT = ToDouble(ds.Tables(3).AsEnumerable.ElementAtOrDefault(0).Item(0), 0)
        COL_COUNT = ToDouble(ds.Tables(3).AsEnumerable.ElementAtOrDefault(0).Item(1), 0)
        ROW_COUNT = ToDouble(ds.Tables(3).AsEnumerable.ElementAtOrDefault(0).Item(2), 0)
        If PAGE_COUNT <= 0 Then
            PAGE_COUNT = 1
        End If
        If COL_COUNT <= 0 Then
            COL_COUNT = 1
        End If
        If ROW_COUNT <= 0 Then
            ROW_COUNT = 1
        End If

        TBL.RowCount = 1
        TBL.ColumnCount = COL_COUNT
        TBL.RowCount = ROW_COUNT

        TBL.ColumnStyles.Clear()
        TBL.RowStyles.Clear()

        For i As Integer = 1 To COL_COUNT
            ' Equal percent styles split the space evenly among the columns and among the rows.
            TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        Next
        For i As Integer = 1 To ROW_COUNT
            TBL.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        Next
        Dim itm As MyItem
        Dim rx As Integer
        rx = 0
        For i As Integer = 1 To COL_COUNT * ROW_COUNT
            itm = New MyItem()
            itm.Visible = False
            itm.Padding = New Padding()
            ' rx is i mod COL_COUNT and is zero only for the last cell of a row, so only that cell
            ' gets a right margin of 10. With COL_COUNT 4, i = 4 gives rx 0 and i = 5 gives rx 1.
            Math.DivRem(i, COL_COUNT, rx)
            itm.Margin = New Padding(10, 7, If(rx = 0, 10, 0), 0)
            itm.Font = Font
            itm.Name = "ITE_" & i
            itm.Text = "ITE_" & i
            itm.Image = Nothing
            itm.Dock = DockStyle.Fill
            AddHandler itm.Click, AddressOf MYCLICK
            ' Cells fill row by row, so with COL_COUNT 4, i = 5 goes to column 0, row 1. This add
            ' order fixes each cell's index in TBL.Controls, and the page handler uses that index
            ' to match cells to result rows.
            TBL.Controls.Add(itm, (i - 1) Mod COL_COUNT, (i - 1) \ COL_COUNT)
        Next

    End Sub
    ''' <summary>
    ''' Reads the counts again for the new group but does not rebuild the cells, so the grid keeps
    ''' the shape built by LOAD_PAGE_COUNT. Only PAGE_COUNT reaches the pager before page 1 is
    ''' loaded directly.
    ''' </summary>
    Public Sub LOAD_DATA(P_ITE_GRO As String)
        ITE_GRO = P_ITE_GRO
        Dim ds As DataSet
        ds = GetProcedure("POS_PRO_LOAD_MENU_ITE_NEW", New Object() {"P1", ITE_GRO, "P2", 1})
        PAGE_COUNT = ToDouble(ds.Tables(3).AsEnumerable.ElementAtOrDefault(0).Item(0), 0)
        COL_COUNT = ToDouble(ds.Tables(3).AsEnumerable.ElementAtOrDefault(0).Item(1), 0)
        ROW_COUNT = ToDouble(ds.Tables(3).AsEnumerable.ElementAtOrDefault(0).Item(2), 0)
        If PAGE_COUNT <= 0 Then
            PAGE_COUNT = 1
        End If
        If COL_COUNT <= 0 Then
            COL_COUNT = 1
        End If
        If ROW_COUNT <= 0 Then
            ROW_COUNT = 1
        End If
        MyPage1.PAGE_COUNT = PAGE_COUNT
        MyPage1_Click_Page(1, PAGE_COUNT)
    End Sub

    Private Sub MyPage1_Click_Page(Page As Integer, Max As Integer) Handles MyPage1.Click_Page
        Dim ds As DataSet
        Dim lst_ite As List(Of DataRow)
        Dim ITE_IMG As String
        ds = GetProcedure("POS_PRO_LOAD_MENU_ITE_NEW", New Object() {"P1", ITE_GRO, "P2", Page})
        ' Table 1 gives the root folder for item images, and table 2 gives the price rows for the
        ' items on this page.
        ITE_IMG = ds.Tables(1).AsEnumerable.ElementAtOrDefault(0).Item(0)
        DT_PRICE = ds.Tables(2).Copy

        TBL.Controls.Cast(Of MyItem).ToList.ForEach(Sub(CTR)
                                                        ' A cell's index in TBL.Controls selects its row in
                                                        ' table 0. With 12 cells and 7 rows, cells 0 to 6
                                                        ' are filled and shown, and cells 7 to 11 are
                                                        ' hidden.
                                                        If TBL.Controls.IndexOf(CTR) < ds.Tables(0).Rows.Count Then
                                                            With ds.Tables(0).Rows(TBL.Controls.IndexOf(CTR))
                                                                CTR.Name = !var_id
                                                                DirectCast(CTR, Label).Text = !var_name
                                                                CTR.No_Disc = ToBoolean(!tin_no_disc)
                                                                CTR.Is_VAT = ToBoolean(!tin_vat)
                                                                CTR.Is_SCT = ToBoolean(!tin_sct)
                                                                CTR.Is_SVC = ToBoolean(!tin_svc)
                                                                CTR.Image = SafeImageFromFile(ITE_IMG & "\MT_ITE\thumb\" & !var_img)
                                                                ' Name was just set to var_id, so this keeps only
                                                                ' the price rows of this item.
                                                                lst_ite = DT_PRICE.Rows.Cast(Of DataRow).Where(Function(r) r!var_id = CTR.Name).ToList 'list of rows
                                                                'copy name control to dt
                                                                If lst_ite.Count > 0 Then
                                                                    ' CopyToDataTable throws on an empty sequence, hence
                                                                    ' the count check, with Nothing meaning the item has
                                                                    ' no prices.
                                                                    CTR.DT_PRICE = lst_ite.CopyToDataTable
                                                                Else
                                                                    CTR.DT_PRICE = Nothing
                                                                End If
                                                                CTR.Visible = True
                                                            End With
                                                        Else
                                                            CTR.Visible = False
                                                        End If

                                                    End Sub)

        ' The pager is hidden when there is a single page.
        If PAGE_COUNT = 1 Then
            MyPage1.Visible = False
        Else
            MyPage1.Visible = True
        End If
        ' Cells in the bottom row get a bottom margin of 10 when the pager is hidden and 0 when it
        ' is shown. Their other margins are kept.
        TBL.Controls.Cast(Of Control).Where(Function(r) TBL.GetPositionFromControl(r).Row = TBL.RowCount - 1).ToList.ForEach(Sub(r)
                                                                                                                                  r.Margin = New Padding(r.Margin.Left, r.Margin.Top, r.Margin.Right, If(MyPage1.Visible, 0, 10))
                                                                                                                              End Sub)
    End Sub

    ''' <summary>
    ''' LOAD_PAGE_COUNT wires every cell's Click here, so the sender passed on is the clicked
    ''' MyItem.
    ''' </summary>
    Private Sub MYCLICK(sender As Object, e As EventArgs)
        RaiseEvent CLICK_ITE(sender, e)
    End Sub
End Class
