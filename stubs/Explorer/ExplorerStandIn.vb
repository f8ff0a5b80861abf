' STAND-IN for Windows Explorer, which is not on this machine. It does only Explorer's part for
' FileBarricader 2007:
'   menu VERB PATH...     the shell menu: the chosen paths become the value names of
'                         HKCU <AppRegKey>\Items and "FileBarricader 2007.exe VERB" is started
'   open FILE.fbx         a double-click: "FileBarricader 2007.exe shelldecrypt FILE"
'   icon FILE PREFIX      the icon of an .fbx/.fbm file, through the registered icon handler
'                         (IPersistFile.Load, IExtractIcon.GetIconLocation and Extract), saved
'                         as PREFIX-32.png and PREFIX-16.png
'   selfdecryptor FILE    "Create self-decrypting EXE" on an .fbx (frmCreateSelfDecryptor)
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports FileBarricader_2007_Shell_Extensions

Module ExplorerStandIn

    Private Const Program As String = "FileBarricader 2007.exe"

    <STAThread()> _
    Function Main(ByVal args() As String) As Integer
        Select Case args(0)
            Case "menu"
                Dim reg As New TormeRix.com_Utilities.Registry("FileBarricader™ 2007")
                reg.DeleteUserRegKey(reg.AppRegKey & "\Items")
                For index As Integer = 2 To args.Length - 1
                    reg.WriteUserRegValue(reg.AppRegKey & "\Items", IO.Path.GetFullPath(args(index)), "")
                Next
                reg.Dispose()
                Return Start(args(1))
            Case "open"
                Return Start("shelldecrypt """ & IO.Path.GetFullPath(args(1)) & """")
            Case "icon"
                SaveIcons(IO.Path.GetFullPath(args(1)), args(2))
                Return 0
            Case "selfdecryptor"
                Application.Run(New frmCreateSelfDecryptor(IO.Path.GetFullPath(args(1))))
                Return 0
        End Select
        Console.Error.WriteLine("usage: menu VERB PATH... | open FILE | icon FILE PREFIX | selfdecryptor FILE")
        Return 2
    End Function

    Private Function Start(ByVal arguments As String) As Integer
        Dim info As New ProcessStartInfo("mono", """" & IO.Path.Combine(Application.StartupPath, Program) & """ " & arguments)
        info.UseShellExecute = False
        Using p As Process = Process.Start(info)
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>
    ''' As Explorer does: the file type's class from HKCR\.ext, its icon handler's CLSID from
    ''' HKCR\class\shellex\IconHandler, and the class with that CLSID in the shell extension DLL.
    ''' </summary>
    Private Sub SaveIcons(ByVal file As String, ByVal prefix As String)
        Dim ext As String = IO.Path.GetExtension(file)
        Dim fileType As Object = Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\" & ext, "", Nothing)
        If fileType Is Nothing Then fileType = ext.TrimStart("."c).ToUpper & "File"
        Dim clsid As New Guid(CStr(Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\" & CStr(fileType) & "\shellex\IconHandler", "", Nothing)))

        Dim handler As Object = Nothing
        For Each t As Type In Reflection.Assembly.LoadFrom(IO.Path.Combine(Application.StartupPath, "FB2007SE.dll")).GetExportedTypes()
            If t.GUID = clsid AndAlso Not t.IsInterface Then handler = Activator.CreateInstance(t)
        Next

        CType(handler, IPersistFile).Load(file, 0)

        Dim location As IntPtr = Marshal.AllocHGlobal(520)
        Dim index As Integer
        Dim largeIcon, smallIcon As IntPtr
        CType(handler, IExtractIconW).GetIconLocation(IconHandlerFlags.ForShell, location, 260, index)
        Marshal.FreeHGlobal(location)
        CType(handler, IExtractIconW).Extract(file, index, largeIcon, smallIcon, 16 * 65536 + 32)

        Icon.FromHandle(largeIcon).ToBitmap().Save(prefix & "-32.png", Imaging.ImageFormat.Png)
        Icon.FromHandle(smallIcon).ToBitmap().Save(prefix & "-16.png", Imaging.ImageFormat.Png)
    End Sub

End Module
