' Stand-in for the licensing library's machine fingerprint (FingerPrint.Value(key)): the library can't be had.
' Computes a fingerprint of this machine from its identity (host name, machine id, processor count, OS)
' salted with the key: the SHA-1 digest as groups of four hex digits.
Imports System.Security.Cryptography
Imports System.Text

Namespace Global.ZalroviaLicense
    Public Class FingerPrint
        Public Shared Function Value(ByVal key As String) As String
            Dim machineId As String = ""
            If IO.File.Exists("/etc/machine-id") Then machineId = IO.File.ReadAllText("/etc/machine-id").Trim()
            Dim identity As String = Environment.MachineName & "|" & machineId & "|" & Environment.ProcessorCount & "|" & Environment.OSVersion.Platform.ToString() & "|" & key
            Dim digest() As Byte
            Using sha As SHA1 = SHA1.Create()
                digest = sha.ComputeHash(Encoding.UTF8.GetBytes(identity))
            End Using
            Dim sb As New StringBuilder
            For i As Integer = 0 To digest.Length - 1 Step 2
                If sb.Length > 0 Then sb.Append("-")
                sb.Append(digest(i).ToString("X2")).Append(digest(i + 1).ToString("X2"))
            Next
            Return sb.ToString()
        End Function
    End Class
End Namespace
