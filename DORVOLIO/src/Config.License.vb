Imports CustomClass
Imports ClassMD5
Imports System.IO

''' <summary>
''' Shows a licensing dialog that keeps seven encrypted strings in License.bin beside the
''' executable, in Fields order, and ties them to the drive serial from DORVOLIOHardware. CheckValid
''' reads the file and decrypts each entry. It rebuilds the file when the stored drive serial
''' differs and writes a fresh request key when there are no entries. It also fills the boxes from a
''' stored license and opens the form modally unless isValid was set. btnGen_Click checks the typed
''' serial with authKey, decodes the sixth box into an expiry date through MyDecrypt, and rewrites
''' the file. btnGen_Click reads the dt list that CheckValid fills, so CheckValid must run first.
''' </summary>
Public Class License
    ''' <summary>
    ''' Positions of the entries in License.bin and in dt. Every writer here emits them in this
    ''' order with BinaryWriter.Write(String), and readers index them the same way, so reordering
    ''' members misreads existing files.
    ''' </summary>
    Friend Enum Fields
        RandKey
        ORandKey
        MACAddr
        Holder
        Serial
        Expire
        ExpireKey
    End Enum
#Region "Dim Core"
    ''' <summary>
    ''' Used only through authKey in btnGen_Click; inside CheckValid a local String of the same name
    ''' hides it.
    ''' </summary>
    Dim Serial As New DORVOLIOSerial 'Serial Number 25 Char
    Private FilePath As String = Application.StartupPath & "\License.bin"
    ''' <summary>
    ''' Still-encrypted entries of License.bin indexed by Fields; reloaded at the end of CheckValid
    ''' so btnGen_Click sees what CheckValid last wrote.
    ''' </summary>
    Private dt As New List(Of String)
    ''' <summary>
    ''' Reset at the start of CheckValid and set True only by SerialValidated; CheckValid shows the
    ''' dialog only while it is False.
    ''' </summary>
    Private isValid As Boolean = False
    ''' <summary>
    ''' Passed to every Crypto call, so entries are decrypted with the same key they were written
    ''' with.
    ''' </summary>
    Private EncryptKey As String = "ENCRYPTION_KEY_PLACEHOLDER"
    ''' <summary>
    ''' Read only in CheckValid, where it picks which branch handles an unexpired stored serial.
    ''' </summary>
    Private IsLic As Boolean
    Dim HardWare As New DORVOLIOHardware
#End Region

    ''' <summary>
    ''' Clears e.Cancel so closing the dialog goes ahead.
    ''' </summary>
    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = False
    End Sub
    Friend Property IsLicense() As Boolean
        Get
            Return IsLic
        End Get
        Set(ByVal value As Boolean)
            IsLic = value
        End Set
    End Property
    Friend ReadOnly Property IsLicenseValid() As Boolean
        Get
            Return isValid
        End Get
    End Property
