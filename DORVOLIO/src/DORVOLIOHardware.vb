Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>Identifies this machine by the serial number of the system drive, as 8 hex digits.</summary>
Public Class DORVOLIOHardware
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto)>
    Private Shared Function GetVolumeInformation(ByVal Root As String, ByVal Name As Text.StringBuilder, ByVal NameSize As Integer, ByRef Serial As UInteger, ByRef MaxLength As UInteger, ByRef Flags As UInteger, ByVal FileSystem As Text.StringBuilder, ByVal FileSystemSize As Integer) As Boolean
    End Function

    Public Function GetDriveSerialNumber() As String
        Dim Serial As UInteger
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            GetVolumeInformation(Path.GetPathRoot(Environment.SystemDirectory), Nothing, 0, Serial, 0, 0, Nothing, 0)
        Else
            ' Other systems have no volume serial: the machine id stands for it.
            Dim Id As String = If(File.Exists("/etc/machine-id"), File.ReadAllText("/etc/machine-id").Trim, Environment.MachineName)
            Using Md5 As New Security.Cryptography.MD5CryptoServiceProvider
                Serial = BitConverter.ToUInt32(Md5.ComputeHash(Text.Encoding.UTF8.GetBytes(Id)), 0)
            End Using
        End If
        Return Serial.ToString("X8")
    End Function
End Class
