''' <summary>The start: the licence check, then the main window.</summary>
Public Module Program
    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        Dim L As New License
        L.CheckValid()
        If Not L.IsLicenseValid Then Return
        Application.Run(New FRM_MAIN)
    End Sub
End Module
