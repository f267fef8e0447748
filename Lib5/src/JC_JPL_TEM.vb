''' <summary>
''' The planning lines of a job template (Param: its id) or of a job (Param: its id, "JC-JOB"): each
''' line's job task, type (Item, Account or Text), description, budget and billable amount. A save
''' closes it with OK.
''' </summary>
Public Class JC_JPL_TEM
    Inherits MT.MT_LINES

    Public Param As New List(Of Object)

    Public Sub New()
        MyBase.New("dorvolio_jc_job_form_3", "var_id", "JC_JOB_TEM", {"var_task", "var_type", "var_desc", "dou_budget", "dou_billable"}, {"Job Task", "Type", "Description", "Budget", "Billable"})
        Size = New Size(720, 360)
        DGV.IsNumberDoubleIndex = {3, 4} : DGV.IsNumberDoubleFormatIndex = {"N2", "N2"}
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If Param.Count > 1 Then Table = "dorvolio_jc_job_2" : KeyColumn = "var_jobid" : FormName = "JC_JOB"
        Key = Param(0)
        MyBase.OnLoad(e)
    End Sub

    Sub Saved(sender As Object, e As EventArgs) Handles B_SAVE.Click
        DialogResult = DialogResult.OK
    End Sub
End Class
