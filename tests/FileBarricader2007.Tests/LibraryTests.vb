Imports TormeRix.com_Utilities

Public Class CryptoTests

    <Fact>
    Public Sub EncryptThenDecryptGivesTheOriginalBack()
        Dim folder As String = NewFolder()
        Dim original As Byte() = WriteRandomFile(Path.Combine(folder, "report.doc"), 600000)
        Dim crypto As New Crypto

        crypto.EncryptFile(Path.Combine(folder, "report.doc"), Path.Combine(folder, "report.doc.fbx"), Secure("pass word"))
        crypto.DecryptFile(Path.Combine(folder, "report.doc.fbx"), Path.Combine(folder, "copy.doc"), Secure("pass word"))

        Assert.NotEqual(original, File.ReadAllBytes(Path.Combine(folder, "report.doc.fbx")).Skip(256).Take(100).ToArray())
        Assert.Equal(original, File.ReadAllBytes(Path.Combine(folder, "copy.doc")))
        ' Round-tripping non-ASCII text checks that the characters survive encryption and the
        ' Base64 form.
        Assert.Equal("Grüße, €", crypto.DecryptStringFromBase64String(crypto.EncryptStringToBase64String("Grüße, €", Secure("pw")), Secure("pw")))
        Assert.Throws(Of ArgumentException)(Sub() crypto.EncryptFile(Path.Combine(folder, "report.doc"), Path.Combine(folder, "aes.fbx"), Secure("pw"), Security.Cryptography.Aes.Create()))
        Assert.False(File.Exists(Path.Combine(folder, "aes.fbx")))
    End Sub

    <Fact>
    Public Sub CompressThenDecompressGivesTheOriginalBack()
        Dim folder As String = NewFolder()
        File.WriteAllBytes(Path.Combine(folder, "zeros.bin"), New Byte(3 * 1024 * 1024 - 1) {})
        Dim crypto As New Crypto

        crypto.CompressFile(Path.Combine(folder, "zeros.bin"), Path.Combine(folder, "zeros.gz"))
        crypto.DecompressFile(Path.Combine(folder, "zeros.gz"), Path.Combine(folder, "copy.bin"))

        Assert.Equal(3 * 1024 * 1024, New FileInfo(Path.Combine(folder, "copy.bin")).Length)
    End Sub

    <Fact>
    Public Sub MobileFilesRoundTripAndAWrongPasswordIsRefusedWithItsMessage()
        Dim folder As String = NewFolder()
        Dim original As Byte() = WriteRandomFile(Path.Combine(folder, "a.txt"), 1000)
        Dim crypto As New Crypto

        ' The mobile variants take the password as a plain String rather than the SecureString
        ' built by Secure.
        crypto.EncryptFileMobile(Path.Combine(folder, "a.txt"), Path.Combine(folder, "a.txt.fbm"), "secret")
        Dim wrong As Exception = Record.Exception(Sub() crypto.DecryptFileMobile(Path.Combine(folder, "a.txt.fbm"), Path.Combine(folder, "out.txt"), "Secret"))
        crypto.DecryptFileMobile(Path.Combine(folder, "a.txt.fbm"), Path.Combine(folder, "right.txt"), "secret")

        Assert.Equal("The password specified is invalid.", wrong.Message)
        Assert.False(File.Exists(Path.Combine(folder, "out.txt")))
        Assert.Equal(original, File.ReadAllBytes(Path.Combine(folder, "right.txt")))
        crypto.EncryptFileMobile(Path.Combine(folder, "a.txt"), Path.Combine(folder, "b.txt.fbm"), "naïve")
        ' A password that differs only in its accented character is expected to end in
        ' ArgumentException, not the invalid-password message.
        Assert.Throws(Of ArgumentException)(Sub() crypto.DecryptFileMobile(Path.Combine(folder, "b.txt.fbm"), Path.Combine(folder, "b.txt"), "naîve"))
    End Sub

    <Fact>
    Public Sub ProgressStaysWithinAHundredAndCancelRemovesThePartialOutput()
        Dim folder As String = NewFolder()
        WriteRandomFile(Path.Combine(folder, "big.bin"), 1024 * 1024)
        Dim crypto As New Crypto
        Dim percentages As New List(Of Double)

        AddHandler crypto.CryptoProgress, Sub(sender As Object, e As CryptoEventArgs)
                                              percentages.Add(e.PercentageDone)
                                              Assert.True(e.TimeLeft >= TimeSpan.Zero)
                                          End Sub
        crypto.EncryptFile(Path.Combine(folder, "big.bin"), Path.Combine(folder, "big.bin.fbx"), Secure("x"))
        Assert.Equal(100.0, percentages.Last())
        Assert.True(percentages.All(Function(p) p >= 0 AndAlso p <= 100))

        Dim cancelling As New Crypto
        ' Cancel is set on the first report, so the encryption stops and its partial output file
        ' is removed.
        AddHandler cancelling.CryptoProgress, Sub(sender As Object, e As CryptoEventArgs) e.Cancel = True
        cancelling.EncryptFile(Path.Combine(folder, "big.bin"), Path.Combine(folder, "cancelled.fbx"), Secure("x"))
        Assert.False(File.Exists(Path.Combine(folder, "cancelled.fbx")))
    End Sub

    <Fact>
    Public Sub SecureDeletionRemovesFilesAndOnlyEmptyFolders()
        Dim folder As String = NewFolder()
        WriteRandomFile(Path.Combine(folder, "sub", "a.txt"), 300000)
        Dim crypto As New Crypto

        Dim notEmpty As Exception = Record.Exception(Sub() crypto.DeleteFromDisk(Path.Combine(folder, "sub")))
        ' OverwriteFile also removes the file: the folder is empty afterwards, so DeleteFromDisk
        ' can then remove it.
        crypto.OverwriteFile(Path.Combine(folder, "sub", "a.txt"))
        Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(folder, "sub")))
        crypto.DeleteFromDisk(Path.Combine(folder, "sub"))

        Assert.Equal("The folder still contains files and/or sub-folders.", notEmpty.Message)
        Assert.Empty(Directory.GetFileSystemEntries(folder))
    End Sub

