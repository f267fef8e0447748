Imports System.IO

Public Class StartTests
    ''' <summary>
    ''' The start shows the licence dialog; a made-up serial is refused with "Wrong Serial!", and
    ''' closing the dialog ends the start without the main window.
    ''' </summary>
    <Fact>
    Public Sub StartRefusesAWrongSerialAndDoesNotPassTheLicence()
        Dim Messages As New List(Of String)
        Dim MainShown As Boolean
        ' Ui.Run puts the body on an STA thread. Program.Main blocks in its own message loop until
        ' its windows close, so the answering timer must be started before Main, and it is stopped
        ' only after Main returns.
        Ui.Run(Sub()
                   Dim Entered As Boolean
                   Dim Timer = Answering(Sub(Form)
                                             ' Message boxes are checked first. That way the
                                             ' "Wrong Serial!" text is recorded and dismissed with
                                             ' OK even while the licence dialog is still open
                                             ' behind it.
                                             If MessageText(Form) IsNot Nothing Then
                                                 Messages.Add(MessageText(Form))
                                                 Click(Form, "OK")
                                             ElseIf TypeOf Form Is DORVOLIO.License AndAlso Not Entered Then
                                                 Entered = True
                                                 Dim L = DirectCast(Form, DORVOLIO.License)
                                                 L.txtSerial6.Text = "AMODS"
                                                 L.txtSerial5.Text = "EEEEE" : L.txtSerial4.Text = "DDDDD" : L.txtSerial3.Text = "CCCCC"
                                                 L.txtSerial2.Text = "BBBBB" : L.txtSerial1.Text = "AAAAA"
                                                 L.btnOK.PerformClick()
                                             ElseIf TypeOf Form Is DORVOLIO.License AndAlso Messages.Count > 0 Then
                                                 Form.Close()
                                             ElseIf TypeOf Form Is DORVOLIO.FRM_MAIN Then
                                                 MainShown = True
                                                 Form.Close()
                                             End If
                                         End Sub)
                   DORVOLIO.Program.Main()
                   Timer.Stop()
               End Sub)
        File.Delete(Path.Combine(Application.StartupPath, "License.bin"))
        Assert.Contains("Wrong Serial!", Messages)
        ' FRM_MAIN never reaching the timer means the refused serial did not let the start
        ' continue.
        Assert.False(MainShown)
    End Sub
End Class
