Imports Microsoft.Win32

''' <summary>
''' Reads and writes the program's values in the user's registry, under
''' HKEY_CURRENT_USER\Software\&lt;key&gt;. An absent value reads as "".
''' </summary>
Public Class UtilRegistry

    Public Sub GetValue(ByVal sKey As String, ByVal sName As String, ByRef sValue As String)
        Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\" & sKey)
        sValue = ""
        If Not regKey Is Nothing Then
            sValue = CStr(regKey.GetValue(sName, ""))
            regKey.Close()
        End If
    End Sub

    Public Sub SetValue(ByVal sKey As String, ByVal sName As String, ByVal sValue As String)
        Dim regKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\" & sKey)
        regKey.SetValue(sName, sValue)
        regKey.Close()
    End Sub

End Class
