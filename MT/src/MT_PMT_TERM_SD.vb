''' <summary>
''' Leasing settings of a payment term (Param(0) its code): the instalments, each due a number of
''' days after the document date with a percentage of the amount.
''' </summary>
Public Class MT_PMT_TERM_SD
    Inherits MT_LINES

    Public Param As New List(Of Object)

    Public Sub New()
        MyBase.New("dorvolio_mt_pmt_term_sd", "var_id", "MT_PMT_TERM", {"int_daydue", "dou_per"}, {"Due Days", "Payment %"})
        Text = "Leasing" : Required = True
        DGV.IsNumberIntegerIndex = {0} : DGV.IsNumberIntegerFormatIndex = {"N0"}
        DGV.IsNumberDoubleIndex = {1} : DGV.IsNumberDoubleFormatIndex = {"N2"}
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Key = Param(0)
        MyBase.OnLoad(e)
    End Sub
End Class
