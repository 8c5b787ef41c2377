Imports Microsoft.Win32

''' <summary>
''' Reads and writes string values under HKCU\Software\&lt;path&gt;, optionally inside a further
''' subkey.
''' </summary>
Public Class RegistryWorker
    Dim _path As String
    Public Sub New(path As String)
        _path = path
    End Sub

    Public Sub Save(valueName As String, value As String, Optional subKey As String = "")
        Dim path As String = _path
        If subKey <> "" Then
            path += "\" & subKey
        End If
        ' Creating the key first ensures that OpenSubKey returns a key rather than Nothing. The
        ' handle from CreateSubKey is closed at once.
        Registry.CurrentUser.CreateSubKey("Software\" & path).Close()

        Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\" & path, True)
        reg.SetValue(valueName, value)
        reg.Close()
    End Sub

    Public Function Read(valueName As String, Optional defaultValue As String = "", Optional subKey As String = "") As String
        Dim path As String = _path
        If subKey <> "" Then
            path += "\" & subKey
        End If
        ' Reading also creates the key if it is absent, and a missing value yields defaultValue.
        Registry.CurrentUser.CreateSubKey("Software\" & path).Close()

        Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\" & path, True)
        Dim val As String = CStr(reg.GetValue(valueName, defaultValue))
        reg.Close()

        Return val
    End Function

End Class
