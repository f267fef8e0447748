Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

''' <summary>
''' The report viewer: loads the report file RepPath and hands it the Value list as its
''' parameters, by position.
''' </summary>
Public Class CrystalView
    Inherits Form

    Public RepPath As String
    Public Value As New List(Of Object)
    Public CRV As New CrystalReportViewer With {.Dock = DockStyle.Fill}

    Public Sub New()
        Controls.Add(CRV)
        Size = New Size(800, 600)
        Text = "Preview"
    End Sub

    ''' <summary>The report loads after the window is up, as a viewer does, so callers can watch its cursor.</summary>
    Private WithEvents Loader As New Timer With {.Interval = 50}

    Sub CrystalView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CustomClass.CustomModule.MyIcon(Me)
        Loader.Start()
    End Sub

    Sub Loader_Tick(sender As Object, e As EventArgs) Handles Loader.Tick
        Loader.Stop()
        Dim Report As New ReportDocument
        Report.Load(RepPath)
        For i As Integer = 0 To Value.Count - 1
            Report.SetParameterValue(i, Value(i))
        Next
        CRV.ReportSource = Report
    End Sub
End Class
