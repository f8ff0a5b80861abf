' Runs as an installer custom action that takes exactly one argument, "install" or "uninstall".
' Install writes settings and a Run entry through the Registry helper, precompiles the two
' executables and FB2007SE.dll with ngen, registers the DLL for COM and then offers a reboot.
' Uninstall deletes the values written under the first application's key and the Run key,
' unregisters the DLL, stops running copies of both executables and removes the ngen images. Every
' step runs in order on the calling thread, and each ngen call finishes before the next starts.
Imports System.Windows.Forms
Imports TormeRix.com_Utilities


Module Main
  <STAThread()> _
  Public Sub Main(ByVal args() As String)
    ' Visual styles are enabled before any MessageBox is shown, so the later dialogs use themed
    ' controls.
    Application.EnableVisualStyles()
    Application.DoEvents()
    If args Is Nothing Then Throw New ArgumentNullException("args", "Argument for this application should be 'install' or 'uninstall' only!")
    If args.Length <> 1 Then Throw New ArgumentException("Argument for this application should be 'install' or 'uninstall' only!")

    ' Only the exact strings "install" and "uninstall" select a branch; any other single argument
    ' falls through the Select and the program ends without action or error.
    Select Case args(0)
      Case "install"
        Dim _registry As Registry
        Dim _regsvcs As System.Runtime.InteropServices.RegistrationServices
        Dim _process As Diagnostics.Process

        ' Each Registry instance is disposed before the next is created, and AppRegKey is read
        ' from the instance, so the "\Settings" path follows the name given to the constructor.
        _registry = New Registry("FileBarricader™ 2007")
        _registry.WriteSystemRegValue(_registry.AppRegKey & "\Settings", "Executable", Application.StartupPath & "\FileBarricader 2007.exe")
        _registry.WriteSystemRegValue(_registry.AppRegKey & "\Settings", "Self Decryptor", Application.StartupPath & "\FileBarricader 2007 Self Decryptor.exe")
        ' The path is wrapped in quotes because it contains spaces, so the Run command is not
        ' split at the first space.
        _registry.WriteSystemRegValue(_registry.RunRegKey, "DriveBarricader™", """" & Application.StartupPath & "\FileBarricader 2007 DriveBarricader.exe""")
        _registry.Dispose()

        _registry = New Registry("FileBarricader™ 2007 DriveBarricader™")
        ' True.ToString stores the text "True" rather than a number.
        _registry.WriteSystemRegValue(_registry.AppRegKey & "\Settings", "Auto Start", True.ToString)
        _registry.WriteSystemRegValue(_registry.AppRegKey & "\Settings", "Auto Check Updates", True.ToString)
        _registry.Dispose()

        ' A failure to start ngen is swallowed, so a missing ngen.exe does not stop the install;
        ' the loop polls every 500 ms with no timeout, so a hung ngen blocks here.
        Try
          ' GetRuntimeDirectory gives the folder of the running CLR, so ngen matches the runtime
          ' this program runs on; /nologo and /silent plus the hidden window keep it out of sight.
          Dim _processStartInfo As New Diagnostics.ProcessStartInfo(Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "\ngen.exe", "install """ & Application.StartupPath & "\FileBarricader 2007.exe"" /nologo /silent")
          _processStartInfo.WindowStyle = ProcessWindowStyle.Hidden
          _process = Diagnostics.Process.Start(_processStartInfo)
          While Not _process.HasExited
            Threading.Thread.Sleep(500)
          End While
        Catch
        End Try

        Try
          Dim _processStartInfo As New Diagnostics.ProcessStartInfo(Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "\ngen.exe", "install """ & Application.StartupPath & "\FileBarricader 2007 DriveBarricader.exe"" /nologo /silent")
          _processStartInfo.WindowStyle = ProcessWindowStyle.Hidden
          _process = Diagnostics.Process.Start(_processStartInfo)
          While Not _process.HasExited
            Threading.Thread.Sleep(500)
          End While
        Catch
        End Try

        Try
          Dim _processStartInfo As New Diagnostics.ProcessStartInfo(Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "\ngen.exe", "install """ & Application.StartupPath & "\FB2007SE.dll"" /nologo /silent")
          _processStartInfo.WindowStyle = ProcessWindowStyle.Hidden
          _process = Diagnostics.Process.Start(_processStartInfo)
          While Not _process.HasExited
            Threading.Thread.Sleep(500)
          End While
        Catch
        End Try

        _regsvcs = New Runtime.InteropServices.RegistrationServices
        ' SetCodeBase records the DLL's file location in the COM registration, so clients can load
        ' it from the install folder; this call is not guarded, so a DLL that fails to load stops
        ' the install before the reboot prompt.
        _regsvcs.RegisterAssembly(Reflection.Assembly.LoadFile(Application.StartupPath & "\FB2007SE.dll"), Runtime.InteropServices.AssemblyRegistrationFlags.SetCodeBase)

        ' Only a Yes answer triggers the reboot; No ends the install with the restart left to the
        ' user.
        If MessageBox.Show("You have to restart your computer to finish this installation." & vbNewLine & vbNewLine & "Do you want to restart your computer now?", "Restart", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
          Dim _shutdown As New Shutdown
          _shutdown.ShutdownWindows(Shutdown.EWX.EWX_REBOOT)
          _shutdown.Dispose()
        End If
      Case "uninstall"
        Dim _registry As Registry
        Dim _regsvcs As System.Runtime.InteropServices.RegistrationServices
        Dim _process As Diagnostics.Process

        _registry = New Registry("FileBarricader™ 2007")
        ' Only these three values are removed; the "Auto Start" and "Auto Check Updates" values
        ' written at install remain.
        _registry.DeleteSystemRegValue(_registry.AppRegKey & "\Settings", "Executable")
        _registry.DeleteSystemRegValue(_registry.AppRegKey & "\Settings", "Self Decryptor")
        _registry.DeleteSystemRegValue(_registry.RunRegKey, "DriveBarricader™")
        _registry.Dispose()

        _regsvcs = New Runtime.InteropServices.RegistrationServices
        ' Unregistration is not guarded, so if the DLL cannot be loaded the exception ends the
        ' uninstall before the running processes are stopped.
        _regsvcs.UnregisterAssembly(Reflection.Assembly.LoadFile(Application.StartupPath & "\FB2007SE.dll"))

        ' Each instance is first asked to close through its main window and gets 2500 ms to exit
        ' before it is killed.
        For Each _process In Diagnostics.Process.GetProcessesByName("FileBarricader 2007")
          _process.CloseMainWindow()
          If Not _process.WaitForExit(2500) Then
            ' HasExited is checked again because the process may exit between the timed-out wait
            ' and the Kill.
            If Not _process.HasExited Then _process.Kill()
          End If
        Next
        For Each _process In Diagnostics.Process.GetProcessesByName("FileBarricader 2007 DriveBarricader")
          _process.CloseMainWindow()
          If Not _process.WaitForExit(2500) Then
            If Not _process.HasExited Then _process.Kill()
          End If
        Next

        ' Same pattern as the install ngen calls, with "uninstall" to remove the native images of
        ' the same three files.
        Try
          Dim _processStartInfo As New Diagnostics.ProcessStartInfo(Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "\ngen.exe", "uninstall """ & Application.StartupPath & "\FileBarricader 2007.exe"" /nologo /silent")
          _processStartInfo.WindowStyle = ProcessWindowStyle.Hidden
          _process = Diagnostics.Process.Start(_processStartInfo)
          While Not _process.HasExited
            Threading.Thread.Sleep(500)
          End While
        Catch
        End Try

        Try
          Dim _processStartInfo As New Diagnostics.ProcessStartInfo(Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "\ngen.exe", "uninstall """ & Application.StartupPath & "\FileBarricader 2007 DriveBarricader.exe"" /nologo /silent")
          _processStartInfo.WindowStyle = ProcessWindowStyle.Hidden
          _process = Diagnostics.Process.Start(_processStartInfo)
          While Not _process.HasExited
            Threading.Thread.Sleep(500)
          End While
        Catch
        End Try

        Try
          Dim _processStartInfo As New Diagnostics.ProcessStartInfo(Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory & "\ngen.exe", "uninstall """ & Application.StartupPath & "\FB2007SE.dll"" /nologo /silent")
          _processStartInfo.WindowStyle = ProcessWindowStyle.Hidden
          _process = Diagnostics.Process.Start(_processStartInfo)
          While Not _process.HasExited
            Threading.Thread.Sleep(500)
          End While
        Catch
        End Try

        ' No reboot is offered here; the message only reminds the user to restart.
        MessageBox.Show("Please remember to restart your computer once this uninstallation is finished.", "Restart", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Select
  End Sub
End Module
