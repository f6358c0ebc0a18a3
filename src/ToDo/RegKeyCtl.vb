Namespace todo
    ''' <summary>
    ''' Reads and writes the program's settings under HKEY_CURRENT_USER\Software\ToDo\FormToDo.
    ''' </summary>
    Public Class RegKeyCtl
        Private Const KeyPath As String = "Software\ToDo\FormToDo"

        ''' <summary>The stored value, or "" where nothing is stored.</summary>
        Public Function ReadValue(ByVal name As String) As String
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KeyPath)
                If key Is Nothing Then
                    Return ""
                End If
                Return CStr(key.GetValue(name, ""))
            End Using
        End Function

        Public Sub WriteValue(ByVal name As String, ByVal value As String)
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(KeyPath)
                key.SetValue(name, value)
            End Using
        End Sub
    End Class
End Namespace
