Imports FileBarricader_2007_DriveBarricader

''' <summary>
''' These tests share Main.drives, the registry under Application.ProductName and the current
''' folder. Drive paths such as "Q:" are used as relative paths, so each test works inside a fresh
''' current folder.
''' </summary>
Public Class DriveBarricaderTests

    ''' <summary>
    ''' A drive's settings as frmAddDrive leaves them, with a folder of its own that holds
    ''' report.doc encrypted; the drive links are made in a fresh current folder.
    ''' </summary>
    Private Function EncryptedFolder(ByVal drive As String, ByRef original As Byte()) As String
        ' After this step the folder holds only sub\report.doc.fbx, and the registry holds the
        ' folder and the hash of "pw" under Drives\<drive>.
        Dim folder As String = NewFolder()
        original = WriteRandomFile(Path.Combine(folder, "sub", "report.doc"), 20000)
        Call New TormeRix.com_Utilities.Crypto().EncryptFile(Path.Combine(folder, "sub", "report.doc"), Path.Combine(folder, "sub", "report.doc.fbx"), Secure("pw"))
        File.Delete(Path.Combine(folder, "sub", "report.doc"))
        Dim reg As New TormeRix.com_Utilities.Registry(Application.ProductName)
        reg.WriteUserRegValue(reg.AppRegKey & "\Drives\" & drive, "Folder", folder)
        reg.WriteUserRegValue(reg.AppRegKey & "\Drives\" & drive, "Password", New TormeRix.com_Utilities.Crypto().HashStringToBase64String("pw"))
        ' A new current folder is created so that the drive path, such as "Q:", does not exist
        ' yet.
        Environment.CurrentDirectory = NewFolder()
        Return folder
    End Function

    ''' <summary>
    ''' Messages are pumped while waiting, because the drive's background work only runs when
    ''' messages are pumped (see the test that disposes before any pumping). The condition is polled
    ''' every 100 ms for up to 30 seconds. The final Assert checks it once more, so a timeout fails
    ''' the test.
    ''' </summary>
    Private Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(30)
        While Not condition() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        End While
        Assert.True(condition())
    End Sub

    <Fact>
    Public Sub ADecryptOnStartDriveIsDecryptedAtStartAndEncryptedWhenTheExitDialogFinishes()
        Dim original As Byte() = Nothing
        Dim folder As String = EncryptedFolder("Q:", original)
        Dim log As String = Path.Combine(NewFolder(), "exitwindows.log")
        Environment.SetEnvironmentVariable("FB_EXITWINDOWS_LOG", log)

        ' No waiting happens here: the assertions that follow expect the constructor to have
        ' decrypted the folder onto the drive path before it returns.
        Main.drives.Add(New BarricadedDrive("Q:", Secure("pw"), OperatingMode.DecryptOnStartEncryptOnClose, 0))
        Assert.Equal(original, File.ReadAllBytes(Path.Combine("Q:", "sub", "report.doc")))
        Assert.False(File.Exists(Path.Combine(folder, "sub", "report.doc.fbx")))
        Dim exitDialog As New frmShutdown
        ' The expected log line "flags=1" is EWX_SHUTDOWN alone, so this option shuts down without
        ' the force flag.
        exitDialog.rbnFinishShutdown.Checked = True
        CallPrivate(exitDialog, "btnOK_Click", Nothing, EventArgs.Empty)
        ' Clearing Main.drives and the variable stops later tests from seeing this drive or
        ' writing to this log.
        Main.drives.Clear()
        Environment.SetEnvironmentVariable("FB_EXITWINDOWS_LOG", Nothing)

        ' Once encrypted again, only the .fbx file remains and the drive path is gone.
        Assert.Equal(New String() {"report.doc.fbx"}, Directory.GetFiles(Path.Combine(folder, "sub")).Select(Function(f) Path.GetFileName(f)).ToArray())
        Assert.False(Directory.Exists("Q:"))
        Assert.Equal(New String() {"ExitWindowsEx flags=1 reason=0"}, File.ReadAllLines(log))
    End Sub

    <Fact>
    Public Sub AnEncryptOnAddDriveEncryptsWhatItHoldsAndWhatIsCopiedOntoIt()
        Dim original As Byte() = Nothing
        Dim folder As String = EncryptedFolder("R:", original)
        Dim added As Byte() = WriteRandomFile(Path.Combine(folder, "old.txt"), 3000)

        Dim drive As New BarricadedDrive("R:", Secure("pw"), OperatingMode.EncryptOnAdd, 1)
        ' The file already in the folder is encrypted by the worker. A file then written through
        ' the drive path shows up in the folder and is encrypted too.
        WaitFor(Function() File.Exists(Path.Combine(folder, "old.txt.fbx")) AndAlso Not File.Exists(Path.Combine(folder, "old.txt")))
        File.WriteAllBytes(Path.Combine("R:", "new.txt"), added)
        WaitFor(Function() File.Exists(Path.Combine(folder, "new.txt.fbx")) AndAlso Not File.Exists(Path.Combine(folder, "new.txt")))
        drive.Dispose()

        Assert.False(Directory.Exists("R:"))
    End Sub

    <Fact>
    Public Sub DisposingAnEncryptOnAddDriveFirstEncryptsWhatIsStillQueued()
        Dim original As Byte() = Nothing
        Dim folder As String = EncryptedFolder("V:", original)
        WriteRandomFile(Path.Combine(folder, "old.txt"), 3000)

        ' No message is pumped, so the worker the drive started has not run yet.
        Call New BarricadedDrive("V:", Secure("pw"), OperatingMode.EncryptOnAdd, 0).Dispose()

        ' Both checks run right after Dispose with no waiting, so the queued file is encrypted
        ' before Dispose returns.
        Assert.True(File.Exists(Path.Combine(folder, "old.txt.fbx")))
        Assert.False(File.Exists(Path.Combine(folder, "old.txt")))
    End Sub

    <Fact>
    Public Sub AFileMadeWithAnotherPasswordIsReportedAndLeftEncrypted()
        Dim original As Byte() = Nothing
        Dim fbx As String = Path.Combine(EncryptedFolder("U:", original), "sub", "report.doc.fbx")
        Dim reported As Boolean = False
        ' Unreported, the file would be retried until it is gone.
        Dim giveUp As New Timer With {.Interval = 10000}
        AddHandler giveUp.Tick, Sub() File.Delete(fbx)
        giveUp.Start()

        ' This records that a message box appeared and closes it, so the test does not stay on it.
        WhenShown(AddressOf IsMessageBox, Sub(f)
                                              reported = True
                                              f.Close()
                                          End Sub)
        ' The drive's stored hash is for "pw", so "other" cannot decrypt report.doc.fbx.
        Dim drive As New BarricadedDrive("U:", Secure("other"), OperatingMode.DecryptOnStartEncryptOnClose, 0)
        ' The timer is stopped before Dispose so it cannot delete the file during the checks.
        giveUp.Stop()
        drive.Dispose()

        Assert.True(reported)
        Assert.True(File.Exists(fbx))
    End Sub

    <Fact>
    Public Sub AddingADriveSavesItsSettingsAndEncryptsWhatItsFolderHolds()
        Dim folder As String = NewFolder()
        WriteRandomFile(Path.Combine(folder, "a.txt"), 100)
        Environment.CurrentDirectory = NewFolder()
        Dim form As New frmAddDrive
        ' The Load handler is run by hand because the form is never shown. It runs before any
        ' field is set.
        CallPrivate(form, "frmAddDrive_Load", Nothing, EventArgs.Empty)
        form.cmbDriveLetter.SelectedItem = "T:\"
        form.cmbOperatingMode.SelectedIndex = 0
        form.txtFolderToMapTo.Text = folder
        form.txtPassword.Text = "pw"
        form.txtConfirmPassword.Text = "pw"

        CallPrivate(form, "btnOK_Click", Nothing, EventArgs.Empty)
        WaitFor(Function() File.Exists(Path.Combine(folder, "a.txt.fbx")) AndAlso Not File.Exists(Path.Combine(folder, "a.txt")))
        ' The drive just added is the last entry in Main.drives. It is disposed before the list is
        ' cleared.
        Main.drives(Main.drives.Count - 1).Dispose()
        Main.drives.Clear()

        Dim reg As New TormeRix.com_Utilities.Registry(Application.ProductName)
        Assert.Equal(New TormeRix.com_Utilities.Crypto().HashStringToBase64String("pw"), reg.ReadUserRegValue(reg.AppRegKey & "\Drives\T:", "Password"))
        Assert.Equal(folder, reg.ReadUserRegValue(reg.AppRegKey & "\Drives\T:", "Folder"))
        Assert.Equal(1, reg.ReadUserRegValue(reg.AppRegKey & "\Drives\T:", "OperatingMode"))
        Assert.Equal(1, reg.ReadUserRegValue(reg.AppRegKey & "\Drives", "Count"))
        Assert.Equal("DriveBarricader", reg.ReadSystemRegValue("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\DriveIcons\T\DefaultLabel", ""))
        ' This test writes the label under HKEY_LOCAL_MACHINE, so the key is removed to avoid
        ' leaving it for other runs.
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\DriveIcons\T")
    End Sub

    <Fact>
    Public Sub AWrongDrivePasswordIsRefusedWithItsMessage()
        Dim original As Byte() = Nothing
        EncryptedFolder("S:", original)
        Dim form As New frmDrivePassword("S:")
        Dim refused As Boolean = False
        form.txtPassword.Text = "wrong"
        form.txtConfirmPassword.Text = "wrong"

        WhenShown(AddressOf IsMessageBox, Sub(f)
                                              refused = True
                                              f.Close()
                                          End Sub)
        CallPrivate(form, "btnOK_Click", Nothing, EventArgs.Empty)
        Dim result As DialogResult = form.DialogResult
        form.Dispose()

        Assert.True(refused)
        Assert.Equal(DialogResult.None, result)
        Assert.False(Directory.Exists("S:"))
    End Sub

    <Fact>
    Public Sub TheProgressWindowsOptionsButtonTogglesItsSize()
        Dim form As New frmProgress(0)
        form.Size = New Size(420, 173)

        ' Each click switches the height between 173 and 265 (a change of 92) and leaves the width
        ' at 420.
        CallPrivate(form, "btnOptions_Click", Nothing, EventArgs.Empty)
        Assert.Equal(New Size(420, 265), form.Size)
        CallPrivate(form, "btnOptions_Click", Nothing, EventArgs.Empty)
        Assert.Equal(New Size(420, 173), form.Size)
    End Sub

End Class
