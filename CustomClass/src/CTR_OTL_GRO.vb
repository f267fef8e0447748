''' <summary>
''' Shows a single row of group buttons that a pager fills one page at a time from the stored
''' procedure POS_PRO_LOAD_MENU_OTL_GRO_NEW. On load, table 1 of the page-1 result sets how many
''' pages and columns there are, and one hidden button is built per column. Each page change refills
''' the buttons from table 0 and then clicks the first visible one. Every button click is passed out
''' through CLICK_ITE_GRO.
''' </summary>
Public Class CTR_OTL_GRO
    Public COL_COUNT As Integer
    Public PAGE_COUNT As Integer
    Private Sub CTR_ITE_GRO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Skips loading at design time, so the designer never calls the stored procedure.
        If Me.DesignMode = True Then Exit Sub
        LOAD_PAGE_COUNT()
    End Sub
    Sub LOAD_PAGE_COUNT()
        Try
            Dim ds As DataSet = GetProcedure("POS_PRO_LOAD_MENU_OTL_GRO_NEW", "P1", 1)
            ' Table 1's first row holds the page count in column 0 and the column count in column
            ' 1. Values of zero or below become 1, so the grid always has at least one button.
            PAGE_COUNT = ToDouble(ds.Tables(1)(0)(0), 0)
            COL_COUNT = ToDouble(ds.Tables(1)(0)(1), 0)
            If PAGE_COUNT <= 0 Then PAGE_COUNT = 1
            If COL_COUNT <= 0 Then COL_COUNT = 1
            TBL.RowCount = 1
            TBL.ColumnCount = COL_COUNT
            TBL.ColumnStyles.Clear()
            TBL.RowStyles.Clear()
            ' Button i goes in column i-1, so its control index later matches a data row index.
            ' Equal percent styles share the width evenly.
            For i As Integer = 1 To COL_COUNT
                Dim CTR As New MyOtlGroup
                CTR.BackColor = Color.White
                CTR.Visible = False
                CTR.Padding = New Padding()
                CTR.Margin = New Padding(10, 10, 10, 0)
                CTR.Font = Me.Font
                CTR.Name = "OTL_GRO_" & i
                CTR.Text = "OTL_GRO_" & i
                CTR.Image = Nothing
                AddHandler CTR.Click, AddressOf MY_CLICK
                CTR.Dock = DockStyle.Fill
                TBL.Controls.Add(CTR, i - 1, 0)
                TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            Next
            MyPage1.PAGE_COUNT = PAGE_COUNT
            MyPage1_Click_Page(1, PAGE_COUNT)
            If PAGE_COUNT = 1 Then
                MyPage1.Visible = False
                ' With the pager hidden, the buttons also get the 10-pixel bottom margin they were
                ' created without.
                TBL.Controls.Cast(Of MyOtlGroup).ToList.ForEach(Sub(ctr) ctr.Margin = New Padding(10, 10, 10, 10))
            Else
                MyPage1.Visible = True
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    Private Sub MyPage1_Click_Page(Page As Integer, Max As Integer) Handles MyPage1.Click_Page
        Try
            If Me.DesignMode = False Then
                Dim ds As DataSet = GetProcedure("POS_PRO_LOAD_MENU_OTL_GRO_NEW", "P1", Page)
                TBL.Controls.Cast(Of MyOtlGroup).ToList.ForEach(Sub(CTR)
                                                                    ' The control index picks the data row. For example,
                                                                    ' with 5 columns and 3 rows, controls 0 to 2 show
                                                                    ' rows 0 to 2 and controls 3 and 4 are hidden.
                                                                    If TBL.Controls.IndexOf(CTR) < ds.Tables(0).Rows.Count Then
                                                                        With ds.Tables(0).Rows(TBL.Controls.IndexOf(CTR))
                                                                            ' Name holds var_id, so CLICK_ITE_GRO handlers can
                                                                            ' read it from sender.
                                                                            CTR.Name = .Item("var_id")
                                                                            CTR.Text = .Item("var_name")
                                                                            CTR.Image = Nothing
                                                                            CTR.Visible = True
                                                                        End With
                                                                    Else
                                                                        CTR.Visible = False
                                                                    End If
                                                                End Sub)
            End If
            ' Clicking the first button raises CLICK_ITE_GRO for the page's first group.
            Dim CTR_1 As MyOtlGroup = TBL.Controls(0)
            If CTR_1.Visible = True Then CTR_1.Performclick()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    Public Event CLICK_ITE_GRO(sender As Object, e As EventArgs)
    Private Sub MY_CLICK(sender As Object, e As EventArgs)
        ' Passes the clicked button on as sender.
        RaiseEvent CLICK_ITE_GRO(sender, e)
    End Sub
End Class
