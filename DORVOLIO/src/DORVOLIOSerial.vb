Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Checks a serial "AAAAA - BBBBB - CCCCC - DDDDD - EEEEE" against the activation key that the
''' licence dialog shows (random part and drive serial). The serials are issued by the developer.
''' </summary>
Public Class DORVOLIOSerial
    Private Const Letters As String = "ABCDEFGHJKLMNPQRSTUVWXYZ23456789"

    Public Function authKey(ByVal Serial As String, ByVal Key As String) As Boolean
        Dim Groups = Serial.Split("-"c).Select(Function(g) g.Trim.ToUpperInvariant).ToArray
        If Groups.Length <> 5 OrElse Groups.Any(Function(g) g.Length <> 5) Then Return False
        Dim Hash As Byte()
        Using Sha As SHA256 = SHA256.Create
            Hash = Sha.ComputeHash(Encoding.UTF8.GetBytes("DORVOLIO|" & Key.ToUpperInvariant))
        End Using
        Dim Expected = New String(Enumerable.Range(0, 25).Select(Function(i) Letters(Hash(i) Mod Letters.Length)).ToArray)
        Return String.Join("", Groups) = Expected
    End Function
End Class
