Imports CustomClass

''' <summary>The main MDI window; its menu opens the forms of every part.</summary>
Public Class FRM_MAIN
    Inherits Form

    Public WithEvents MAIN As New MenuStrip
    Public WithEvents M_MT_UOM As New ToolStripMenuItem("Unit of Measure")
    Public WithEvents M_POS_CUR_NOTE As New ToolStripMenuItem("POS Currency Notes")
    Public WithEvents M_LICENSE As New ToolStripMenuItem("License")

    Public Sub New()
        Text = "DORVOLIO"
        IsMdiContainer = True
        Size = New Size(1000, 680)
        WindowState = FormWindowState.Maximized
        MAIN.Items.Add(New ToolStripMenuItem("Master Tables", Nothing, M_MT_UOM))
        MAIN.Items.Add(New ToolStripMenuItem("POS", Nothing, M_POS_CUR_NOTE))
        MAIN.Items.Add(New ToolStripMenuItem("Help", Nothing, M_LICENSE))
        Controls.Add(MAIN)
        MainMenuStrip = MAIN
        F = Me
    End Sub

    ''' <summary>Shows Child inside this window.</summary>
    Public Sub ShowChild(ByVal Child As Form)
        Child.MdiParent = Me
        Child.Show()
        Child.BringToFront()
    End Sub

    Private Sub M_MT_UOM_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_MT_UOM.Click
        ShowChild(New MT.MT_UOM)
    End Sub

    Private Sub M_POS_CUR_NOTE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_POS_CUR_NOTE.Click
        ShowChild(New POS.POS_CUR_NOTE)
    End Sub

    ''' <summary>Shows the licence held, and lets a new serial be entered.</summary>
    Private Sub M_LICENSE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_LICENSE.Click
        Using L As New License With {.IsLicense = True}
            L.CheckValid()
            If L.IsLicenseValid Then L.ShowDialog(Me)
        End Using
    End Sub
End Class
