''' <summary>
''' Settings of one program in the registry. Keys are paths below HKEY_CURRENT_USER (User) or
''' HKEY_LOCAL_MACHINE (System).
''' </summary>
Public Class Registry
    Implements IDisposable

    Private _appName As String

    Public Sub New(ByVal appName As String)
        _appName = appName
    End Sub

    Public ReadOnly Property AppRegKey() As String
        Get
            Return "SOFTWARE\TormeRix.com\" & _appName
        End Get
    End Property

    Public ReadOnly Property RunRegKey() As String
        Get
            Return "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
        End Get
    End Property

    Public Function ReadUserRegValue(ByVal key As String, ByVal name As String) As Object
        Return ReadValue(Microsoft.Win32.Registry.CurrentUser, key, name)
    End Function

    Public Sub WriteUserRegValue(ByVal key As String, ByVal name As String, ByVal value As Object)
        WriteValue(Microsoft.Win32.Registry.CurrentUser, key, name, value)
    End Sub

    Public Sub DeleteUserRegKey(ByVal key As String)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(key, False)
    End Sub

    ''' <summary>
    ''' The names of the values under the key; empty when the key is absent.
    ''' </summary>
    Public Function GetUserRegKeyValueNames(ByVal key As String) As String()
        Using regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key)
            If regKey Is Nothing Then Return New String() {}
            Return regKey.GetValueNames()
        End Using
    End Function

    Public Function ReadSystemRegValue(ByVal key As String, ByVal name As String) As Object
        Return ReadValue(Microsoft.Win32.Registry.LocalMachine, key, name)
    End Function

    Public Sub WriteSystemRegValue(ByVal key As String, ByVal name As String, ByVal value As Object)
        WriteValue(Microsoft.Win32.Registry.LocalMachine, key, name, value)
    End Sub

    Public Sub DeleteSystemRegValue(ByVal key As String, ByVal name As String)
        Using regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key, True)
            If regKey IsNot Nothing Then regKey.DeleteValue(name, False)
        End Using
    End Sub

    Private Shared Function ReadValue(ByVal root As Microsoft.Win32.RegistryKey, ByVal key As String, ByVal name As String) As Object
        Using regKey As Microsoft.Win32.RegistryKey = root.OpenSubKey(key)
            If regKey Is Nothing Then Return Nothing
            Return regKey.GetValue(name)
        End Using
    End Function

    Private Shared Sub WriteValue(ByVal root As Microsoft.Win32.RegistryKey, ByVal key As String, ByVal name As String, ByVal value As Object)
        Using regKey As Microsoft.Win32.RegistryKey = root.CreateSubKey(key)
            regKey.SetValue(name, value)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
