''' <summary>The grid that holds the POS tiles; double-buffered so paging does not flicker.</summary>
Public Class MyTableLayoutPanel
    Inherits TableLayoutPanel

    Public Sub New()
        DoubleBuffered = True
    End Sub
End Class

''' <summary>A menu item tile: picture above the name, with the item's sale flags and prices.</summary>
Public Class MyItem
    Inherits Label

    Public No_Disc As Boolean
    Public Is_VAT As Boolean
    Public Is_SCT As Boolean
    Public Is_SVC As Boolean
    Public DT_PRICE As DataTable

    Public Sub New()
        ImageAlign = ContentAlignment.TopCenter
        TextAlign = ContentAlignment.BottomCenter
        BorderStyle = BorderStyle.FixedSingle
        Cursor = Cursors.Hand
    End Sub
End Class

''' <summary>A button of an outlet group.</summary>
Public Class MyOtlGroup
    Inherits Button
End Class

''' <summary>A tile with a name and, under it, a detail line (Detail) and the time since DAT_START.</summary>
Public MustInherit Class MyTile
    Inherits Label

    ''' <summary>Start of the open order, or Nothing when there is none.</summary>
    Public DAT_START As Object

    Protected MustOverride ReadOnly Property Detail As String

    Public Sub New()
        TextAlign = ContentAlignment.TopLeft
        BorderStyle = BorderStyle.FixedSingle
        Cursor = Cursors.Hand
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim Lines As String = Detail
        If DAT_START IsNot Nothing AndAlso Not IsDBNull(DAT_START) Then Lines &= vbCrLf & CDate(DAT_START).ToString("HH:mm")
        TextRenderer.DrawText(e.Graphics, Lines, Font, ClientRectangle, ForeColor, TextFormatFlags.Bottom Or TextFormatFlags.Left Or TextFormatFlags.WordBreak)
    End Sub
End Class

''' <summary>An outlet (table) tile: its name, the number of customers and the time it was opened.</summary>
Public Class MyOtl
    Inherits MyTile

    Public CUS_COUNT As Double

    Protected Overrides ReadOnly Property Detail As String
        Get
            Return If(CUS_COUNT > 0, CUS_COUNT & " customer(s)", "")
        End Get
    End Property
End Class

''' <summary>A take-away order tile: its name, the customer and the time it was taken.</summary>
Public Class MyTakeAway
    Inherits MyTile

    Public CUS_ID As String
    Public CUS_NAME As String
    Public CUS_ADDR As String
    Public CUS_TEL As String

    Protected Overrides ReadOnly Property Detail As String
        Get
            Return Trim(CUS_NAME & " " & CUS_TEL)
        End Get
    End Property
End Class
