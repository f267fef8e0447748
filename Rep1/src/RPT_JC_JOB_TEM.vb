''' <summary>The print options of a job template: those of a job, for the module in Param(1) (JC-JOB-TEM).</summary>
Public Class RPT_JC_JOB_TEM
    Inherits RPT_JC_JOB
End Class
