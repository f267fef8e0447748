Imports CustomClass.CustomModule

''' <summary>
''' The files attached to a record: Param(0) is the module, Param(1) the record's code. They are
''' kept in the folder AttachFolder\module\code.
''' </summary>
Public Class MT_UPLOAD
    Inherits Form

    ''' <summary>
    ''' Must hold at least two items, the module and then the record code, before the form loads,
    ''' because Folder reads both.
    ''' </summary>
    Public Param As New List(Of Object)
    Public WithEvents L_FILE As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Public WithEvents B_ADD As New Button With {.Text = "Add"}
    Public WithEvents B_OPEN As New Button With {.Text = "Open"}
    Public WithEvents B_DELETE As New Button With {.Text = "Delete"}
    Public WithEvents B_CLOSE As New Button With {.Text = "Close"}

    Public Sub New()
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange({B_CLOSE, B_DELETE, B_OPEN, B_ADD})
        Controls.Add(L_FILE) : Controls.Add(Buttons)
        Size = New Size(420, 300) : StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False : ShowInTaskbar = False
        CancelButton = B_CLOSE
    End Sub

    ''' <summary>
    ''' For Param {"AP-IN", "PI00001"} the path is AttachFolder\AP-IN\PI00001. Nothing is created
    ''' here, only the path is built.
    ''' </summary>
    Function Folder() As String
        Return IO.Path.Combine(AttachFolder, NullOK(Param(0)), NullOK(Param(1)))
    End Function

    ''' <summary>
    ''' Lists bare file names sorted by name. A folder that does not exist yet leaves the list empty
    ''' instead of failing.
    ''' </summary>
    Sub Loading()
        L_FILE.Items.Clear()
        If IO.Directory.Exists(Folder) Then L_FILE.Items.AddRange(IO.Directory.GetFiles(Folder).Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(f) f).ToArray)
    End Sub

    Sub MT_UPLOAD_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call MyIcon(Me)
        Text = "Attachments: " & NullOK(Param(1))
        Call Loading()
    End Sub

    ''' <summary>
    ''' One handler serves all four buttons and the list's double-click. A double-click falls to the
    ''' last branch and opens the selected file.
    ''' </summary>
    Sub Button_Click(sender As Object, e As EventArgs) Handles B_ADD.Click, B_OPEN.Click, B_DELETE.Click, B_CLOSE.Click, L_FILE.DoubleClick
        If sender Is B_ADD Then
            Using D As New OpenFileDialog With {.Multiselect = True}
                If D.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                ' Creates the folder on the first upload; if it already exists, this is not an
                ' error.
                IO.Directory.CreateDirectory(Folder)
                For Each File In D.FileNames
                    ' A file with the same name as one already attached replaces it.
                    IO.File.Copy(File, IO.Path.Combine(Folder, IO.Path.GetFileName(File)), True)
                Next
            End Using
            Call Loading()
        ElseIf sender Is B_CLOSE Then
            Call Close()
        ElseIf L_FILE.SelectedItem IsNot Nothing Then
            Dim Path As String = IO.Path.Combine(Folder, L_FILE.SelectedItem)
            If sender Is B_DELETE Then
                ' The file is deleted and the list reloaded only when the confirmation returns
                ' True.
                If Loading_Message(MSG_TYPE.CON, MSG_KEY.DELETE, {"file", CStr(L_FILE.SelectedItem)}) Then IO.File.Delete(Path) : Call Loading()
            Else
                Process.Start(Path)
            End If
        End If
    End Sub
End Class
