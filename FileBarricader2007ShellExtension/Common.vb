''' <summary>
''' The file types (HKEY_CLASSES_ROOT class names, comma separated) a shell extension handles.
''' </summary>
<AttributeUsage(AttributeTargets.Class, Inherited:=False)> _
Public NotInheritable Class ExtensionFileTypesAttribute
  Inherits Attribute

  Private _fileTypes As String

  Public Sub New(ByVal fileTypes As String)
    _fileTypes = fileTypes
  End Sub

  Public ReadOnly Property FileTypes() As String
    Get
      Return _fileTypes
    End Get
  End Property
End Class

''' <summary>
''' Registers shell extension handlers with the shell, called from their ComRegisterFunction and
''' ComUnregisterFunction.
''' </summary>
Public Class Common

  ''' <summary>
  ''' For each file type the class names, HKCR\(type)\shellex\(handlerKey) gets the class's CLSID;
  ''' an icon handler also needs DefaultIcon "%1".
  ''' </summary>
  Public Shared Sub RegisterExtension(ByVal t As Type, ByVal handlerKey As String)
    For Each fileType As String In FileTypes(t)
      Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(fileType & "\shellex\" & handlerKey)
        key.SetValue("", t.GUID.ToString("B").ToUpper)
      End Using
      If handlerKey = "IconHandler" Then
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(fileType & "\DefaultIcon")
          key.SetValue("", "%1")
        End Using
      End If
    Next
  End Sub

  Public Shared Sub UnregisterExtension(ByVal t As Type, ByVal handlerKey As String)
    For Each fileType As String In FileTypes(t)
      Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(fileType & "\shellex\" & handlerKey, False)
      If handlerKey = "IconHandler" Then
        Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(fileType & "\DefaultIcon", False)
      End If
    Next
  End Sub

  Private Shared Function FileTypes(ByVal t As Type) As String()
    Dim attr As ExtensionFileTypesAttribute = CType(Attribute.GetCustomAttribute(t, GetType(ExtensionFileTypesAttribute)), ExtensionFileTypesAttribute)
    If attr Is Nothing Then Return New String() {}
    Return attr.FileTypes.Split(","c)
  End Function

End Class