End Class

Public Class UtilitiesTests

    <Fact>
    Public Sub RegistryValueNamesAreEmptyForAMissingKeyAndListWrittenValues()
        ' A GUID in the application name gives each run its own registry key, so values from other
        ' runs cannot interfere.
        Dim reg As New Registry("FileBarricader tests " & Guid.NewGuid().ToString("N"))

        ' A key that does not exist yields an empty list of value names.
        Assert.Empty(reg.GetUserRegKeyValueNames(reg.AppRegKey & "\Items"))
        ' Value names may contain slashes and spaces, which lets full paths serve as value names.
        reg.WriteUserRegValue(reg.AppRegKey & "\Items", "/tmp/a b.txt", "")
        Assert.Equal(New String() {"/tmp/a b.txt"}, reg.GetUserRegKeyValueNames(reg.AppRegKey & "\Items"))
        ' Deleting the application key removes the Items subkey too, so the read afterwards
        ' returns Nothing.
        reg.DeleteUserRegKey(reg.AppRegKey)
        Assert.Null(reg.ReadUserRegValue(reg.AppRegKey & "\Items", "/tmp/a b.txt"))
    End Sub

    <Fact>
    Public Sub FormSettingsKeepPositionSizeAndOnlyWhenAskedTheCheckBoxes()
        Dim appName As String = "FileBarricader tests " & Guid.NewGuid().ToString("N")
        Dim saved As New Form With {.Name = "frmTest", .Location = New Point(40, 50), .Size = New Size(300, 200)}
        Dim box As New CheckBox With {.Name = "chkOption", .Checked = True}
        saved.Controls.Add(New GroupBox With {.Name = "grp"})
        ' The saved check box sits inside a group box, while the loading forms hold it at the top
        ' level. Matching is by Name alone, so it is still found.
        saved.Controls(0).Controls.Add(box)
        Dim utils As New Utilities

        utils.SaveFormSettings(appName, saved, True)
        Dim withControls As New Form With {.Name = "frmTest"}
        withControls.Controls.Add(New CheckBox With {.Name = "chkOption"})
        Dim positionOnly As New Form With {.Name = "frmTest"}
        positionOnly.Controls.Add(New CheckBox With {.Name = "chkOption"})
        utils.LoadFormSettings(appName, withControls, True)
        ' Both forms read the same key. Only the form loaded with includeControls True gets the
        ' saved check box state back.
        utils.LoadFormSettings(appName, positionOnly, False)

        Assert.Equal(New Point(40, 50), withControls.Location)
        Assert.Equal(New Size(300, 200), positionOnly.Size)
        Assert.True(CType(withControls.Controls(0), CheckBox).Checked)
        Assert.False(CType(positionOnly.Controls(0), CheckBox).Checked)
        ' Both Registry instances are built from the same appName, so they point at the same
        ' AppRegKey, which is deleted here.
        Call New Registry(appName).DeleteUserRegKey(New Registry(appName).AppRegKey)
    End Sub

    <Fact>
    Public Sub IconsComeAtTheAskedSizeEvenForAMissingFileAndShareAnIndexByExtension()
        Dim icons As New FileIcons
        Dim tree As New TreeView

        icons.SetTreeViewImageList(tree.Handle, False)
        ' The file does not exist, so its icon comes from the extension. ".docx" and ".DOCX" are
        ' expected to share one image index.
        Dim first As Integer = icons.GetAssociatedFileIconIndex("/nowhere/report.docx", False)
        Dim second As Integer = icons.GetAssociatedFileIconIndex("/nowhere/other.DOCX", False)
        Dim folder As Integer = icons.GetAssociatedFolderIconIndex("/tmp", False)

        Assert.Equal(first, second)
        Assert.NotEqual(first, folder)
        ' The indexes refer to the image list that SetTreeViewImageList attached to the tree view,
        ' so it must hold more images than the largest index.
        Assert.True(tree.ImageList.Images.Count > Math.Max(first, folder))
        ' True asks for the 32-pixel icon and False for the 16-pixel one.
        Assert.Equal(32, icons.GetAssociatedFileIconAsIcon("/nowhere/report.docx", True).Width)
        Assert.Equal(16, icons.GetAssociatedFolderIconAsIcon("/tmp", False).Height)
    End Sub

    <Fact>
    Public Sub ShutdownPassesExitWindowsExFlags()
        Dim log As String = Path.Combine(NewFolder(), "exitwindows.log")
        Environment.SetEnvironmentVariable("FB_EXITWINDOWS_LOG", log)
        Dim shutdown As New Shutdown

        ' The expected flags follow from the enum: ShutdownForced = 1 Or 4 = 5, RESTART = 2, and
        ' EWX_LOGOFF Or EWX_FORCE = 0 Or 4 = 4. ShutdownWindows passes 0 as the reason every time.
        shutdown.ShutdownWindows(Shutdown.EWX.ShutdownForced)
        shutdown.ShutdownWindows(Shutdown.EWX.RESTART)
        shutdown.ShutdownWindows(Shutdown.EWX.EWX_LOGOFF Or Shutdown.EWX.EWX_FORCE)
        ' The variable is cleared so that later calls in other tests write to no log.
        Environment.SetEnvironmentVariable("FB_EXITWINDOWS_LOG", Nothing)

        Assert.Equal(New String() {"ExitWindowsEx flags=5 reason=0", "ExitWindowsEx flags=2 reason=0", "ExitWindowsEx flags=4 reason=0"}, File.ReadAllLines(log))
    End Sub

End Class
