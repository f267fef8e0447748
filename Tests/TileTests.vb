Imports CustomClass

''' <summary>The POS tile controls of CustomClass on the project's database.</summary>
Public Class TileTests
    ''' <summary>
    ''' The tile control fills an 800 by 500 form that is shown, so the control has a handle and
    ''' real layout before the tests read its cells and visible tiles.
    ''' </summary>
    Private Shared Function Host(ByVal Tiles As Control) As Form
        Dim Form As New Form With {.Size = New Size(800, 500)}
        Tiles.Dock = DockStyle.Fill
        Form.Controls.Add(Tiles)
        Form.Show()
        Return Form
    End Function

    ''' <summary>
    ''' Tables keep more tiles than there are rows, with the extra ones hidden. Comparing only
    ''' visible texts checks what is on screen: the outlet table has a tenth control while showing
    ''' two.
    ''' </summary>
    Private Shared Function Shown(ByVal Table As TableLayoutPanel) As String()
        Return Table.Controls.Cast(Of Control).Where(Function(c) c.Visible).Select(Function(c) c.Text).ToArray
    End Function

    ''' <summary>
    ''' Outlet groups show four to a page, the first group is chosen at once and on every page; the
    ''' outlets of a group show their customers, and touching one tells the host.
    ''' </summary>
    <Fact>
    Public Sub OutletGroupsPageAndTheirOutletsAreTouched()
        Ui.Run(Sub()
                   ' Five groups sorted 1 to 5 make one full page of four and a second page
                   ' holding only Garden. T1 has a customer count and a start time, while T2 has a
                   ' zero count and a null date.
                   Query("DELETE FROM pos_otl_gro; DELETE FROM pos_otl;
                          INSERT INTO pos_otl_gro (var_id, var_name, int_sort) VALUES ('G1','Hall',1),('G2','Terrace',2),('G3','Bar',3),('G4','Room',4),('G5','Garden',5);
                          INSERT INTO pos_otl (var_id, var_name, var_groupid, int_cus_count, dat_date) VALUES ('T1','Table 1','G5',3,'2026-12-15 12:30:00'),('T2','Table 2','G5',0,NULL)")
                   Dim Chosen As New List(Of String)
                   Dim Groups As New CTR_OTL_GRO
                   ' The sender's Name is the group id. The expected {"G1", "G5"} shows a choice
                   ' is raised once for the first group at load and again for the first group of
                   ' page two.
                   AddHandler Groups.CLICK_ITE_GRO, Sub(s, e) Chosen.Add(CType(s, Control).Name)
                   Host(Groups)
                   Assert.Equal({"Hall", "Terrace", "Bar", "Room"}, Shown(Groups.TBL))
                   Assert.True(Groups.MyPage1.Visible)
                   ' The pager's second picture box moves to the next page.
                   Groups.MyPage1.P_Performclick(CType(Groups.MyPage1.TBL.Controls(1), PictureBox))
                   Assert.Equal({"Garden"}, Shown(Groups.TBL))
                   Assert.Equal({"G1", "G5"}, Chosen)

                   Dim Outlets As New CTR_OTL
                   Dim Touched As Object = Nothing
                   AddHandler Outlets.CLICK_ITE_GRO, Sub(s, e) Touched = s
                   Host(Outlets)
                   Outlets.LOAD_DATA("G5")
                   Assert.Equal({"Table 1", "Table 2"}, Shown(Outlets.TBL))
                   ' Index 9 landing at column 1, row 2 fits a four-column grid filled row by row:
                   ' 9 = 2 × 4 + 1.
                   Assert.Equal(New TableLayoutPanelCellPosition(1, 2), Outlets.TBL.GetCellPosition(Outlets.TBL.Controls(9)))
                   Dim First = CType(Outlets.TBL.Controls(0), MyOtl)
                   Assert.Equal(3.0, First.CUS_COUNT)
                   Assert.Equal(New DateTime(2026, 12, 15, 12, 30, 0), CDate(First.DAT_START))
                   Assert.Null(CType(Outlets.TBL.Controls(1), MyOtl).DAT_START)
                   ' OnClick is protected, so reflection calls it to act as a touch. The host's
                   ' handler receives the tile itself as sender.
                   First.GetType.GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(First, {EventArgs.Empty})
                   Assert.Same(First, Touched)
               End Sub)
    End Sub

    ''' <summary>The items of a group show with their flags and only their own prices.</summary>
    <Fact>
    Public Sub ItemTilesShowAGroupsItemsWithTheirPrices()
        Ui.Run(Sub()
                   ' Only I1 and I2 belong to DRINK. I1 has prices in two currencies and I2 has
                   ' one, which checks that a tile holds only its own item's rows.
                   Query("DELETE FROM dorvolio_mt_ite; DELETE FROM dorvolio_mt_ite_pri;
                          INSERT INTO dorvolio_mt_ite (var_id, var_name, var_groupid, tin_vat, tin_no_disc) VALUES ('I1','Coffee','DRINK',1,0),('I2','Tea','DRINK',0,1),('I3','Rice','FOOD',0,0);
                          INSERT INTO dorvolio_mt_ite_pri (var_id, var_pricecode, var_uomid, var_cur, dou_price) VALUES ('I1','RETAIL','CUP','USD',1.5),('I1','RETAIL','CUP','KHR',6000),('I2','RETAIL','CUP','USD',1)")
                   Dim Items As New CTR_ITE
                   Host(Items)
                   Items.LOAD_DATA("DRINK")
                   Assert.Equal({"Coffee", "Tea"}, Shown(Items.TBL))
                   ' Two items fit on one page, so no pager is shown.
                   Assert.False(Items.MyPage1.Visible)
                   ' Index 4 at column 0, row 1 again fits four columns: 4 = 1 × 4 + 0.
                   Assert.Equal(New TableLayoutPanelCellPosition(0, 1), Items.TBL.GetCellPosition(Items.TBL.Controls(4)))
                   Dim Coffee = CType(Items.TBL.Controls(0), MyItem)
                   Assert.True(Coffee.Is_VAT)
                   Assert.True(CType(Items.TBL.Controls(1), MyItem).No_Disc)
                   ' Both sides are sorted because the row order of DT_PRICE is not fixed here.
                   ' Coffee must hold exactly its USD and KHR rows and not Tea's price.
                   Assert.Equal({"USD", "KHR"}.OrderBy(Function(c) c), Coffee.DT_PRICE.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("var_cur"))).OrderBy(Function(c) c))
                   Assert.Null(Coffee.Image)
               End Sub)
    End Sub

    ''' <summary>Open take-away orders show their customers; a refresh stays on the page shown.</summary>
    <Fact>
    Public Sub TakeAwayOrdersShowTheirCustomersAndRefreshKeepsThePage()
        Ui.Run(Sub()
                   ' With one column and two rows, three orders split into Order 1 and 2, then
                   ' Order 3. O2 has null name, phone and date.
                   Query("DELETE FROM pos_take_away; UPDATE pos_menu_layout SET int_col = 1, int_row = 2 WHERE var_id = 'TAKE_AWAY';
                          INSERT INTO pos_take_away (var_id, var_name, var_cusname, var_tel, dat_date) VALUES ('O1','Order 1','Dara','012','2026-12-15 10:00:00'),('O2','Order 2',NULL,NULL,NULL),('O3','Order 3','Sok','099','2026-12-15 11:00:00')")
                   Try
                       Dim Orders As New CTR_TAKE_AWAY
                       Host(Orders)
                       Orders.LOAD_DATA()
                       Assert.Equal({"Order 1", "Order 2"}, Shown(Orders.TBL))
                       ' Index 1 at column 0, row 1 confirms the one-column layout.
                       Assert.Equal(New TableLayoutPanelCellPosition(0, 1), Orders.TBL.GetCellPosition(Orders.TBL.Controls(1)))
                       Assert.Equal("Dara", CType(Orders.TBL.Controls(0), MyTakeAway).CUS_NAME)
                       ' A null customer name comes out as an empty string.
                       Assert.Equal("", CType(Orders.TBL.Controls(1), MyTakeAway).CUS_NAME)
                       Orders.MyPage1.P_Performclick(CType(Orders.MyPage1.TBL.Controls(1), PictureBox))
                       ' The rename made after paging checks that REFRESH_DATA rereads the table
                       ' yet stays on page 2.
                       Query("UPDATE pos_take_away SET var_cusname = 'Sokha' WHERE var_id = 'O3'")
                       Orders.REFRESH_DATA()
                       Assert.Equal(2, Orders.MyPage1.SELETED_PAGE)
                       Assert.Equal({"Order 3"}, Shown(Orders.TBL))
                       Assert.Equal("Sokha", CType(Orders.TBL.Controls(0), MyTakeAway).CUS_NAME)
                   Finally
                       ' Restoring the four-by-three layout in Finally keeps the shared layout row
                       ' from keeping this test's values when an assertion fails.
                       Query("UPDATE pos_menu_layout SET int_col = 4, int_row = 3 WHERE var_id = 'TAKE_AWAY'")
                   End Try
               End Sub)
    End Sub
End Class
