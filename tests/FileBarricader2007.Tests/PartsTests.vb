Imports System.Runtime.InteropServices.ComTypes
Imports FileBarricader_2007
Imports FileBarricader_2007_Shell_Extensions

Public Class MainProgramTests

    ''' <summary>
    ''' frmMain as the shell menu leaves it: the items under Items and the action, loaded.
    ''' </summary>
    Private Function LoadedForm(ByVal action As String, ByVal ParamArray items() As String) As frmMain
        ' Clears the Items key first so that paths written by an earlier test can't show up in
        ' this form's list; each item path is then written as a value name with an empty value.
        Dim reg As New TormeRix.com_Utilities.Registry(Application.ProductName)
        reg.DeleteUserRegKey(reg.AppRegKey & "\Items")
        For Each item As String In items
            reg.WriteUserRegValue(reg.AppRegKey & "\Items", item, "")
        Next
        ' _action is set before LoadItems so the list loads for the action under test; the form is
        ' never shown here, so its Load handler does not run.
        Dim form As New frmMain
        SetPrivate(form, "_action", action)
        CallPrivate(form, "LoadItems")
        Return form
    End Function

    ''' <summary>
    ''' Calls the named private method once for each top-level tree node, passing the node, so a
    ''' test can drive one stage such as EncryptFiles without the OK button's whole run.
    ''' </summary>
    Private Sub Run(ByVal form As frmMain, ByVal method As String)
        For Each node As TreeNode In form.tvwFiles.Nodes
            CallPrivate(form, method, node)
        Next
    End Sub

    ' OK, as clicked: the whole run, closing its completion message.
    Private Sub RunAll(ByVal form As frmMain)
        SetPrivate(form, "_processIcon", SystemIcons.Application)
        ' The watcher is armed before the click because btnOK_Click blocks in the completion
        ' message's modal loop; the timer ticks inside that loop and closes the box, which lets
        ' the call return.
        WhenShown(AddressOf IsMessageBox, Sub(f) f.Close())
        CallPrivate(form, "btnOK_Click", Nothing, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub EncryptWithDeleteOriginalsLeavesOnlyEncryptedFiles()
        Dim folder As String = NewFolder()
        ' report.doc sits two folders below the folder item, so the folder has to be walked
        ' recursively, and at 70000 bytes it is the file whose round trip is checked below.
        Dim original As Byte() = WriteRandomFile(Path.Combine(folder, "dir", "sub", "report.doc"), 70000)
        WriteRandomFile(Path.Combine(folder, "notes.txt"), 10)
        ' One folder item and one plain file item, so both kinds of node go through the run.
        Dim form As frmMain = LoadedForm("encrypt", Path.Combine(folder, "dir"), Path.Combine(folder, "notes.txt"))

        form.txtPassword.Text = "pw"
        form.chkDeleteFiles.Checked = True
        RunAll(form)

        ' Column 1 of an error row holds the message; selecting it makes a failure print the
        ' messages rather than only a count.
        Assert.Empty(form.lvwErrors.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))
        ' With delete-originals checked, each folder ends up holding only the .fbx that the
        ' encrypt action produced, and the source file is gone.
        Assert.Equal(New String() {"notes.txt.fbx"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).ToArray())
        Assert.Equal(New String() {"report.doc.fbx"}, Directory.GetFiles(Path.Combine(folder, "dir", "sub")).Select(Function(f) Path.GetFileName(f)).ToArray())
        ' Decrypting with the library's own Crypto and password pw shows the form's output
        ' round-trips to the original 70000 bytes.
        Call New TormeRix.com_Utilities.Crypto().DecryptFile(Path.Combine(folder, "dir", "sub", "report.doc.fbx"), Path.Combine(folder, "check"), Secure("pw"))
        Assert.Equal(original, File.ReadAllBytes(Path.Combine(folder, "check")))
    End Sub

    <Fact>
    Public Sub ShowingAndRunningInBackgroundKeepTheLoadedRunAndItsChoices()
        Dim folder As String = NewFolder()
        WriteRandomFile(Path.Combine(folder, "a.txt"), 100)
        Dim form As frmMain = LoadedForm("encrypt", Path.Combine(folder, "a.txt"))
        ' A choice made before Show, which must still be set after Load has been raised twice.
        form.rbnRestart.Checked = True

        ' Mono raises Load on Show and again when ShowInTaskbar re-creates the window.
        form.Show()
        ' Setting ShowInTaskbar after Show re-creates the window; the asserts check that the
        ' repeated Load neither reloads _action nor resets rbnRestart.
        form.ShowInTaskbar = False

        Assert.Equal("encrypt", GetPrivate(form, "_action"))
        Assert.True(form.rbnRestart.Checked)
        form.Close()
    End Sub

    <Fact>
    Public Sub AnExistingTargetIsAnErrorUnlessOverwritingAndCancelTouchesNothing()
        Dim folder As String = NewFolder()
        WriteRandomFile(Path.Combine(folder, "a.txt"), 100)
        ' A 5-byte file already stands where encryptmobile writes its output, a.txt.fbm.
        WriteRandomFile(Path.Combine(folder, "a.txt.fbm"), 5)
        Dim form As frmMain = LoadedForm("encryptmobile", Path.Combine(folder, "a.txt"))
        form.txtPassword.Text = "pw"

        ' First pass with overwriting off: the existing target is reported as the first error row.
        Run(form, "EncryptFiles")
        Assert.Equal("The target file already exists and overwriting is not enabled.", form.lvwErrors.Items(0).SubItems(1).Text)
        ' With _cancel set, EncryptFiles must write nothing even though overwriting is now on; the
        ' target still being 5 bytes proves it.
        SetPrivate(form, "_cancel", True)
        form.chkOverwriteExisting.Checked = True
        Run(form, "EncryptFiles")
        Assert.Equal(5, New FileInfo(Path.Combine(folder, "a.txt.fbm")).Length)
        SetPrivate(form, "_cancel", False)
        ' Cancel cleared and overwriting on: the target is replaced by output longer than the
        ' 100-byte source, so it can no longer be the 5-byte file.
        Run(form, "EncryptFiles")
        Assert.True(New FileInfo(Path.Combine(folder, "a.txt.fbm")).Length > 100)

        ' Closing the window while a run goes on only asks to cancel it.
        form.btnCancel.Text = "Cancel"
        ' The user closes the window and the confirm message is answered Yes; the handler must
        ' then keep the window open through closing.Cancel and only set _cancel.
        Dim closing As New FormClosingEventArgs(CloseReason.UserClosing, False)
        WhenShown(AddressOf IsMessageBox, Sub(f) f.DialogResult = DialogResult.Yes)
        CallPrivate(form, "frmMain_FormClosing", form, closing)
        Assert.True(closing.Cancel)
        Assert.True(CBool(GetPrivate(form, "_cancel")))
    End Sub

    <Fact>
    Public Sub DecryptAsksForTheRightPasswordAndDecryptsBothKinds()
        Dim folder As String = NewFolder()
        Dim doc As Byte() = WriteRandomFile(Path.Combine(folder, "x", "report.doc"), 70000)
        Dim txt As Byte() = WriteRandomFile(Path.Combine(folder, "x", "notes.txt"), 50)
        Dim crypto As New TormeRix.com_Utilities.Crypto
        ' Two kinds under the same password: .fbx from EncryptFile with a SecureString, .fbm from
        ' EncryptFileMobile with a plain string.
        crypto.EncryptFile(Path.Combine(folder, "x", "report.doc"), Path.Combine(folder, "x", "report.doc.fbx"), Secure("right"))
        crypto.EncryptFileMobile(Path.Combine(folder, "x", "notes.txt"), Path.Combine(folder, "x", "notes.txt.fbm"), "right")
        ' The sources are deleted so that the files compared below can only have come from
        ' decryption.
        File.Delete(Path.Combine(folder, "x", "report.doc"))
        File.Delete(Path.Combine(folder, "x", "notes.txt"))
        Dim form As frmMain = LoadedForm("decrypt", Path.Combine(folder, "x"))
        ' The typed password is wrong, so the run must ask again through frmPassword; the watcher
        ' types right there and presses OK.
        form.txtPassword.Text = "wrong"
        Dim asked As Boolean = False

        WhenShown(Function(f) TypeOf f Is frmPassword, Sub(f)
                                                          asked = True
                                                          CType(f, frmPassword).txtPassword.Text = "right"
                                                          CType(f, frmPassword).btnOK.PerformClick()
                                                      End Sub)
        RunAll(form)

        Assert.True(asked)
        ' The OK button stays disabled once the run has finished.
        Assert.False(form.btnOK.Enabled)
        Assert.Empty(form.lvwErrors.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))
        Assert.Equal(doc, File.ReadAllBytes(Path.Combine(folder, "x", "report.doc")))
        Assert.Equal(txt, File.ReadAllBytes(Path.Combine(folder, "x", "notes.txt")))
    End Sub

    <Fact>
    Public Sub DeleteRemovesWholeFolders()
        Dim folder As String = NewFolder()
        ' A nested subfolder holding a file, so gone disappears only if everything under it is
        ' removed as well.
        WriteRandomFile(Path.Combine(folder, "gone", "sub", "a.bin"), 4000)
        WriteRandomFile(Path.Combine(folder, "gone", "b.bin"), 10)
        Dim form As frmMain = LoadedForm("delete", Path.Combine(folder, "gone"))

        RunAll(form)

        Assert.Empty(form.lvwErrors.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))
        ' Nothing is left in the test folder, the gone folder included.
        Assert.Empty(Directory.GetFileSystemEntries(folder))
    End Sub

    <Fact>
    Public Sub HiddenFilesAreListedOnlyWhenIncluded()
        Dim folder As String = NewFolder()
        WriteRandomFile(Path.Combine(folder, "d", "shown.txt"), 1)
        ' A name starting with a dot, which the test expects to be treated as hidden.
        WriteRandomFile(Path.Combine(folder, "d", ".hidden"), 1)
        Dim form As frmMain = LoadedForm("encrypt", Path.Combine(folder, "d"))

        Assert.Equal(1, form.tvwFiles.Nodes(0).Nodes.Count)
        ' _canLoad is set first so that ticking the box reloads the tree; the child count rising
        ' from 1 to 2 shows the reload picked up .hidden.
        SetPrivate(form, "_canLoad", True)
        form.chkIncludeHiddenAndSystemFiles.Checked = True
        Assert.Equal(2, form.tvwFiles.Nodes(0).Nodes.Count)
    End Sub

End Class

Public Class SelfDecryptorTests

    <Fact>
    Public Sub TheStubDecryptsTheFbxAppendedAtItsEnd()
        ' The stub executable is expected beside the test assembly.
        Dim stub As String = Path.Combine(Path.GetDirectoryName(GetType(SelfDecryptorTests).Assembly.Location), "FileBarricader 2007 Self Decryptor.exe")
        Dim folder As String = NewFolder()
        Dim original As Byte() = WriteRandomFile(Path.Combine(folder, "report.doc"), 3000)
        Call New TormeRix.com_Utilities.Crypto().EncryptFile(Path.Combine(folder, "report.doc"), Path.Combine(folder, "report.doc.fbx"), Secure("pw"))
        ' A self decryptor is the stub executable with the whole .fbx appended at its end.
        File.Copy(stub, Path.Combine(folder, "report.doc.exe"))
        Using exe As New FileStream(Path.Combine(folder, "report.doc.exe"), FileMode.Append)
            Dim fbx As Byte() = File.ReadAllBytes(Path.Combine(folder, "report.doc.fbx"))
            exe.Write(fbx, 0, fbx.Length)
        End Using

        ' The self decryptor's own Crypto reads the .exe, finds the .fbx after the stub's bytes,
        ' and must give back the original 3000 bytes.
        Call New FileBarricader_2007_Self_Decryptor.Crypto().DecryptFile(Path.Combine(folder, "report.doc.exe"), Path.Combine(folder, "out.doc"), Secure("pw"))

        ' Pins the stub at 196608 bytes; the expected .exe sizes in the shell extension test are
        ' this plus the appended file's length.
        Assert.Equal(196608, New FileInfo(stub).Length)
        Assert.Equal(original, File.ReadAllBytes(Path.Combine(folder, "out.doc")))
    End Sub

End Class

Public Class ShellExtensionTests

    <Fact>
    Public Sub RegisteringWritesTheIconHandlerForBothFileTypesAndUnregisteringRemovesIt()
        ' Values are read between registering and unregistering, and the asserts come last, so a
        ' failed assert does not leave the keys behind.
        Common.RegisterExtension(GetType(IconHandlerFB2007FBXFile), "IconHandler")
        Dim fbx As Object = Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\FBXFile\shellex\IconHandler", "", Nothing)
        Dim fbm As Object = Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\FBMFile\shellex\IconHandler", "", Nothing)
        Common.UnregisterExtension(GetType(IconHandlerFB2007FBXFile), "IconHandler")

        Assert.Equal("{FB24D576-F37E-4533-9FF6-6D622FD071AC}", fbx)
        Assert.Equal(fbx, fbm)
        ' Unregistering removes the key itself, not only its default value.
        Assert.Null(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("FBXFile\shellex\IconHandler"))
    End Sub

    <Fact>
    Public Sub TheIconHandlerDrawsLargeAndSmallIconsForAnEncryptedFile()
        Dim reg As New TormeRix.com_Utilities.Registry("FileBarricader™ 2007")
        Dim installed As Object = reg.ReadSystemRegValue(reg.AppRegKey & "\Settings", "Executable")
        ' The handler relies on Settings\Executable in the machine registry; if no install wrote
        ' it, it is pointed at the frmMain assembly and removed afterwards only in that case.
        If installed Is Nothing Then reg.WriteSystemRegValue(reg.AppRegKey & "\Settings", "Executable", GetType(frmMain).Assembly.Location)
        Dim handler As New IconHandlerFB2007FBXFile
        Dim large, small As IntPtr

        ' Load gives the handler its path first; the file need not exist.
        CType(handler, IPersistFile).Load("/nowhere/report.docx.fbx", 0)
        ' The low word asks for the large size and the high word for the small one, so 16 * 65536
        ' + 32 requests a 32-pixel and a 16-pixel icon.
        CType(handler, IExtractIconW).Extract("/nowhere/report.docx.fbx", 0, large, small, 16 * 65536 + 32)
        If installed Is Nothing Then reg.DeleteSystemRegValue(reg.AppRegKey & "\Settings", "Executable")

        Assert.Equal(32, Icon.FromHandle(large).Width)
        Assert.Equal(16, Icon.FromHandle(small).ToBitmap().Height)
    End Sub

    <Fact>
    Public Sub ASelfDecryptorIsMadeBesideTheFileEvenInAFolderNamedLikeIt()
        ' The folder's own name ends in .fbx, so only the file's extension may be swapped when
        ' naming the .exe beside it.
        Dim folder As String = Path.Combine(NewFolder(), "old.fbx")
        WriteRandomFile(Path.Combine(folder, "report.doc.fbx"), 1000)
        Dim reg As New TormeRix.com_Utilities.Registry("FileBarricader™ 2007")
        Dim installed As Object = reg.ReadSystemRegValue(reg.AppRegKey & "\Settings", "Self Decryptor")
        If installed Is Nothing Then reg.WriteSystemRegValue(reg.AppRegKey & "\Settings", "Self Decryptor", Path.Combine(Path.GetDirectoryName(GetType(frmMain).Assembly.Location), "FileBarricader 2007 Self Decryptor.exe"))

        ' Keeps the original, then closes the completion message.
        WhenShown(AddressOf IsMessageBox, Sub(f)
                                              ' No to the keep-or-delete question keeps the .fbx;
                                              ' the next watcher is armed only then and skips f,
                                              ' so it waits for the following message.
                                              f.DialogResult = DialogResult.No
                                              WhenShown(Function(g) IsMessageBox(g) AndAlso g IsNot f, Sub(g) g.Close())
                                          End Sub)
        Using form As New frmCreateSelfDecryptor(Path.Combine(folder, "report.doc.fbx"))
            ' Show runs the whole creation, and the chained watchers answer its messages.
            form.Show()
        End Using
        ' A file with no extension whose .exe is already there: overwrites it, keeps the original.
        WriteRandomFile(Path.Combine(folder, "report"), 500)
        WhenShown(AddressOf IsMessageBox, Sub(f)
                                              ' Three messages in turn: Yes to overwriting
                                              ' report.exe, No to deleting the original, then the
                                              ' completion box is closed; each watcher skips the
                                              ' previous box, which may still be listed in
                                              ' OpenForms.
                                              f.DialogResult = DialogResult.Yes
                                              WhenShown(Function(g) IsMessageBox(g) AndAlso g IsNot f, Sub(g)
                                                                                                           g.DialogResult = DialogResult.No
                                                                                                           WhenShown(Function(h) IsMessageBox(h) AndAlso h IsNot g, Sub(h) h.Close())
                                                                                                       End Sub)
                                          End Sub)
        Using form As New frmCreateSelfDecryptor(Path.Combine(folder, "report"))
            ' report.exe is put in place after the form is built and before Show, so the overwrite
            ' question is asked.
            File.Copy(Path.Combine(folder, "report.doc.exe"), Path.Combine(folder, "report.exe"))
            form.Show()
        End Using
        If installed Is Nothing Then reg.DeleteSystemRegValue(reg.AppRegKey & "\Settings", "Self Decryptor")

        ' Each .exe is the stub plus its source: 1000 bytes for report.doc.fbx, and 500 for
        ' report, whose .exe replaced the copied 1000-byte one.
        Assert.Equal(196608 + 1000, New FileInfo(Path.Combine(folder, "report.doc.exe")).Length)
        Assert.True(File.Exists(Path.Combine(folder, "report.doc.fbx")))
        Assert.Equal(196608 + 500, New FileInfo(Path.Combine(folder, "report.exe")).Length)
    End Sub

End Class

Public Class InstallerTests

    <Fact>
    Public Sub InstallWritesTheSettingsAndShellKeysAndUninstallRemovesThem()
        Dim reg As New TormeRix.com_Utilities.Registry("FileBarricader™ 2007")
        Dim iconHandler As String = "HKEY_CLASSES_ROOT\FBMFile\shellex\IconHandler"

        WhenShown(AddressOf IsMessageBox, Sub(f) f.DialogResult = DialogResult.No)
        ' The values are captured before uninstall so that the asserts can run after the cleanup.
        FileBarricader_2007_Custom_Actions.Main.Main(New String() {"install"})
        Dim executable As Object = reg.ReadSystemRegValue(reg.AppRegKey & "\Settings", "Executable")
        Dim handler As Object = Microsoft.Win32.Registry.GetValue(iconHandler, "", Nothing)
        ' The uninstall message is closed rather than answered.
        WhenShown(AddressOf IsMessageBox, Sub(f) f.Close())
        FileBarricader_2007_Custom_Actions.Main.Main(New String() {"uninstall"})

        Assert.EndsWith("FileBarricader 2007.exe", CStr(executable))
        Assert.Equal("{FB24D576-F37E-4533-9FF6-6D622FD071AC}", handler)
        Assert.Null(reg.ReadSystemRegValue(reg.AppRegKey & "\Settings", "Executable"))
        Assert.Null(Microsoft.Win32.Registry.GetValue(iconHandler, "", Nothing))
    End Sub

    <Fact>
    Public Sub AMissingOrSecondArgumentIsRefused()
        ' Nothing at all must raise ArgumentNullException, and two arguments raise
        ' ArgumentException even though both words are known.
        Assert.Throws(Of ArgumentNullException)(Sub() FileBarricader_2007_Custom_Actions.Main.Main(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() FileBarricader_2007_Custom_Actions.Main.Main(New String() {"install", "uninstall"}))
    End Sub

End Class
