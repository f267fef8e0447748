Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs a test's windows on one STA thread and answers the dialogs they open: a WinForms timer
''' ticks inside every modal loop and hands each open form to the test's answer.
''' </summary>
Public Module Ui
    ''' <summary>Runs Body on an STA thread and rethrows what it threw.</summary>
    Public Sub Run(ByVal Body As Action)
        Dim Failure As Exception = Nothing
        Dim T As New Thread(Sub()
                                ' Every window seen is disposed at the end: Mono fails to finalize a closed dialog.
                                Dim Seen As New HashSet(Of Form)
                                Dim Watch As New Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
                                AddHandler Watch.Tick, Sub() Seen.UnionWith(Application.OpenForms.Cast(Of Form))
                                Try
                                    Body()
                                Catch ex As Exception
                                    Failure = ex
                                Finally
                                    ' Questions asked while the windows close (save changes?) are answered No.
                                    Answering(Sub(Box) If MessageText(Box) IsNot Nothing AndAlso Box.Controls.OfType(Of Button).Any(Function(b) b.Text.Replace("&", "") = "No") Then Click(Box, "No"))
                                    Seen.UnionWith(Application.OpenForms.Cast(Of Form))
                                    For Each Form In Seen
                                        Form.Dispose()
                                    Next
                                    Watch.Dispose()
                                End Try
                            End Sub)
        T.IsBackground = True
        T.SetApartmentState(ApartmentState.STA)
        T.Start()
        If Not T.Join(TimeSpan.FromSeconds(60)) Then Throw New TimeoutException("The windows did not close.")
        If Failure IsNot Nothing Then Throw New Exception(Failure.Message, Failure)
    End Sub

    ''' <summary>
    ''' Hands each open form to Answer, every 200 ms, until Stop is called. Answer runs from the
    ''' message loop, so a dialog that it opens does not stop the ticks.
    ''' </summary>
    Public Function Answering(ByVal Answer As Action(Of Form)) As Windows.Forms.Timer
        Dim Timer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler Timer.Tick, Sub()
                                   For Each Form In Application.OpenForms.Cast(Of Form).ToList
                                       If Form.Visible AndAlso Form.IsHandleCreated Then Form.BeginInvoke(Sub() If Not Form.IsDisposed AndAlso Form.Visible Then Answer(Form))
                                   Next
                               End Sub
        Timer.Start()
        Return Timer
    End Function

    ''' <summary>The text of a message box, or Nothing for any other form.</summary>
    Public Function MessageText(ByVal Form As Form) As String
        If Form.GetType.Name <> "MessageBoxForm" Then Return Nothing
        Return CStr(Form.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Form))
    End Function

    ''' <summary>Clicks the button of Form whose text (without the mnemonic) is Text.</summary>
    Public Sub Click(ByVal Form As Form, ByVal Text As String)
        Form.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = Text).PerformClick()
    End Sub

    ''' <summary>Enters Path in a file dialog and clicks its Open or Save; False for any other form.</summary>
    Public Function ChooseFile(ByVal Form As Form, ByVal Path As String) As Boolean
        If Form.GetType.Name <> "DialogForm" Then Return False
        Form.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Path
        Form.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' Clicks Item and works the windows it opens: messages get Answer (else OK), file dialogs
    ''' get File, the import/export window gets Update ticked, OK once and then Close. Returns the messages.
    ''' </summary>
    Public Function Act(ByVal Item As ToolStripItem, Optional ByVal Answer As String = "OK", Optional ByVal File As String = Nothing, Optional ByVal Update As Boolean = False) As List(Of String)
        Dim Messages As New List(Of String), Started As Boolean
        Dim Timer = Answering(Sub(Box)
                                  If MessageText(Box) IsNot Nothing Then
                                      Messages.Add(MessageText(Box))
                                      Click(Box, If(Box.Controls.OfType(Of Button).Any(Function(b) b.Text.Replace("&", "") = Answer), Answer, "OK"))
                                  ElseIf Not ChooseFile(Box, File) AndAlso TypeOf Box Is IE.SYS_IE AndAlso Application.OpenForms.Count = 3 Then
                                      DirectCast(Box, IE.SYS_IE).R_1.Checked = Update
                                      Dim Choice = If(Started, "Close", "OK") : Started = True : Click(Box, Choice)
                                  End If
                              End Sub)
        Item.PerformClick()
        Timer.Stop()
        Return Messages
    End Function

    ''' <summary>Clicks the Attachments item and adds File in the attachments window, then closes it.</summary>
    Public Sub Attach(ByVal Item As ToolStripItem, ByVal File As String)
        Dim Timer = Answering(Sub(W)
                                  Dim Upload = TryCast(W, MT.MT_UPLOAD)
                                  If ChooseFile(W, File) OrElse Upload Is Nothing OrElse Application.OpenForms.Count > 3 Then Exit Sub
                                  If Upload.L_FILE.Items.Count = 0 Then Upload.B_ADD.PerformClick() Else Upload.B_CLOSE.PerformClick()
                              End Sub)
        Item.PerformClick()
        Timer.Stop()
    End Sub

    ''' <summary>Adds to the sheet of the Excel file File a copy of its row 3 as row 4, with Code and Name in its first two cells.</summary>
    Public Sub CopyThirdRow(ByVal File As String, ByVal Code As Object, ByVal Name As String)
        Using P As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(File))
            Dim Ws = P.Workbook.Worksheets(1)
            For c As Integer = 1 To Ws.Dimension.End.Column
                Ws.Cells(4, c).Value = Ws.Cells(3, c).Value
            Next
            Ws.Cells(4, 1).Value = Code : Ws.Cells(4, 2).Value = Name
            P.Save()
        End Using
    End Sub

    ''' <summary>Raises a protected On... event method of a control, as a key or click would.</summary>
    Public Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        Target.GetType.GetMethod(Method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {Args.GetType}, Nothing).Invoke(Target, {Args})
    End Sub

    ''' <summary>Lets queued window messages and timers run for Milliseconds.</summary>
    Public Sub Pump(Optional ByVal Milliseconds As Integer = 300)
        Dim Until = Now.AddMilliseconds(Milliseconds)
        While Now < Until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Runs an SQL statement on the test database.</summary>
    Public Function Query(ByVal Sql As String) As DataTable
        Using Cn = CustomClass.CustomModule.Connection(), Da As New MySql.Data.MySqlClient.MySqlDataAdapter(Sql, Cn)
            Dim Dt As New DataTable
            Da.Fill(Dt)
            Return Dt
        End Using
    End Function

    ''' <summary>
    ''' Clicks Item (a text box gets Enter) and works the windows it opens: messages get Answer (else
    ''' OK) and are returned, a list picks the row of Code (the first row without one), file dialogs
    ''' get File, Work gets the first other dialog, and a box asking for a value gets Text.
    ''' </summary>
    Public Function Use(ByVal Item As Object, Optional ByVal Code As String = Nothing, Optional ByVal Work As Action(Of Form) = Nothing, Optional ByVal Answer As String = "OK",
                        Optional ByVal File As String = Nothing, Optional ByVal Text As String = Nothing) As List(Of String)
        Dim Messages As New List(Of String), Done As Boolean
        Dim Timer = Answering(Sub(W)
                                  Dim Pick = TryCast(W, CustomClass.DIALOG)
                                  If MessageText(W) IsNot Nothing Then
                                      Messages.Add(MessageText(W))
                                      Click(W, If(W.Controls.OfType(Of Button).Any(Function(b) b.Text.Replace("&", "") = Answer), Answer, "OK"))
                                  ElseIf Pick IsNot Nothing Then
                                      Dim Row = Pick.dgv.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) Code Is Nothing OrElse CStr(r.Cells(0).Value) = Code)
                                      If Row IsNot Nothing Then Row.Selected = True : Pick.B_OK.PerformClick()
                                  ElseIf ChooseFile(W, File) OrElse Not W.Modal Then
                                  ElseIf Work IsNot Nothing AndAlso Not Done Then
                                      Done = True : Work(W)
                                  ElseIf Text IsNot Nothing AndAlso W.Controls.OfType(Of TextBox).Any Then
                                      W.Controls.OfType(Of TextBox).First.Text = Text : Click(W, "OK")
                                  End If
                              End Sub)
        If TypeOf Item Is ToolStripItem Then
            DirectCast(Item, ToolStripItem).PerformClick()
        ElseIf TypeOf Item Is TextBox Then
            Raise(Item, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Return)))
        Else
            DirectCast(Item, Button).PerformClick()
        End If
        Timer.Stop()
        Return Messages
    End Function

    ''' <summary>The rows of an SQL query, each its values joined by spaces.</summary>
    Public Function Rows(ByVal Sql As String) As String()
        Return Query(Sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)).ToArray
    End Function
End Module