#Region "LICENSE"
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyIcon(Me)
        'Add Form Icon
    End Sub
    ''' <summary>
    ''' Loads and checks License.bin, repairs or creates it, fills the form from what it holds, then
    ''' shows the form modally unless a branch called SerialValidated.
    ''' </summary>
    Friend Sub CheckValid()
        isValid = False
        ' Any exception that escapes, such as an unparsable Expire or a stored serial with fewer
        ' than five groups, ends up in the message box below, and the form is then not shown.
        Try
            dt.Clear()
            Dim Key1 As String = ""
            Dim Key2 As String = ""
            Dim keyMAC As String = ""
            Dim Holder As String = ""
            Dim Serial As String = ""
            Dim Expire As String = ""
            Dim ExpireKey As String = ""
            ' A missing file leaves dt empty, which sends control to the first-run branch below.
            If File.Exists(FilePath) Then
                Using A As New BinaryReader(File.Open(FilePath, FileMode.Open))
                    ' Reads length-prefixed strings until the stream ends; the writers here always
                    ' write seven.
                    While A.BaseStream.Position <> A.BaseStream.Length
                        dt.Add(A.ReadString)
                    End While
                End Using
                If dt.Count > 0 Then
                    ' If the file holds fewer than seven entries or a decrypt throws, the
                    ' remaining locals keep their empty defaults.
                    Try
                        Key1 = GetDecrypt(dt.Item(Fields.RandKey))
                        Key2 = GetDecrypt(dt.Item(Fields.ORandKey))
                        keyMAC = GetDecrypt(dt.Item(Fields.MACAddr))
                        Holder = GetDecrypt(dt.Item(Fields.Holder))
                        Serial = GetDecrypt(dt.Item(Fields.Serial))
                        Expire = GetDecrypt(dt.Item(Fields.Expire))
                        ExpireKey = GetDecrypt(dt.Item(Fields.ExpireKey))
                    Catch ex As Exception
                    End Try
                End If
                ' A blank or different stored drive serial deletes the file and recurses; the file
                ' is then gone and dt is cleared, so the second call takes the dt.Count = 0 path
                ' and writes a new request file.
                If keyMAC <> HardWare.GetDriveSerialNumber Then
                    System.IO.File.Delete(FilePath)
                    CheckValid()
                    Return
                End If
            End If
            ' Defaults to today when no expiry is stored, so a stored serial with no expiry counts
            ' as expired in the test below.
            Dim ExpireDate As Date = Now.Date
            If Expire <> "" Then
                ' Expects a two-digit day, English month abbreviation and four-digit year, as
                ' btnGen_Click writes it; other text makes ParseExact throw into the outer
                ' handler.
                ExpireDate = Date.ParseExact(Expire, "dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
            End If
            ' First run, or an empty file: builds a new request key and writes a placeholder file.
            If dt.Count = 0 Then
                txtHolder.ReadOnly = False
                txtHolder.Text = ""
                txtNumber.Text = ""
                txtDate.Text = ""
                Dim rnd As New Random
                Randomize()
                ' rnd.Next(0, 255) yields 0 to 254, turned into hex and padded to two characters;
                ' for example 10 becomes "A" and then "0A". The request key is these two
                ' characters followed by the drive serial.
                Dim Rnd_Key As String = Conversion.Hex(rnd.Next(0, 255)).PadLeft(2, "0"c)
                txtKey.Text = Rnd_Key & HardWare.GetDriveSerialNumber
                txtKey.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                Dim hash As String = txtKey.Text
                Using Wr As BinaryWriter = New BinaryWriter(File.Open(FilePath, FileMode.OpenOrCreate))
                    ' RandKey and ORandKey both receive the random part and MACAddr receives the
                    ' rest. The four empty strings keep Holder through ExpireKey at their Fields
                    ' positions; GetDecrypt returns "" for them.
                    Wr.Write(GetEncrypt(hash.Substring(0, 2)))
                    Wr.Write(GetEncrypt(hash.Substring(0, 2)))
                    Wr.Write(GetEncrypt(hash.Substring(2)))
                    Wr.Write("")
                    Wr.Write("")
                    Wr.Write("")
                    Wr.Write("")
                End Using
                Key1 = Rnd_Key
                keyMAC = HardWare.GetDriveSerialNumber
            Else
                ' A request key exists but no serial has been activated yet, so the holder and
                ' serial boxes are cleared for entry.
                If Serial = "" Then
                    txtHolder.ReadOnly = False
                    txtHolder.Text = ""
                    txtNumber.Text = ""
                    txtDate.Text = ""
                ElseIf ExpireDate <= Now.Date Then
                    txtHolder.Text = Holder
                    txtNumber.Text = Serial & " - " & ExpireKey
                    txtDate.Text = Expire
                    MessageBox.Show("The serial number has expired!" & vbNewLine & "Please contact software developer for new serial.", "Serial Expired", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Runs while RandKey still equals ORandKey. Each pass rewrites the file with a
                    ' new random RandKey and copies the other six entries as read, still
                    ' encrypted. If the new value happens to equal the original, for example "0A"
                    ' again, the loop repeats, so the request key shown afterwards always differs
                    ' from the one the old serial was issued for.
                    Do Until Key1 <> Key2
                        Dim Rnd_KeyL As New Random
                        Randomize()
                        Dim Rnd_Key As String = Conversion.Hex(Rnd_KeyL.Next(0, 255)).PadLeft(2, "0"c)
                        Dim NewKeyDT As New List(Of String)
                        Using Re As New BinaryReader(File.Open(FilePath, FileMode.Open))
                            While Re.BaseStream.Position <> Re.BaseStream.Length
                                NewKeyDT.Add(Re.ReadString)
                            End While
                        End Using
                        Using Wr As BinaryWriter = New BinaryWriter(File.Open(FilePath, FileMode.OpenOrCreate))
                            Try
                                Wr.Write(GetEncrypt(Rnd_Key))
                                Wr.Write(NewKeyDT.Item(Fields.ORandKey))
                                Wr.Write(NewKeyDT.Item(Fields.MACAddr))
                                Wr.Write(NewKeyDT.Item(Fields.Holder))
                                Wr.Write(NewKeyDT.Item(Fields.Serial))
                                Wr.Write(NewKeyDT.Item(Fields.Expire))
                                Wr.Write(NewKeyDT.Item(Fields.ExpireKey))
                            Catch ex As Exception
                            End Try
                        End Using
                        ' Updating Key1 is what lets the loop test see the new key.
                        Key1 = Rnd_Key
                    Loop
                    TextSerialReadonly(False)
                    TextSerialClear()
                Else
                    ' Valid and unexpired: shows the stored license, rotates RandKey as in the
                    ' expired branch, and marks the form valid so it is not shown.
                    If IsLic Then
                        txtHolder.Text = Holder
                        txtNumber.Text = Serial & " - " & ExpireKey
                        txtDate.Text = Expire
                        txtKey.ReadOnly = True
                        ' The stored serial is five groups joined by " - ", so splitting on '-'
                        ' and trimming recovers the groups; here a shorter serial throws to the
                        ' outer handler.
                        Dim strReverse() As String = Serial.ToString.Split(CChar("-"))
                        txtSerial1.Text = strReverse(0).Trim
                        txtSerial2.Text = strReverse(1).Trim
                        txtSerial3.Text = strReverse(2).Trim
                        txtSerial4.Text = strReverse(3).Trim
                        txtSerial5.Text = strReverse(4).Trim
                        txtSerial6.Text = ExpireKey
                        Do Until Key1 <> Key2
                            Dim Rnd_KeyL As New Random
                            Randomize()
                            Dim Rnd_Key As String = Conversion.Hex(Rnd_KeyL.Next(0, 255)).PadLeft(2, "0"c)
                            Dim NewKeyDT As New List(Of String)
                            Using Re As New BinaryReader(File.Open(FilePath, FileMode.Open))
                                While Re.BaseStream.Position <> Re.BaseStream.Length
                                    NewKeyDT.Add(Re.ReadString)
                                End While
                            End Using
                            Using Wr As BinaryWriter = New BinaryWriter(File.Open(FilePath, FileMode.OpenOrCreate))
                                Try
                                    Wr.Write(GetEncrypt(Rnd_Key))
                                    Wr.Write(NewKeyDT.Item(Fields.ORandKey))
                                    Wr.Write(NewKeyDT.Item(Fields.MACAddr))
                                    Wr.Write(NewKeyDT.Item(Fields.Holder))
                                    Wr.Write(NewKeyDT.Item(Fields.Serial))
                                    Wr.Write(NewKeyDT.Item(Fields.Expire))
                                    Wr.Write(NewKeyDT.Item(Fields.ExpireKey))
                                Catch ex As Exception
                                End Try
                            End Using
                            Key1 = Rnd_Key
                        Loop
                        TextSerialReadonly(False)
                        ' SerialValidated sets isValid, so the ShowDialog call at the end is
                        ' skipped.
                        SerialValidated(True)
                        TextSerialClear()
                    Else
                        ' Same display without the key rotation; a malformed stored serial is
                        ' ignored by the Try below.
                        txtHolder.Text = Holder
                        txtNumber.Text = Serial & " - " & ExpireKey
                        txtDate.Text = Expire
                        txtKey.ReadOnly = True
                        Dim strReverse() As String = Serial.ToString.Split(CChar("-"))
                        Try
                            txtSerial1.Text = strReverse(0).Trim
                            txtSerial2.Text = strReverse(1).Trim
                            txtSerial3.Text = strReverse(2).Trim
                            txtSerial4.Text = strReverse(3).Trim
                            txtSerial5.Text = strReverse(4).Trim
                            txtSerial6.Text = ExpireKey
                        Catch ex As Exception

                        End Try
                        TextSerialReadonly(False)
                        SerialValidated(True)
                        TextSerialClear()
                    End If
                End If
                ' Shows the current random key followed by the stored drive serial, which is the
                ' string authKey is later checked against.
                txtKey.Text = Key1 & keyMAC
            End If
            If File.Exists(FilePath) Then
                ' Reloads dt because the branches above may have rewritten the file.
                dt.Clear()
                Using A As New BinaryReader(File.Open(FilePath, FileMode.Open))
                    While A.BaseStream.Position <> A.BaseStream.Length
                        dt.Add(A.ReadString)
                    End While
                End Using
            End If
            StartPosition = FormStartPosition.CenterScreen
            If isValid = False Then ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub
    ''' <summary>
    ''' Empty or DBNull input returns "" without calling Crypto, which is how the blank placeholders
    ''' written on first run are read.
    ''' </summary>
    Private Function GetDecrypt(ByVal Input) As String
        If DBNullStr(Input) = "" Then Return ""
        Return Crypto.Decrypt(Input, EncryptKey)
    End Function
    Private Function GetEncrypt(ByVal Input) As String
        Return Crypto.Encrypt(Input, EncryptKey)
    End Function
    Private Sub TextSerialReadonly(ByVal Enable As Boolean)
        txtSerial1.ReadOnly = Enable
        txtSerial2.ReadOnly = Enable
        txtSerial3.ReadOnly = Enable
        txtSerial4.ReadOnly = Enable
        txtSerial5.ReadOnly = Enable
        txtSerial6.ReadOnly = Enable
    End Sub
    Private Sub TextSerialClear()
        txtSerial1.Clear()
        txtSerial2.Clear()
        txtSerial3.Clear()
        txtSerial4.Clear()
        txtSerial5.Clear()
        txtSerial6.Clear()
    End Sub
    ''' <summary>
    ''' Passing False disables the inputs and shrinks the form after activation. Either value sets
    ''' isValid.
    ''' </summary>
    Friend Sub SerialValidated(ByVal B As Boolean)
        txtKey.Enabled = B
        txtSerial1.Enabled = B
        txtSerial2.Enabled = B
        txtSerial3.Enabled = B
        txtSerial4.Enabled = B
        txtSerial5.Enabled = B
        txtSerial6.Enabled = B
        btnOK.Enabled = B
        If B = False Then Me.Height = 216
        isValid = True
    End Sub


#End Region

    ''' <summary>
    ''' Turns DBNull into "" and converts any other value with CStr.
    ''' </summary>
    Private Function DBNullStr(ByVal Input) As String
        If IsDBNull(Input) Then Return ""
        Return CStr(Input)
    End Function

    Private Sub txtSerial_KeyUp(sender As Object, e As KeyEventArgs) Handles txtSerial1.KeyUp, txtSerial2.KeyUp, txtSerial3.KeyUp, txtSerial4.KeyUp, txtSerial5.KeyUp, txtSerial6.KeyUp
        Dim txtbox As TextBox = TryCast(sender, TextBox)
        ' A 37-character entry in one box is split on '-' across all six boxes; the split must
        ' give at least six groups.
        If txtbox.Text.Length = 37 Then
            Dim strReverse() As String = txtbox.Text.Split(CChar("-"))
            txtSerial1.Text = strReverse(0).Trim
            txtSerial2.Text = strReverse(1).Trim
            txtSerial3.Text = strReverse(2).Trim
            txtSerial4.Text = strReverse(3).Trim
            txtSerial5.Text = strReverse(4).Trim
            txtSerial6.Text = strReverse(5).Trim
        End If
    End Sub

    Private Sub txtSerial_TextChanged(sender As Object, e As EventArgs) Handles txtSerial1.TextChanged, txtSerial2.TextChanged, txtSerial3.TextChanged, txtSerial4.TextChanged, txtSerial5.TextChanged, txtSerial6.TextChanged
        Dim txtbox As TextBox = TryCast(sender, TextBox)
        ' Five or more characters send TAB, moving focus to the next control in tab order.
        If txtbox.Text.Length >= 5 Then SendKeys.Send("{TAB}")
        ' 45 characters fits six five-character groups joined by " - " (6×5 + 5×3), as when a
        ' whole serial is pasted. The sixth group is then kept with the caret at its end.
        If txtbox.Text.Length = 45 Then
            Dim strReverse() As String = txtbox.Text.Split(CChar("-"))
            txtSerial1.Text = strReverse(0).Trim
            txtSerial2.Text = strReverse(1).Trim
            txtSerial3.Text = strReverse(2).Trim
            txtSerial4.Text = strReverse(3).Trim
            txtSerial5.Text = strReverse(4).Trim
            txtSerial6.Text = strReverse(5).Trim
            txtSerial6.Focus()
            txtSerial6.Select(Me.txtSerial6.TextLength, 0)
        End If
    End Sub

#Region "License Validation"

    ''' <summary>
    ''' Activates the serial typed in the six boxes when authKey accepts it against the stored
    ''' random key plus this drive serial and the decoded expiry is later than today.
    ''' </summary>
    Private Sub btnGen_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Joined with " - " so CheckValid can split it back into the five boxes.
        Dim LicenseSerial As String = txtSerial1.Text & " - " & txtSerial2.Text & " - " & txtSerial3.Text & " - " & txtSerial4.Text & " - " & txtSerial5.Text
        ' The decrypted RandKey plus the current drive serial; this matches txtKey whenever the
        ' stored drive serial is current.
        Dim Combined As String = GetDecrypt(dt.Item(Fields.RandKey)) & HardWare.GetDriveSerialNumber
        Dim Key1 As String = GetDecrypt(dt.Item(Fields.RandKey))
        Dim Key2 As String = GetDecrypt(dt.Item(Fields.MACAddr))
        Dim ExpireKey As String = txtSerial6.Text
        ' Formatted the way CheckValid parses Expire; if decoding fails, MyDecrypt returns today.
        Dim Expire As String = MyDecrypt.ToString("dd-MMM-yyyy")
        Try
            ' On a drive mismatch the file is deleted after the message, but the serial check
            ' below still runs.
            If HardWare.GetDriveSerialNumber <> Key2 Then
                MessageBox.Show("Wrong Address! Please reset application" & vbNewLine & "If problem continues, Please contact software developer!", "Critical Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                If System.IO.File.Exists(FilePath) Then System.IO.File.Delete(FilePath)
            End If
            ' And does not short-circuit, so authKey and MyDecrypt are both always evaluated.
            If Serial.authKey(LicenseSerial, Combined) And MyDecrypt() > Now.Date Then
                Using Wr As BinaryWriter = New BinaryWriter(File.Open(FilePath, FileMode.OpenOrCreate))
                    ' RandKey and MACAddr are copied as read, while ORandKey is set to the current
                    ' RandKey. This makes Key1 equal Key2 on the next CheckValid, which triggers
                    ' the key rotation there.
                    Wr.Write(dt.Item(Fields.RandKey))
                    Wr.Write(GetEncrypt(Key1))
                    Wr.Write(dt.Item(Fields.MACAddr))
                    Wr.Write(GetEncrypt(txtHolder.Text))
                    Wr.Write(GetEncrypt(LicenseSerial))
                    Wr.Write(GetEncrypt(Expire))
                    Wr.Write(GetEncrypt(ExpireKey))
                End Using
                MessageBox.Show("Product Successfully Activated!", "Product Activated", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtHolder.ReadOnly = True
                txtNumber.Text = LicenseSerial & " - " & ExpireKey
                txtDate.Text = Expire
                SerialValidated(False)
                Close()
            Else
                MessageBox.Show("Wrong Serial!", "Wrong Serial", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Backspace in a box holding zero or one character moves the caret to the end of the previous
    ''' box; txtSerial1 has no predecessor.
    ''' </summary>
    Private Sub txtSerial5_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSerial1.KeyDown, txtSerial2.KeyDown, txtSerial3.KeyDown, txtSerial4.KeyDown, txtSerial5.KeyDown, txtSerial6.KeyDown
        If e.KeyCode = Keys.Back Then
            Dim txtbox As TextBox = TryCast(sender, TextBox)
            If txtbox.TextLength = 1 Or txtbox.TextLength = 0 Then
                If sender Is txtSerial6 Then
                    txtSerial5.Focus()
                    txtSerial5.Select(Me.txtSerial5.TextLength, 0)
                ElseIf sender Is txtSerial5 Then
                    txtSerial4.Focus()
                    txtSerial4.Select(Me.txtSerial4.TextLength, 0)
                ElseIf sender Is txtSerial4 Then
                    txtSerial3.Focus()
                    txtSerial3.Select(Me.txtSerial3.TextLength, 0)
                ElseIf sender Is txtSerial3 Then
                    txtSerial2.Focus()
                    txtSerial2.Select(Me.txtSerial2.TextLength, 0)
                ElseIf sender Is txtSerial2 Then
                    txtSerial1.Focus()
                    txtSerial1.Select(Me.txtSerial1.TextLength, 0)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Decodes the five-letter code in the sixth box into a ddMMyyyy string. Letters 0 and 1 give
    ''' the day digits through MyDecrypt1, letter 2 the month through MyDecrypt2, letter 3 "20" plus
    ''' a digit, and letter 4 the last digit. For example, A and M give day "15" and D gives month
    ''' "02". Codes of other lengths, or letters outside A–Z, make ParseExact fail, and then Now is
    ''' returned.
    ''' </summary>
    Private Function MyDecrypt() As Date
        Try
            Dim Strg As String = ""

            Dim chr As Char() = txtSerial6.Text.Trim().ToCharArray()
            For i As Integer = 0 To chr.Length - 1
                If i = 0 Or i = 1 Or i = 4 Then
                    Strg += MyDecrypt1(chr(i))
                ElseIf i = 3 Then
                    Strg += "20" & MyDecrypt1(chr(i))
                Else
                    Strg += MyDecrypt2(chr(i))
                End If
            Next
            Return Date.ParseExact(Strg, "ddMMyyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        Catch ex As Exception
            Return Now
        End Try
    End Function
    ''' <summary>
    ''' Maps A–C, D–F, G–I, J–L, M–O and P–R to 1–6, then S–T, U–V, W–X and Y–Z to 7, 8, 9 and 0;
    ''' any other character gives "".
    ''' </summary>
    Private Function MyDecrypt1(N As String) As String
        Dim K As String = ""
        If N = "A" Or N = "B" Or N = "C" Then
            K = K & 1
        ElseIf N = "D" Or N = "E" Or N = "F" Then
            K = K & 2
        ElseIf N = "G" Or N = "H" Or N = "I" Then
            K = 3
        ElseIf N = "J" Or N = "K" Or N = "L" Then
            K = 4
        ElseIf N = "M" Or N = "N" Or N = "O" Then
            K = K & 5
        ElseIf N = "P" Or N = "Q" Or N = "R" Then
            K = K & 6
        ElseIf N = "S" Or N = "T" Then
            K = K & 7
        ElseIf N = "U" Or N = "V" Then
            K = K & 8
        ElseIf N = "W" Or N = "X" Then
            K = K & 9
        ElseIf N = "Y" Or N = "Z" Then
            K = K & 0
        End If
        Return K
    End Function
    ''' <summary>
    ''' Maps letter pairs A–B through Q–R to "01"–"09", S–T to "10", U–W to "11" and X–Z to "12", so
    ''' only month numbers come out; any other character gives "".
    ''' </summary>
    Private Function MyDecrypt2(N As String) As String
        Dim K As String = ""
        If N = "A" Or N = "B" Then
            K = K & "01"
        ElseIf N = "C" Or N = "D" Then
            K = K & "02"
        ElseIf N = "E" Or N = "F" Then
            K = K & "03"
        ElseIf N = "G" Or N = "H" Then
            K = K & "04"
        ElseIf N = "I" Or N = "J" Then
            K = K & "05"
        ElseIf N = "K" Or N = "L" Then
            K = K & "06"
        ElseIf N = "M" Or N = "N" Then
            K = K & "07"
        ElseIf N = "O" Or N = "P" Then
            K = K & "08"
        ElseIf N = "Q" Or N = "R" Then
            K = K & "09"
        ElseIf N = "S" Or N = "T" Then
            K = K & 10
        ElseIf N = "U" Or N = "V" Or N = "W" Then
            K = K & 11
        ElseIf N = "X" Or N = "Y" Or N = "Z" Then
            K = K & 12
        End If
        Return K
    End Function
#End Region
End Class
