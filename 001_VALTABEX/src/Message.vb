Imports System.IO

Namespace Message
    ''' <summary>
    ''' Reads and writes values of a plain INI file ([section] headers, key=value lines), as the
    ''' Windows profile calls do: section and key names match without regard to case, a missing
    ''' file, section or key reads as "", and a write adds the section or key where it is missing.
    ''' </summary>
    Public Class getmessage

        Public Function ReadINI(ByVal section As String, ByVal key As String, ByVal filename As String) As String
            If Not File.Exists(filename) Then Return ""
            Dim insection As Boolean = False
            For Each line As String In File.ReadAllLines(filename)
                Dim t As String = line.Trim()
                If t.StartsWith("[") And t.EndsWith("]") Then
                    insection = String.Equals(t.Substring(1, t.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
                ElseIf insection And t.Contains("=") Then
                    If String.Equals(t.Substring(0, t.IndexOf("=")).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                        Return t.Substring(t.IndexOf("=") + 1).Trim()
                    End If
                End If
            Next
            Return ""
        End Function

        Public Sub WriteINI(ByVal section As String, ByVal key As String, ByVal value As String, ByVal filename As String)
            Dim lines As New List(Of String)
            If File.Exists(filename) Then lines.AddRange(File.ReadAllLines(filename))
            Dim insection As Boolean = False
            Dim sectionend As Integer = -1
            For i As Integer = 0 To lines.Count - 1
                Dim t As String = lines(i).Trim()
                If t.StartsWith("[") And t.EndsWith("]") Then
                    If insection Then Exit For
                    insection = String.Equals(t.Substring(1, t.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
                    If insection Then sectionend = i + 1
                ElseIf insection Then
                    If t.Contains("=") AndAlso String.Equals(t.Substring(0, t.IndexOf("=")).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                        lines(i) = key & "=" & value
                        File.WriteAllLines(filename, lines.ToArray())
                        Exit Sub
                    End If
                    If t <> "" Then sectionend = i + 1
                End If
            Next
            If sectionend = -1 Then
                lines.Add("[" & section & "]")
                sectionend = lines.Count
            End If
            lines.Insert(sectionend, key & "=" & value)
            File.WriteAllLines(filename, lines.ToArray())
        End Sub
    End Class
End Namespace
