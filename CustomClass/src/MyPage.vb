''' <summary>
''' Page bar of the POS tiles: previous and next buttons around one numbered button (PictureBox)
''' per page in TBL. A click selects the page and raises Click_Page(page, PAGE_COUNT).
''' </summary>
Public Class MyPage
    Inherits TableLayoutPanel

    Public ReadOnly TBL As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .Margin = New Padding(0)}
    Private WithEvents B_PREV As New Button With {.Text = "<", .Dock = DockStyle.Fill}
    Private WithEvents B_NEXT As New Button With {.Text = ">", .Dock = DockStyle.Fill}
    Private Selected As Integer = 1
    Private Count As Integer

    Public Event Click_Page(ByVal Page As Integer, ByVal Max As Integer)

    ''' <summary>Width of one page button.</summary>
    Public Property PAGE_WIDTH As Integer = 50

    Public Sub New()
        Controls.Add(B_PREV, 0, 0)
        Controls.Add(TBL, 1, 0)
        Controls.Add(B_NEXT, 2, 0)
    End Sub

    ''' <summary>Number of pages; setting it rebuilds the page buttons and selects page 1.</summary>
    Public Property PAGE_COUNT As Integer
        Get
            Return Count
        End Get
        Set(ByVal value As Integer)
            Count = value
            Selected = 1
            TBL.Controls.Clear()
            For i As Integer = 1 To value
                Dim Pic As New PictureBox With {.Name = "PAGE_" & i, .Tag = i, .Width = PAGE_WIDTH, .Height = Math.Max(TBL.Height - 6, 20), .Cursor = Cursors.Hand}
                AddHandler Pic.Paint, AddressOf Page_Paint
                AddHandler Pic.Click, Sub(s, e) P_Performclick(CType(s, PictureBox))
                TBL.Controls.Add(Pic)
            Next
        End Set
    End Property

    Public Function SELETED_PAGE() As Integer
        Return Selected
    End Function

    ''' <summary>Selects the page of Pic and raises Click_Page.</summary>
    Public Sub P_Performclick(ByVal Pic As PictureBox)
        Selected = TBL.Controls.IndexOf(Pic) + 1
        TBL.Controls.Cast(Of Control).ToList.ForEach(Sub(c) c.Invalidate())
        RaiseEvent Click_Page(Selected, Count)
    End Sub

    Private Sub B_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_PREV.Click, B_NEXT.Click
        Dim Page As Integer = Selected + If(sender Is B_NEXT, 1, -1)
        If Page >= 1 AndAlso Page <= TBL.Controls.Count Then P_Performclick(CType(TBL.Controls(Page - 1), PictureBox))
    End Sub

    Private Sub Page_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim Pic As PictureBox = CType(sender, PictureBox)
        Dim IsSelected As Boolean = CInt(Pic.Tag) = Selected
        If IsSelected Then e.Graphics.FillRectangle(SystemBrushes.Highlight, Pic.ClientRectangle)
        TextRenderer.DrawText(e.Graphics, CStr(Pic.Tag), Font, Pic.ClientRectangle, If(IsSelected, SystemColors.HighlightText, ForeColor), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub
End Class
