Imports System.IO
Imports System.Net

Namespace Utilities.FTP
    ''' <summary>
    ''' An FTP session on one host with one login: lists a directory and uploads files, each call a
    ''' request of its own through FtpWebRequest.
    ''' </summary>
    Public Class FTPclient
        Private _hostname, _username, _password As String

        Public Sub New(ByVal Hostname As String, ByVal Username As String, ByVal Password As String)
            _hostname = Hostname
            _username = Username
            _password = Password
        End Sub

        Private Function GetRequest(ByVal URI As String) As FtpWebRequest
            Dim req As FtpWebRequest = CType(WebRequest.Create(_hostname.TrimEnd("/"c) & URI), FtpWebRequest)
            req.Credentials = New NetworkCredential(_username, _password)
            req.KeepAlive = False
            Return req
        End Function

        ''' <summary>The entries of a directory, from its detailed (LIST) listing.</summary>
        Public Function ListDirectoryDetail(ByVal directory As String) As FTPdirectory
            Dim req As FtpWebRequest = GetRequest(directory)
            req.Method = WebRequestMethods.Ftp.ListDirectoryDetails
            Using resp As FtpWebResponse = CType(req.GetResponse(), FtpWebResponse), sr As New StreamReader(resp.GetResponseStream())
                Return New FTPdirectory(sr.ReadToEnd(), directory)
            End Using
        End Function

        ''' <summary>Sends a local file to the target path on the host.</summary>
        Public Function Upload(ByVal localFilename As String, ByVal targetFilename As String) As Boolean
            Dim req As FtpWebRequest = GetRequest(targetFilename)
            req.Method = WebRequestMethods.Ftp.UploadFile
            req.UseBinary = True
            Dim content() As Byte = File.ReadAllBytes(localFilename)
            req.ContentLength = content.Length
            Using rs As Stream = req.GetRequestStream()
                rs.Write(content, 0, content.Length)
            End Using
            req.GetResponse().Close()
            Return True
        End Function
    End Class

    ''' <summary>One entry of a detailed listing, in Unix ("-rw-r--r-- 1 u g 12 Jan 1 10:00 a.ini")
    ''' or DOS ("01-01-24  10:00AM  &lt;DIR&gt;  web") form.</summary>
    Public Class FTPfileInfo
        Public ReadOnly Filename As String
        Public ReadOnly IsDirectory As Boolean
        Public ReadOnly Path As String

        Public Sub New(ByVal line As String, ByVal path As String)
            Dim parts() As String = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If parts(0).Length = 10 AndAlso "-dl".Contains(parts(0).Substring(0, 1)) Then
                IsDirectory = parts(0).StartsWith("d")
                Filename = String.Join(" ", parts, 8, parts.Length - 8)
            Else
                IsDirectory = parts(2) = "<DIR>"
                Filename = String.Join(" ", parts, 3, parts.Length - 3)
            End If
            Me.Path = path
        End Sub

        Public ReadOnly Property Extension As String
            Get
                Dim i As Integer = Filename.LastIndexOf(".")
                Return If(i >= 0 And i < Filename.Length - 1, Filename.Substring(i + 1), "")
            End Get
        End Property
    End Class

    ''' <summary>The entries of one directory listing.</summary>
    Public Class FTPdirectory
        Inherits List(Of FTPfileInfo)

        Public Sub New()
        End Sub

        Public Sub New(ByVal dir As String, ByVal path As String)
            For Each line As String In dir.Replace(vbCr, "").Split(New Char() {vbLf}, StringSplitOptions.RemoveEmptyEntries)
                If line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries).Length >= 4 Then Add(New FTPfileInfo(line, path))
            Next
        End Sub

        ''' <summary>The files (no directories) of the listing, only those with the given extension
        ''' when one is given.</summary>
        Public Function GetFiles(Optional ByVal ext As String = "") As FTPdirectory
            Dim result As New FTPdirectory
            For Each fi As FTPfileInfo In Me
                If Not fi.IsDirectory And (ext = "" OrElse String.Equals(fi.Extension, ext.TrimStart("."c), StringComparison.OrdinalIgnoreCase)) Then result.Add(fi)
            Next
            Return result
        End Function
    End Class
End Namespace
