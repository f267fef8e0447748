Imports CustomClass
Imports CustomClass.CustomModule

''' <summary>
''' The planning lines behind an amount of a job or job template. Param: its id, the amount
''' (JC-JOB-BUDGET, -ACTUAL, -BILLABLE or -INVOICE) and the type (Item, Account, Text or Total).
''' </summary>
Public Class JC_JPL_HIS
    Inherits Form

    Public Param As New List(Of Object)
    Public DGV As New CustomDataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
                                               .BackgroundColor = Color.White, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Sub New()
        Controls.Add(DGV)
        Size = New Size(640, 320) : StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False : ShowInTaskbar = False
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Call MyIcon(Me)
        Text = NullOK(Param(0)) & " - " & NullOK(Param(2))
        DGV.DataSource = GetProcedure("DORVOLIO_PRO_LOAD_JPL_HIS", "P1", Param(0), "P2", Param(1), "P3", Param(2)).Tables(0)
        MyBase.OnLoad(e)
    End Sub
End Class
