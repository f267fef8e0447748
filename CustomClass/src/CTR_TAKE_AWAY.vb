''' <summary>
''' A user control that shows take-away entries as a grid of MyTakeAway tiles and fills them page by
''' page from the stored procedure POS_PRO_LOAD_MENU_TAKE_AWAY_NEW. On Load, outside design mode,
''' LOAD_PAGE_COUNT reads the page, column and row counts and builds one hidden tile per grid cell.
''' LOAD_DATA rereads the counts, passes the page count to MyPage1 and fills page 1. Each Click_Page
''' event from MyPage1 refills the existing tiles with that page's rows. REFRESH_DATA reloads the
''' data and reselects the page that was selected before. Tile clicks are re-raised as
''' CLICK_ITE_GRO.
''' </summary>
Public Class CTR_TAKE_AWAY
    Public OTL_SELECTED As MyTakeAway
    Public COL_COUNT As Integer
    Public PAGE_COUNT As Integer
    Public ROW_COUNT As Integer
    Public Event CLICK_ITE_GRO(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Private Sub CTR_ITE_GRO_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Me.DesignMode = True Then Exit Sub
        LOAD_PAGE_COUNT()
    End Sub
    Sub LOAD_PAGE_COUNT()
        Dim PROC_NAME As String = "POS_PRO_LOAD_MENU_TAKE_AWAY_NEW"
        Dim DT As DataSet = GetProcedure(PROC_NAME, New Object() {"P1", 1})
        ' The counts come from the first row of the second result table, with columns 0, 1 and 2
        ' holding pages, columns and rows. Any value of zero or less is raised to 1, so the grid
        ' always has at least one cell and the loops below always run.
        PAGE_COUNT = ToDouble(DT.Tables(1)(0)(0), 0)
        COL_COUNT = ToDouble(DT.Tables(1)(0)(1), 0)
        ROW_COUNT = ToDouble(DT.Tables(1)(0)(2), 0)
        If PAGE_COUNT <= 0 Then PAGE_COUNT = 1
        If COL_COUNT <= 0 Then COL_COUNT = 1
        If ROW_COUNT <= 0 Then ROW_COUNT = 1

        '------------------------------
        TBL.RowCount = 1
        TBL.ColumnCount = COL_COUNT
        TBL.RowCount = ROW_COUNT

        ' Each column and row gets a 100 percent style, so cells share the space equally. For
        ' example, three columns each take one third of the width.
        TBL.ColumnStyles.Clear()
        TBL.RowStyles.Clear()
        For i = 1 To COL_COUNT
            TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Next
        For i = 1 To ROW_COUNT
            TBL.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Next

        Dim NUM_GROUP As Integer
        Dim CTR As MyTakeAway
        NUM_GROUP = 0
        ' The loop creates one tile per cell. The 1-based index i is placed at column (i-1) Mod
        ' COL_COUNT and row (i-1) \ COL_COUNT. With COL_COUNT 4, i=5 goes to column 0, row 1.
        For i = 1 To COL_COUNT * ROW_COUNT
            CTR = New MyTakeAway
            AddHandler CTR.Click, AddressOf MY_CLICK
            CTR.BackColor = Color.White
            ' Tiles start hidden and become visible only when MyPage1_Click_Page assigns them a
            ' data row.
            CTR.Visible = False
            CTR.Padding = Nothing
            ' A remainder of 0 marks the last tile in a row, and only that tile gets a right
            ' margin. With COL_COUNT 4, this applies to i=4 and i=8.
            Math.DivRem(i, COL_COUNT, NUM_GROUP)
            CTR.Margin = New Padding(10, 7, If(NUM_GROUP = 0, 10, 0), 0)
            CTR.Font = Me.Font
            CTR.Name = "ITE_" & i
            CTR.Text = "ITE_" & i
            CTR.Image = Nothing
            CTR.Dock = DockStyle.Fill
            TBL.Controls.Add(CTR, (i - 1) Mod COL_COUNT, (i - 1) \ COL_COUNT)

        Next
        ' With a single page, the pager is hidden and a 10-pixel bottom padding takes its place.
        If PAGE_COUNT = 1 Then
            MyPage1.Visible = False
            Me.Padding = New Padding(0, 0, 0, 10)
        Else
            MyPage1.Visible = True
            Me.Padding = New Padding(0, 0, 0, 0)
        End If
    End Sub
    Sub LOAD_DATA()
        Dim PROC_NAME As String = "POS_PRO_LOAD_MENU_TAKE_AWAY_NEW"
        Dim DT As DataSet = GetProcedure(PROC_NAME, New Object() {"P1", 1})
        PAGE_COUNT = ToDouble(DT.Tables(1)(0)(0), 0)
        COL_COUNT = ToDouble(DT.Tables(1)(0)(1), 0)
        ROW_COUNT = ToDouble(DT.Tables(1)(0)(2), 0)
        If PAGE_COUNT <= 0 Then PAGE_COUNT = 1
        If COL_COUNT <= 0 Then COL_COUNT = 1
        If ROW_COUNT <= 0 Then ROW_COUNT = 1
        '---------------------------------------------
        MyPage1.PAGE_COUNT = PAGE_COUNT
        ' The page handler is called directly, so page 1 is filled without a click on the pager.
        MyPage1_Click_Page(1, PAGE_COUNT)

        '----------------------------------
        If PAGE_COUNT = 1 Then
            MyPage1.Visible = False
            Me.Padding = New Padding(0, 0, 0, 10)
        Else
            MyPage1.Visible = True
            Me.Padding = New Padding(0, 0, 0, 0)
        End If

    End Sub
    Public Sub REFRESH_DATA()
        ' The selected page is read before LOAD_DATA, because LOAD_DATA shows page 1 again. If the
        ' pager now has fewer controls, the last one is clicked instead.
        Dim Sel As Integer = MyPage1.SELETED_PAGE()
        LOAD_DATA()
        Dim PIC As PictureBox = Nothing
        If MyPage1.TBL.Controls.Count >= Sel Then
            PIC = MyPage1.TBL.Controls(Sel - 1)
        Else
            PIC = MyPage1.TBL.Controls(MyPage1.TBL.Controls.Count - 1)
        End If
        MyPage1.P_Performclick(PIC)
    End Sub
    Private Sub MyPage1_Click_Page(ByVal Page As Integer, ByVal Max As Integer) Handles MyPage1.Click_Page
        Dim stageName As String = "POS_PRO_LOAD_MENU_TAKE_AWAY_NEW"
        Dim DT As DataSet = GetProcedure(stageName, New Object() {"P1", Page})

        ' Tiles are matched to rows by their index in TBL.Controls, so tile k shows row k of the
        ' first table. With 12 tiles and 5 rows, only the first 5 tiles are visible.
        TBL.Controls.Cast(Of MyTakeAway)().ToList().ForEach(Sub(CTR)
                                                                If ((TBL.Controls.IndexOf(CTR) < DT.Tables(0).Rows.Count)) Then
                                                                    Dim rowMenu As DataRow = DT.Tables(0).Rows(TBL.Controls.IndexOf(CTR))
                                                                    CTR.Name = rowMenu("var_id")
                                                                    CTR.Text = rowMenu("var_name")
                                                                    CTR.CUS_ID = rowMenu("var_cusid")
                                                                    CTR.CUS_NAME = rowMenu("var_cusname")
                                                                    CTR.CUS_ADDR = rowMenu("var_addr")
                                                                    CTR.CUS_TEL = rowMenu("var_tel")
                                                                    ' A DBNull date is stored as Nothing instead of
                                                                    ' being assigned directly.
                                                                    CTR.DAT_START = If(IsDBNull(rowMenu("dat_date")), Nothing, rowMenu("dat_date"))
                                                                    CTR.Visible = True
                                                                Else
                                                                    CTR.Visible = False
                                                                End If
                                                                CTR.Refresh()
                                                            End Sub)
    End Sub
    Private Sub MY_CLICK(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The clicked tile is passed on as sender, so subscribers can read its fields.
        RaiseEvent CLICK_ITE_GRO(sender, e)
    End Sub
End Class
