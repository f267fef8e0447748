Imports CustomClass
Imports CustomClass.CustomModule

''' <summary>
''' Leasing settings of a payment term (Param(0) its code): the instalments, each due a number of
''' days after the document date with a percentage of the amount. Kept in dorvolio_mt_pmt_term_sd.
''' </summary>
Public Class MT_PMT_TERM_SD
    Inherits Form

    Public Param As New List(Of Object)
    Public WithEvents DGV As New CustomDataGridView With {.Dock = DockStyle.Fill, .IsDisplayRowNumber = True}
    Public WithEvents B_SAVE As New Button With {.Text = "Save"}
    Public WithEvents B_CLOSE As New Button With {.Text = "Close"}

    Public Sub New()
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange({B_CLOSE, B_SAVE})
        Controls.Add(DGV) : Controls.Add(Buttons)
        Size = New Size(420, 300) : StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False : ShowInTaskbar = False
        CancelButton = B_CLOSE
        DGV.Columns.Add("Due Days", "Due Days") : DGV.Columns.Add("Payment %", "Payment %")
        DGV.IsNumberIntegerIndex = {0} : DGV.IsNumberIntegerFormatIndex = {"N0"}
        DGV.IsNumberDoubleIndex = {1} : DGV.IsNumberDoubleFormatIndex = {"N2"}
    End Sub

    Sub MT_PMT_TERM_SD_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call MyIcon(Me)
        Text = "Leasing: " & NullOK(Param(0))
        For Each r As DataRow In GetTable("dorvolio_mt_pmt_term_sd", "int_daydue, dou_per", "int_line", {"var_id", "=", Param(0)}).Rows
            DGV.Rows.Add(r(0), r(1))
        Next
    End Sub

    Sub Button_Click(sender As Object, e As EventArgs) Handles B_SAVE.Click, B_CLOSE.Click
        If sender Is B_CLOSE Then Call Close() : Exit Sub
        If MyPermission(FrmRep.Frm, Permission.EDIT, "MT_PMT_TERM") Then Exit Sub
        DGV.EndEdit()
        Dim Rows = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
        DeleteTable("dorvolio_mt_pmt_term_sd", {"var_id", "=", Param(0)})
        For i As Integer = 0 To Rows.Count - 1
            InsertTable("dorvolio_mt_pmt_term_sd", {"var_id", Param(0), "int_line", i + 1, "int_daydue", ToDouble(Rows(i).Cells(0).Value, 0), "dou_per", ToDouble(Rows(i).Cells(1).Value, 2)})
        Next
        Call Loading_Message(MSG_TYPE.COL, MSG_KEY.SAVED, {"leasing of the payment term", NullOK(Param(0))})
    End Sub
End Class
