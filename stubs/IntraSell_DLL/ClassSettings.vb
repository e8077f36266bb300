' Stand-in for the host program's library IntraSell_DLL: the host's settings, key=value lines in
' settings.txt in the current folder, read afresh on every call.
Imports System.IO

Namespace IntraSell_DLL
    Public Class ClassSettings
        Private Const FileName As String = "settings.txt"

        Private Function Lines() As List(Of String)
            If Not File.Exists(FileName) Then Return New List(Of String)
            Return File.ReadAllLines(FileName).ToList()
        End Function

        Public Function Read(key As String) As String
            For Each line In Lines()
                Dim i = line.IndexOf("="c)
                If i > 0 AndAlso line.Substring(0, i) = key Then Return line.Substring(i + 1)
            Next
            Return Nothing
        End Function

        Public Function ReadBoolean(key As String) As Boolean
            Dim value = Read(key)
            Return value IsNot Nothing AndAlso Boolean.Parse(value)
        End Function

        Public Sub Write(key As String, value As String)
            Dim all = Lines()
            all.RemoveAll(Function(line) line.StartsWith(key & "="))
            all.Add(key & "=" & value)
            File.WriteAllLines(FileName, all)
        End Sub

        Public Sub WriteBoolean(key As String, value As Boolean)
            Write(key, value.ToString())
        End Sub
    End Class
End Namespace
