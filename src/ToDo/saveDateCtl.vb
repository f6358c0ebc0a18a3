Namespace todo
    ''' <summary>
    ''' The store behind the daily plans and the window's position and size: an INI-style file
    ''' (ToDo.ini) beside the program, one "key=value" line per entry. A day's key is its date
    ''' (yyyy/MM/dd). Backslashes and line breaks in a value are written as \\, \r and \n, so a
    ''' plan of several lines comes back as it was written.
    ''' </summary>
    Public Class saveDateCtl
        ''' <summary>
        ''' Every instance uses this one file beside the program, and every call rereads or rewrites
        ''' it whole.
        ''' </summary>
        Private ReadOnly iniPath As String = IO.Path.Combine(Application.StartupPath, "ToDo.ini")

        ''' <summary>The stored value, or "" where nothing is stored.</summary>
        Public Function iniRead(ByVal key As Object) As String
            Dim value As String = Nothing
            ' A missing file, a missing key and a key stored with an empty value all give "", so
            ' they can't be told apart.
            If ReadAll().TryGetValue(KeyName(key), value) Then
                Return value
            End If
            Return ""
        End Function

        Public Function iniWrite(ByVal key As Object, ByVal value As Object) As Boolean
            Dim values As Dictionary(Of String, String) = ReadAll()
            ' An existing key is overwritten, and CStr turns a number such as 40 into "40".
            values(KeyName(key)) = CStr(value)
            Return WriteAll(values)
        End Function

        Public Function iniDelete(ByVal key As Object) As Boolean
            Dim values As Dictionary(Of String, String) = ReadAll()
            ' A key that isn't stored gives False, and the file is left as it was.
            If Not values.Remove(KeyName(key)) Then
                Return False
            End If
            Return WriteAll(values)
        End Function

        Private Shared Function KeyName(ByVal key As Object) As String
            If TypeOf key Is Date Then
                ' The escaped slashes keep a literal '/' whatever the culture's date separator, so
                ' 3 March 2026 becomes 2026/03/03; the time of day is dropped, so all times on one
                ' day share a key.
                Return CDate(key).ToString("yyyy\/MM\/dd")
            End If
            ' Other keys, such as FormXPoint, are used as written.
            Return CStr(key)
        End Function

        Private Function ReadAll() As Dictionary(Of String, String)
            Dim values As New Dictionary(Of String, String)
            If IO.File.Exists(iniPath) Then
                For Each line As String In IO.File.ReadAllLines(iniPath, Text.Encoding.UTF8)
                    Dim separator As Integer = line.IndexOf("="c)
                    ' Only the first '=' splits the line, so a value may itself hold '='. A line
                    ' that starts with '=' or has none is skipped, and a later duplicate key wins.
                    If separator > 0 Then
                        values(line.Substring(0, separator)) = Unescape(line.Substring(separator + 1))
                    End If
                Next
            End If
            Return values
        End Function

        Private Function WriteAll(ByVal values As Dictionary(Of String, String)) As Boolean
            Try
                ' Lines are written in the dictionary's enumeration order; only I/O and access
                ' failures become False, and other exceptions propagate.
                IO.File.WriteAllLines(iniPath, values.Select(Function(pair) pair.Key & "=" & Escape(pair.Value)), Text.Encoding.UTF8)
                Return True
            Catch ex As IO.IOException
                Return False
            Catch ex As UnauthorizedAccessException
                Return False
            End Try
        End Function

        Private Shared Function Escape(ByVal value As String) As String
            ' Backslashes are doubled first, so the two characters backslash and r are written as
            ' \\r and read back as themselves, not as a line break.
            Return value.Replace("\", "\\").Replace(vbCr, "\r").Replace(vbLf, "\n")
        End Function

        Private Shared Function Unescape(ByVal value As String) As String
            Dim text As New Text.StringBuilder
            Dim i As Integer = 0
            While i < value.Length
                ' A backslash before r or n becomes CR or LF, and before any other character it
                ' stands for that character, so \\ gives one backslash. A lone trailing backslash
                ' is kept.
                If value(i) = "\"c AndAlso i + 1 < value.Length Then
                    i += 1
                    Select Case value(i)
                        Case "r"c
                            text.Append(vbCr)
                        Case "n"c
                            text.Append(vbLf)
                        Case Else
                            text.Append(value(i))
                    End Select
                Else
                    text.Append(value(i))
                End If
                i += 1
            End While
            Return text.ToString()
        End Function
    End Class
End Namespace
