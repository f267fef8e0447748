' Shows a paged grid of MyOtl tiles for the item group in ITE_GRO, filled from the stored
' procedure POS_PRO_LOAD_MENU_OTL_NEW, which is called with the group and a page number. On load,
' LOAD_PAGE_COUNT reads the page, column and row counts and builds one hidden tile per grid cell.
' LOAD_DATA and page clicks from MyPage1 refill those same tiles, and tile clicks are passed on
' through CLICK_ITE_GRO.
Imports System
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar

Public Class CTR_OTL
    Public OTL_SELECTED As MyOtl
    Public COL_COUNT, PAGE_COUNT, ROW_COUNT As Integer
    Public ITE_GRO As String = ""

    Private Sub CTR_ITE_GRO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not DesignMode Then
            LOAD_PAGE_COUNT()
        End If
    End Sub
    Public Sub LOAD_PAGE_COUNT()
        Dim data = GetProcedure("POS_PRO_LOAD_MENU_OTL_NEW",
                                {"P1", ITE_GRO, "P2", 1})
        PAGE_COUNT = ToDouble(data.Tables(1)(0)(0), 0)
        COL_COUNT = ToDouble(data.Tables(1)(0)(1), 0)
        ROW_COUNT = ToDouble(data.Tables(1)(0)(2), 0)
        ' Counts of zero or less become 1, so the grid has at least one cell and the Mod and \
        ' below never divide by zero.
        If PAGE_COUNT <= 0 Then PAGE_COUNT = 1
        If COL_COUNT <= 0 Then COL_COUNT = 1
        If ROW_COUNT <= 0 Then ROW_COUNT = 1
        TBL.RowCount = 1
        TBL.ColumnCount = COL_COUNT
        TBL.RowCount = ROW_COUNT
        TBL.ColumnStyles.Clear()
        TBL.RowStyles.Clear()
        For C As Integer = 1 To COL_COUNT
            TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Next
        For C As Integer = 1 To ROW_COUNT
            TBL.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Next
        Dim ROW_POSITION As Integer = 0
        ' Tiles are laid out row by row; with 4 columns, I=6 goes to column 1, row 1.
        For I As Integer = 1 To COL_COUNT * ROW_COUNT
            Dim OTL = New MyOtl
            AddHandler OTL.Click, AddressOf MY_CLICK
            OTL.BackColor = Color.White
            OTL.Visible = False
            OTL.Padding = New Padding()
            ' The remainder is 0 only for the last tile in a row, so only that tile gets a right
            ' margin of 10 (with 4 columns, I=4 and I=8).
            Math.DivRem(I, COL_COUNT, ROW_POSITION)
            OTL.Margin = New Padding(10, 7, If(ROW_POSITION = 0, 10, 0), 0)
            OTL.Font = Font
            OTL.Name = "ITE_" & I
            OTL.Text = "ITE_" & I
            OTL.Image = Nothing
            OTL.Dock = DockStyle.Fill
            TBL.Controls.Add(OTL, (I - 1) Mod COL_COUNT, (I - 1) \ COL_COUNT)
        Next
        If PAGE_COUNT = 1 Then
            MyPage1.Visible = False
        Else
            MyPage1.Visible = True
        End If
        ' Bottom-row tiles get a bottom margin of 10 only when the pager is hidden; otherwise it
        ' is 0, so they sit against the pager.
        Enumerable.ToList(Enumerable.Where(TBL.Controls.Cast(Of Control), Function(r) TBL.GetPositionFromControl(r).Row = TBL.RowCount - 1)).ForEach(
            Sub(r)
                r.Margin = New Padding(r.Margin.Left,
                                       r.Margin.Top,
                                       r.Margin.Right,
                                       If(MyPage1.Visible, 0, 10))
            End Sub
        )
    End Sub
    Public Sub LOAD_DATA(P_ITE_GRO As String)
        ITE_GRO = P_ITE_GRO
        Dim data = GetProcedure("POS_PRO_LOAD_MENU_OTL_NEW",
                                {"P1", ITE_GRO, "P2", 1})
        PAGE_COUNT = ToDouble(data.Tables(1)(0)(0), 0)
        COL_COUNT = ToDouble(data.Tables(1)(0)(1), 0)
        ROW_COUNT = ToDouble(data.Tables(1)(0)(2), 0)

        If PAGE_COUNT <= 0 Then PAGE_COUNT = 1
        If COL_COUNT <= 0 Then COL_COUNT = 1
        If ROW_COUNT <= 0 Then ROW_COUNT = 1
        ' The counts are read again, but the grid keeps the tiles already built; page 1 is filled
        ' into them.
        MyPage1.PAGE_COUNT = PAGE_COUNT
        MyPage1_Click_Page(1, PAGE_COUNT)

        If PAGE_COUNT = 1 Then
            MyPage1.Visible = False
        Else
            MyPage1.Visible = True
        End If
        Enumerable.ToList(Enumerable.Where(TBL.Controls.Cast(Of Control), Function(r) TBL.GetPositionFromControl(r).Row = TBL.RowCount - 1)).ForEach(
            Sub(r)
                r.Margin = New Padding(r.Margin.Left,
                                       r.Margin.Top,
                                       r.Margin.Right,
                                       If(MyPage1.Visible, 0, 10))
            End Sub
        )
    End Sub
    Private Sub MyPage1_Click_Page(Page As Integer, Max As Integer) Handles MyPage1.Click_Page
        Dim DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_NEW",
                                {"P1", ITE_GRO, "P2", Page})
        ' The cast needs every control in TBL to be a MyOtl. Each tile takes the result row at its
        ' own index; with 12 tiles and 5 rows, tiles 0 to 4 show data and tiles 5 to 11 are
        ' hidden.
        Enumerable.ToList(Enumerable.Cast(Of MyOtl)(TBL.Controls)).ForEach(
            Sub(CTR)
                Dim INDEX = TBL.Controls.IndexOf(CTR)
                If INDEX < DS.Tables(0).Rows.Count Then
                    Dim DR = DS.Tables(0).Rows(INDEX)
                    CTR.Name = DR("var_id")
                    CTR.Text = DR("var_name")
                    CTR.CUS_COUNT = CustomModule.ToDouble(DR("int_cus_count"), 2)
                    CTR.DAT_START = If(IsDBNull(DR("dat_date")), Nothing, DR("dat_date"))
                    CTR.Visible = True
                Else
                    CTR.Visible = False
                End If
                CTR.Refresh()
            End Sub
        )
    End Sub
    Public Event CLICK_ITE_GRO(sender As Object, e As EventArgs)
    ''' <summary>
    ''' The clicked tile is passed as sender, so a handler can read its Name, which holds var_id
    ''' after a page fill.
    ''' </summary>
    Private Sub MY_CLICK(sender As Object, e As EventArgs)
        RaiseEvent CLICK_ITE_GRO(sender, e)
    End Sub
End Class
