''' <summary>
''' Runs one secure-delete, free-space wipe, encrypt or decrypt job, chosen by the first
''' command-line argument, over paths stored as value names under the user's "Items" registry key.
''' Load reads the action and builds a tree from those paths with LoadItems and LoadChildren, or
''' LoadDrives for free-space wiping; from then on txt_TextChanged decides when OK is enabled. OK
''' passes each top-level node to the recursive routine for the action, which hands every file,
''' folder or drive to a new Crypto instance and records failures through AddError. The Crypto
''' progress event drives both progress bars from the shared counters _totalBytesDone,
''' _totalFileLength and _startTime, and turns the _cancel flag set by Cancel into a request to
''' stop. The Cancel button's caption being "Cancel" marks a run in progress, both for that button
''' and for FormClosing.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Lets Load start CheckForUpdate with BeginInvoke, so the web call runs on a thread-pool
    ''' thread and does not hold up the window.
    ''' </summary>
    Private Delegate Sub UpdateDelegate()

    ''' <summary>
    ''' Action word from the command line. It stays Nothing until Load reads it, and both Load and
    ''' tabMain_SelectedIndexChanged use that as their "not loaded yet" test. "shelldecrypt" is
    ''' rewritten to "decrypt".
    ''' </summary>
    Private _action As String
    ''' <summary>
    ''' The icon fields are read from the program folder in Load before the first heading update,
    ''' because tabMain_SelectedIndexChanged calls ToBitmap on them.
    ''' </summary>
    Private _deleteIcon As Icon
    Private _encryptIcon As Icon
    Private _decryptIcon As Icon
    Private _filesIcon As Icon
    Private _processIcon As Icon
    Private _infoIcon As Icon
    ''' <summary>
    ''' Folder and file counts are only used in the "loading done" status line. LoadItems sets them
    ''' back to zero before each rebuild.
    ''' </summary>
    Private _folderCount As Integer
    Private _fileCount As Integer
    ''' <summary>
    ''' Bytes reported so far by CryptoProgress across every item of the run. It is the numerator of
    ''' the total progress and of BytesPerSecond.
    ''' </summary>
    Private _totalBytesDone As Long
    ''' <summary>
    ''' Sum of the lengths of the listed files. btnOK_Click multiplies it to get the expected byte
    ''' count for the whole run.
    ''' </summary>
    Private _totalFileLength As Long
    ''' <summary>
    ''' Becomes True only at the end of Load, so a check-box change made while settings are restored
    ''' does not rebuild the tree.
    ''' </summary>
    Private _canLoad As Boolean
    ''' <summary>
    ''' True while a tree is being built. It keeps OK disabled, and it makes the Close button also
    ''' exit the application.
    ''' </summary>
    Private _loading As Boolean
    ''' <summary>
    ''' Set only by a confirmed Cancel. The processing loops check it between items, and the
    ''' progress handler passes it to Crypto through e.Cancel.
    ''' </summary>
    Private _cancel As Boolean
    ''' <summary>
    ''' Set when OK is clicked and used as the start of the BytesPerSecond average.
    ''' </summary>
    Private _startTime As Date


    ''' <summary>
    ''' Runs on a thread-pool thread. It sends the product name and version to the update web
    ''' service, treats a Nothing or empty reply as "no update", and otherwise offers to open the
    ''' returned relative path under the product site. The empty Catch means any network or service
    ''' failure ends silently.
    ''' </summary>
    Private Sub CheckForUpdate()

        Try
            Dim updateURL As String
            Dim oUpdate As TormeRixWebService.TormeRixWebService

            'Check for update.
            oUpdate = New FileBarricader_2007.TormeRixWebService.TormeRixWebService
            updateURL = oUpdate.CheckVersion(Application.ProductName, Application.ProductVersion)
            oUpdate.Dispose()

            If updateURL Is Nothing OrElse updateURL = "" Then
                Exit Sub
            End If

            'Ask if user wants the update.
            If MessageBox.Show("There is an updated version of FileBarricader™ 2007 available. Would you like to download it now?", "FileBarricader™ 2007", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                'Launch update URL.
                Process.Start("http://www.tormerix.com/" & updateURL)
            End If
        Catch

        End Try
    End Sub

    Private Sub lblURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblURL.Click
        Process.Start("http://www.tormerix.com")
    End Sub

    ''' <summary>
    ''' Decides whether OK is enabled. The loaders also call it with Nothing arguments just to
    ''' recompute. Delete and freespace need no password, decrypt needs only a non-empty password
    ''' because its confirm box is hidden, and encrypt needs two equal non-empty entries: "abc" with
    ''' "abd" leaves OK disabled.
    ''' </summary>
    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged, txtConfirmPassword.TextChanged
        If _loading = True Then
            btnOK.Enabled = False
            Exit Sub
        End If

        If _action = "delete" OrElse _action = "freespace" Then
            btnOK.Enabled = True
        ElseIf _action = "decrypt" AndAlso txtPassword.Text <> "" Then
            btnOK.Enabled = True
        ElseIf txtPassword.Text = "" OrElse txtConfirmPassword.Text = "" Then
            btnOK.Enabled = False
        Else
            If txtPassword.Text = txtConfirmPassword.Text Then
                btnOK.Enabled = True                'Passwords match.
            Else
                btnOK.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The same button either cancels or closes. While a run is in progress it only sets _cancel
    ''' after confirmation, and the work stops at the next progress event or item check. Otherwise
    ''' it closes the form.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If btnCancel.Text = "Cancel" Then
            If MessageBox.Show(Me, "Are you sure you want to cancel?", "Cancel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                _cancel = True
            End If
        Else
            Me.Close()
            ' Loading pumps messages through DoEvents, so this click can arrive in the middle of
            ' building the tree. In that case the application is also told to exit.
            If _loading Then
                Application.Exit()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stops the window from closing during a run and sends the request through the Cancel prompt
    ''' instead. An allowed close removes the Items key.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim oRegistry As TormeRix.com_Utilities.Registry

        ' While processing runs the window stays open; closing it asks to cancel, as Cancel does.
        If btnCancel.Text = "Cancel" Then
            e.Cancel = True
            btnCancel_Click(btnCancel, EventArgs.Empty)
            Exit Sub
        End If

        ' After this, paths listed in this session are not read again by LoadItems or LoadDrives
        ' in a later launch.
        oRegistry = New TormeRix.com_Utilities.Registry(Application.ProductName)
        oRegistry.DeleteUserRegKey(oRegistry.AppRegKey & "\Items")
        oRegistry.Dispose()

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim updateFunction As UpdateDelegate

        ' Mono raises Load again each time ShowInTaskbar re-creates the window; only the first one loads.
        If _action IsNot Nothing Then Exit Sub

        'Add the after select event handler.
        AddHandler Me.tvwFiles.AfterSelect, AddressOf Me.tvwFiles_AfterSelect

        'Check for update.
        updateFunction = New UpdateDelegate(AddressOf CheckForUpdate)
        ' The result is never awaited. The update prompt, if one comes, appears independently of
        ' the form.
        updateFunction.BeginInvoke(Nothing, Nothing)

        ' Index 0 holds the program path, so a length of 1 means no action word was given.
        If Environment.GetCommandLineArgs.Length = 1 Then
            MessageBox.Show(Me, "To use FileBarricader™ 2007, right click a file or folder in Windows Explorer and select an option from the 'FileBarricader™ 2007' menu option.", "FileBarricader™ 2007", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Application.Exit()
            Exit Sub
        End If

        _action = Environment.GetCommandLineArgs(1)

        If _action = "delete" Then
            Me.grpSecurity.Enabled = False
            Me.chkDeleteFiles.Enabled = False
            Me.chkOverwriteExisting.Enabled = False
        End If

        If _action = "freespace" Then
            Me.grpSecurity.Enabled = False
            Me.chkDeleteFiles.Enabled = False
            Me.chkOverwriteExisting.Enabled = False
            Me.chkIncludeHiddenAndSystemFiles.Enabled = False
        End If

        ' This action gets its single path as the second argument instead of through the registry.
        ' The Items key is cleared and that path is written as its only value name, so LoadItems
        ' then finds it the same way as for any other action.
        If _action = "shelldecrypt" Then
            _action = "decrypt"

            Dim oRegistry As TormeRix.com_Utilities.Registry

            oRegistry = New TormeRix.com_Utilities.Registry(Application.ProductName)
            oRegistry.DeleteUserRegKey(oRegistry.AppRegKey & "\Items")
            oRegistry.WriteUserRegValue(oRegistry.AppRegKey & "\Items", Environment.GetCommandLineArgs(2), "")
            oRegistry.Dispose()
        End If

        ' Decrypt uses one password, which matches the decrypt branch of txt_TextChanged that
        ' ignores the confirm box.
        If _action = "decrypt" Then
            Me.txtConfirmPassword.Visible = False
            Me.lblConfirmPassword.Visible = False
        End If

        'Load the icons.
        _deleteIcon = New Icon(Application.StartupPath & "\Delete.ico")
        _encryptIcon = New Icon(Application.StartupPath & "\Encrypt.ico")
        _decryptIcon = New Icon(Application.StartupPath & "\Decrypt.ico")
        _filesIcon = New Icon(Application.StartupPath & "\Files.ico")
        _processIcon = New Icon(Application.StartupPath & "\Process.ico")
        _infoIcon = New Icon(Application.StartupPath & "\Info.ico")

        ' Icons and _action are both set by now, so this fills the heading for whichever tab is
        ' selected.
        Me.tabMain_SelectedIndexChanged(Nothing, Nothing)

        'Load settings.
        Dim oUtilities As TormeRix.com_Utilities.Utilities

        oUtilities = New TormeRix.com_Utilities.Utilities
        ' Any change this makes to the hidden/system check box does not rebuild the tree yet,
        ' because _canLoad is still False.
        oUtilities.LoadFormSettings(Application.ProductName, Me, True)
        oUtilities.Dispose()

        _windowState = Me.WindowState

        ' Runs after settings are restored, so every launch starts with "continue" chosen,
        ' whatever choice was saved last time.
        Me.rbnShutdown.Checked = False
        Me.rbnRestart.Checked = False
        Me.rbnLogOff.Checked = False
        Me.rbnContinue.Checked = True

        Me.txtPassword.Focus()
        ' These two actions need no password, so focus goes straight to OK.
        If _action = "delete" OrElse _action = "freespace" Then
            Me.btnOK.Focus()
        End If

        Dim oIcons As TormeRix.com_Utilities.FileIcons

        oIcons = New TormeRix.com_Utilities.FileIcons
        ' The icon indexes that FileIcons returns later are set as ImageIndex on tree nodes and
        ' error rows of these two controls.
        oIcons.SetTreeViewImageList(Me.tvwFiles.Handle, False)
        oIcons.SetListViewImageList(Me.lvwErrors.Handle, False)
        oIcons.Dispose()

        If _action = "freespace" Then
            LoadDrives()
        Else
            LoadItems()
        End If
        ' Only from here on does the hidden/system check box trigger LoadItems.
        _canLoad = True
    End Sub

    ''' <summary>
    ''' Stores form settings under the product name, for LoadFormSettings to restore at the next
    ''' launch.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Save settings.
        Dim oUtilities As TormeRix.com_Utilities.Utilities

        oUtilities = New TormeRix.com_Utilities.Utilities
        oUtilities.SaveFormSettings(Application.ProductName, Me, True)
        oUtilities.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a flat list of drive nodes, one per Items value name, each tagged with a DriveInfo.
    ''' The file count and total length are not changed here, so on first use the status line
    ''' reports 0 bytes.
    ''' </summary>
    Private Sub LoadDrives()
        ' Setting _loading before recomputing keeps OK disabled for the whole load.
        _loading = True
        txt_TextChanged(Nothing, Nothing)

        Dim oRegistry As TormeRix.com_Utilities.Registry
        Dim oDriveInfo As IO.DriveInfo
        Dim oIcons As TormeRix.com_Utilities.FileIcons
        Dim items() As String

        oRegistry = New TormeRix.com_Utilities.Registry(Application.ProductName)
        items = oRegistry.GetUserRegKeyValueNames(oRegistry.AppRegKey & "\Items")
        oRegistry.Dispose()

        ' Sorted so that nodes appear in alphabetical order.
        Array.Sort(Of String)(items)

        Me.lblFileLoadStatus.Visible = False

        ' A free-space wipe adds nothing to the total counters, so only the per-item progress is
        ' shown.
        Me.pgbTotalProgress.Visible = False
        Me.lblTotalProgress.Visible = False

        'Load the items.
        With Me.tvwFiles
            .BeginUpdate()
            .Nodes.Clear()

            Me.btnOK.Enabled = False

            oIcons = New TormeRix.com_Utilities.FileIcons

            Dim oNode As TreeNode

            For Each sItem As String In items
                'Add drive object.
                oDriveInfo = New IO.DriveInfo(sItem)

                _folderCount += 1
                oNode = .Nodes.Add(sItem)
                oNode.Tag = oDriveInfo
                oNode.ImageIndex = oIcons.GetAssociatedFolderIconIndex(sItem, False)
                oNode.SelectedImageIndex = oNode.ImageIndex
                ' Pumps messages so the window repaints and stays responsive while icons are
                ' looked up.
                Windows.Forms.Application.DoEvents()
            Next

            oIcons.Dispose()

            ' _loading is still True here, so OK stays off. It is really enabled by the call after
            ' _loading is cleared.
            txt_TextChanged(Nothing, Nothing)

            .EndUpdate()

            ' Selecting the first node raises AfterSelect, which Load wired up earlier, and fills
            ' the information panel.
            If .SelectedNode Is Nothing Then
                If .Nodes.Count <> 0 Then
                    .SelectedNode = .Nodes(0)
                End If
            End If
        End With

        'Update status.
        If Me._totalFileLength <= 1024 Then
            Me.lblFileLoadStatus.Text = "File loading done! Folders: " & Me._folderCount.ToString("#,##0") & ". Files: " & Me._fileCount.ToString("#,##0") & ". Total selected file size: " & Me._totalFileLength.ToString("#,##0") & " bytes."
        ElseIf Me._totalFileLength / 1024 <= 1024 Then
            Me.lblFileLoadStatus.Text = "File loading done! Folders: " & Me._folderCount.ToString("#,##0") & ". Files: " & Me._fileCount.ToString("#,##0") & ". Total selected file size: " & (Me._totalFileLength / 1024).ToString("#,##0.00") & " KB."
        ElseIf Me._totalFileLength / 1024 / 1024 <= 1024 Then
            Me.lblFileLoadStatus.Text = "File loading done! Folders: " & Me._folderCount.ToString("#,##0") & ". Files: " & Me._fileCount.ToString("#,##0") & ". Total selected file size: " & (Me._totalFileLength / 1024 / 1024).ToString("#,##0.00") & " MB."
        ElseIf Me._totalFileLength / 1024 / 1024 / 1024 <= 1024 Then
            Me.lblFileLoadStatus.Text = "File loading done! Folders: " & Me._folderCount.ToString("#,##0") & ". Files: " & Me._fileCount.ToString("#,##0") & ". Total selected file size: " & (Me._totalFileLength / 1024 / 1024 / 1024).ToString("#,##0.00") & " GB."
        End If

        _loading = False
        txt_TextChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree from the Items names. A name can be a folder, a file, both or
    ''' neither; folders are added before files, and folders are filled recursively by LoadChildren.
    ''' Counters are reset first because the check box can call this again.
    ''' </summary>
    Private Sub LoadItems()
        _loading = True
        txt_TextChanged(Nothing, Nothing)

        Dim oRegistry As TormeRix.com_Utilities.Registry
        Dim oDirectoryInfo As IO.DirectoryInfo
        Dim oFileInfo As IO.FileInfo
        Dim oIcons As TormeRix.com_Utilities.FileIcons
        Dim items() As String

        oRegistry = New TormeRix.com_Utilities.Registry(Application.ProductName)
        items = oRegistry.GetUserRegKeyValueNames(oRegistry.AppRegKey & "\Items")
        oRegistry.Dispose()

        Array.Sort(Of String)(items)

        Dim oDirectories As New ArrayList
        Dim oFiles As New ArrayList

        For Each sItem As String In items
            If IO.Directory.Exists(sItem) Then
                oDirectories.Add(sItem)
            End If
            If IO.File.Exists(sItem) Then
                oFiles.Add(sItem)
            End If
        Next

        ' Without this reset, a reload would add the same files to the totals a second time.
        _folderCount = 0
        _fileCount = 0
        _totalFileLength = 0

        'Load the items.
        With Me.tvwFiles
            .BeginUpdate()
            .Nodes.Clear()

            ' Disabled during the build, so a click handled through DoEvents cannot start a nested
            ' LoadItems. It is turned back on after the nodes are added.
            Me.chkIncludeHiddenAndSystemFiles.Enabled = False
            Me.btnOK.Enabled = False

            oIcons = New TormeRix.com_Utilities.FileIcons

            Dim oNode As TreeNode

            For Each sItem As String In oDirectories
                Me.lblFileLoadStatus.Text = "Looking in " & sItem
                ' Refresh repaints the label right away, so the folder being scanned is shown
                ' while the loop runs.
                Me.lblFileLoadStatus.Refresh()

                'Add directory object.
                oDirectoryInfo = New IO.DirectoryInfo(sItem)

                ' Unless the box is checked, an item is skipped when the text of its attribute
                ' flags contains "System" or "Hidden". For example, "Hidden, Directory" is left
                ' out together with everything under it.
                If Me.chkIncludeHiddenAndSystemFiles.Checked OrElse ((oDirectoryInfo.Attributes.ToString.IndexOf("System") = -1 AndAlso oDirectoryInfo.Attributes.ToString.IndexOf("system") = -1) AndAlso (oDirectoryInfo.Attributes.ToString.IndexOf("Hidden") = -1 AndAlso oDirectoryInfo.Attributes.ToString.IndexOf("hidden") = -1)) Then
                    _folderCount += 1
                    oNode = .Nodes.Add(sItem)
                    oNode.Tag = oDirectoryInfo
                    oNode.ImageIndex = oIcons.GetAssociatedFolderIconIndex(sItem, False)
                    oNode.SelectedImageIndex = oNode.ImageIndex
                    Windows.Forms.Application.DoEvents()

                    Me.LoadChildren(sItem, oNode)
                End If
            Next

            For Each sItem As String In oFiles
                'Add file object.
                oFileInfo = New IO.FileInfo(sItem)

                If Me.chkIncludeHiddenAndSystemFiles.Checked OrElse ((oFileInfo.Attributes.ToString.IndexOf("System") = -1 AndAlso oFileInfo.Attributes.ToString.IndexOf("system") = -1) AndAlso (oFileInfo.Attributes.ToString.IndexOf("Hidden") = -1 AndAlso oFileInfo.Attributes.ToString.IndexOf("hidden") = -1)) Then

                    ' Delete keeps every file. Decrypt keeps only the .fbx and .fbm extensions,
                    ' and the encrypt actions keep everything else. The comparison is
                    ' case-sensitive, so "a.FBX" counts as not encrypted here.
                    If Me._action <> "delete" Then
                        If Me._action = "decrypt" AndAlso (oFileInfo.Extension = ".fbx" OrElse oFileInfo.Extension = ".fbm") Then
                            'Continue processing.
                        ElseIf (Me._action = "encrypt" OrElse Me._action = "encryptmobile") AndAlso Not (oFileInfo.Extension = ".fbx" OrElse oFileInfo.Extension = ".fbm") Then
                            'Continue processing.
                        Else
                            Continue For
                        End If
                    End If
                    ' Only files count toward the total length. Folders add bytes only through the
                    ' files LoadChildren finds inside them.
                    _fileCount += 1
                    _totalFileLength += oFileInfo.Length

                    oNode = .Nodes.Add(sItem)
                    oNode.Tag = oFileInfo
                    oNode.ImageIndex = oIcons.GetAssociatedFileIconIndex(sItem, False)
                    oNode.SelectedImageIndex = oNode.ImageIndex
                    Windows.Forms.Application.DoEvents()
                End If
            Next

            oIcons.Dispose()

            txt_TextChanged(Nothing, Nothing)

            Me.chkIncludeHiddenAndSystemFiles.Enabled = True
            .EndUpdate()

            If .SelectedNode Is Nothing Then
                If .Nodes.Count <> 0 Then
                    .SelectedNode = .Nodes(0)
                End If
            End If
        End With

        'Update status.
        If Me._totalFileLength <= 1024 Then
            Me.lblFileLoadStatus.Text = "File loading done! Folders: " & Me._folderCount.ToString("#,##0") & ". Files: " & Me._fileCount.ToString("#,##0") & ". Total selected file size: " & Me._totalFileLength.ToString("#,##0") & " bytes."
        ElseIf Me._totalFileLength / 1024 <= 1024 Then
            Me.lblFileLoadStatus.Text = "File loading done! Folders: " & Me._folderCount.ToString("#,##0") & ". Files: " & Me._fileCount.ToString("#,##0") & ". Total selected file size: " & (Me._totalFileLength / 1024).ToString("#,##0.00") & " KB."
        ElseIf Me._totalFileLength / 1024 / 1024 <= 1024 Then
            Me.lblFileLoadStatus.Text = "File loading done! Folders: " & Me._folderCount.ToString("#,##0") & ". Files: " & Me._fileCount.ToString("#,##0") & ". Total selected file size: " & (Me._totalFileLength / 1024 / 1024).ToString("#,##0.00") & " MB."
        ElseIf Me._totalFileLength / 1024 / 1024 / 1024 <= 1024 Then
            Me.lblFileLoadStatus.Text = "File loading done! Folders: " & Me._folderCount.ToString("#,##0") & ". Files: " & Me._fileCount.ToString("#,##0") & ". Total selected file size: " & (Me._totalFileLength / 1024 / 1024 / 1024).ToString("#,##0.00") & " GB."
        End If

        _loading = False
        txt_TextChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Adds the subfolders of path, each followed by its own contents, then the files of path, with
    ''' both lists sorted and filtered by the same attribute and extension rules as LoadItems. Child
    ''' nodes show only the leaf name, while the full path stays in the Tag object that processing
    ''' and AfterSelect use.
    ''' </summary>
    Private Sub LoadChildren(ByVal path As String, ByVal parent As TreeNode)
        Dim oDirectoryInfo As IO.DirectoryInfo
        Dim oIcons As TormeRix.com_Utilities.FileIcons
        Dim oFileInfo As IO.FileInfo
        Dim oItems() As String
        Dim oNode As TreeNode

        oIcons = New TormeRix.com_Utilities.FileIcons

        Try
            ' A folder whose contents cannot be listed ends the scan of that branch here, after
            ' one error row is added.
            oItems = IO.Directory.GetDirectories(path)
        Catch ex As UnauthorizedAccessException
            ' A folder that may not be listed stays in the tree, empty, with its error.
            AddError(New IO.DirectoryInfo(path), ex.Message)
            oIcons.Dispose()
            Exit Sub
        End Try
        Array.Sort(Of String)(oItems)

        For Each sItem As String In oItems
            'Add directory object.
            Me.lblFileLoadStatus.Text = "Looking in " & sItem
            Me.lblFileLoadStatus.Refresh()
            oDirectoryInfo = New IO.DirectoryInfo(sItem)

            If Me.chkIncludeHiddenAndSystemFiles.Checked OrElse ((oDirectoryInfo.Attributes.ToString.IndexOf("System") = -1 AndAlso oDirectoryInfo.Attributes.ToString.IndexOf("system") = -1) AndAlso (oDirectoryInfo.Attributes.ToString.IndexOf("Hidden") = -1 AndAlso oDirectoryInfo.Attributes.ToString.IndexOf("hidden") = -1)) Then
                _folderCount += 1
                oNode = parent.Nodes.Add(oDirectoryInfo.Name)
                oNode.Tag = oDirectoryInfo
                oNode.ImageIndex = oIcons.GetAssociatedFolderIconIndex(sItem, False)
                oNode.SelectedImageIndex = oNode.ImageIndex
                Windows.Forms.Application.DoEvents()

                'Load the children of this node.
                Me.LoadChildren(sItem, oNode)
            End If
        Next

        oItems = IO.Directory.GetFiles(path)
        Array.Sort(Of String)(oItems)

        For Each sItem As String In oItems
            'Add file object.
            oFileInfo = New IO.FileInfo(sItem)

            If Me.chkIncludeHiddenAndSystemFiles.Checked OrElse ((oFileInfo.Attributes.ToString.IndexOf("System") = -1 AndAlso oFileInfo.Attributes.ToString.IndexOf("system") = -1) AndAlso (oFileInfo.Attributes.ToString.IndexOf("Hidden") = -1 AndAlso oFileInfo.Attributes.ToString.IndexOf("hidden") = -1)) Then
                If Me._action <> "delete" Then
                    If Me._action = "decrypt" AndAlso (oFileInfo.Extension = ".fbx" OrElse oFileInfo.Extension = ".fbm") Then
                        'Continue processing.
                    ElseIf (Me._action = "encrypt" OrElse Me._action = "encryptmobile") AndAlso Not (oFileInfo.Extension = ".fbx" OrElse oFileInfo.Extension = ".fbm") Then
                        'Continue processing.
                    Else
                        Continue For
                    End If
                End If
                _fileCount += 1
                _totalFileLength += oFileInfo.Length

                oNode = parent.Nodes.Add(oFileInfo.Name)
                oNode.Tag = oFileInfo
                oNode.ImageIndex = oIcons.GetAssociatedFileIconIndex(sItem, False)
                oNode.SelectedImageIndex = oNode.ImageIndex
                Windows.Forms.Application.DoEvents()
            End If
        Next

        oIcons.Dispose()
    End Sub

    ''' <summary>
    ''' Shows details for the clicked node based on its Tag type. A drive passes its root folder,
    ''' whose FullName matches a logical drive string, so GetInformation takes its drive branch.
    ''' </summary>
    Private Sub tvwFiles_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        If TypeOf e.Node.Tag Is IO.FileInfo Then
            GetInformation(CType(e.Node.Tag, IO.FileInfo))
        ElseIf TypeOf e.Node.Tag Is IO.DirectoryInfo Then
            GetInformation(CType(e.Node.Tag, IO.DirectoryInfo))
        ElseIf TypeOf e.Node.Tag Is IO.DriveInfo Then
            GetInformation(CType(e.Node.Tag, IO.DriveInfo).RootDirectory)
        End If
    End Sub

    ''' <summary>
    ''' Builds a labelled text block, with captions padded to 20 characters to form a column, plus
    ''' an icon, and shows both on the files tab and the progress tab. Processing also calls it for
    ''' the current item. Any exception is reported in a message box instead of being passed on.
    ''' </summary>
    Private Sub GetInformation(ByVal fileSystemInfo As IO.FileSystemInfo)
        Try
            Dim info As String = Nothing
            Dim oIcons As New TormeRix.com_Utilities.FileIcons
            Dim oIcon As System.Drawing.Icon
            Dim oFileInfo As IO.FileInfo
            Dim oDirectoryInfo As IO.DirectoryInfo
            Dim oDriveInfo As IO.DriveInfo

            oIcon = Nothing

            If TypeOf fileSystemInfo Is IO.FileInfo Then
                oFileInfo = CType(fileSystemInfo, IO.FileInfo)
                oIcon = oIcons.GetAssociatedFileIconAsIcon(oFileInfo.FullName, True)

                If oIcon Is Nothing Then
                    oIcon = New Icon(Application.StartupPath & "\Unknown.ico")
                End If

                info &= "File name:".PadRight(20) & oFileInfo.Name.ToString & vbNewLine
                ' Sizes are rounded to two decimals after the same 1024 steps: 1536 bytes shows as
                ' "1.5 KB", and exactly 1024 shows as "1024 bytes".
                If oFileInfo.Length <= 1024 Then
                    info &= "File size:".PadRight(20) & Math.Round(New Decimal(oFileInfo.Length), 2) & " bytes" & vbNewLine
                ElseIf oFileInfo.Length / 1024 <= 1024 Then
                    info &= "File size:".PadRight(20) & Math.Round(oFileInfo.Length / 1024, 2) & " KB" & vbNewLine
                ElseIf oFileInfo.Length / 1024 / 1024 <= 1024 Then
                    info &= "File size:".PadRight(20) & Math.Round(oFileInfo.Length / 1024 / 1024, 2) & " MB" & vbNewLine
                ElseIf oFileInfo.Length / 1024 / 1024 / 1024 <= 1024 Then
                    info &= "File size:".PadRight(20) & Math.Round(oFileInfo.Length / 1024 / 1024 / 1024, 2) & " GB" & vbNewLine
                End If
                info &= "Creation time:".PadRight(20) & CStr(oFileInfo.CreationTime) & vbNewLine
                info &= "Last access time:".PadRight(20) & CStr(oFileInfo.LastAccessTime) & vbNewLine
                info &= "Last write time:".PadRight(20) & CStr(oFileInfo.LastWriteTime) & vbNewLine
                info &= "Attributes:".PadRight(20) & oFileInfo.Attributes.ToString
            ElseIf TypeOf fileSystemInfo Is IO.DirectoryInfo Then
                ' A folder whose FullName is in the logical drive list, such as a drive root, is
                ' described as a drive.
                If Array.IndexOf(Environment.GetLogicalDrives, fileSystemInfo.FullName) = -1 Then
                    'Directory.
                    oDirectoryInfo = CType(fileSystemInfo, IO.DirectoryInfo)
                    oIcon = oIcons.GetAssociatedFolderIconAsIcon(oDirectoryInfo.FullName, True)

                    If oIcon Is Nothing Then
                        oIcon = New Icon(Application.StartupPath & "\Unknown.ico")
                    End If

                    info &= "Folder name:".PadRight(20) & oDirectoryInfo.Name.ToString & vbNewLine
                    info &= "Creation time:".PadRight(20) & CStr(oDirectoryInfo.CreationTime) & vbNewLine
                    info &= "Last access time:".PadRight(20) & CStr(oDirectoryInfo.LastAccessTime) & vbNewLine
                    info &= "Last write time:".PadRight(20) & CStr(oDirectoryInfo.LastWriteTime) & vbNewLine
                    info &= "Attributes:".PadRight(20) & oDirectoryInfo.Attributes.ToString

                    oDirectoryInfo = Nothing
                Else
                    'Drive.
                    oDriveInfo = New IO.DriveInfo(fileSystemInfo.FullName)
                    oIcon = oIcons.GetAssociatedFolderIconAsIcon(oDriveInfo.Name, True)

                    If oIcon Is Nothing Then
                        oIcon = New Icon(Application.StartupPath & "\Unknown.ico")
                    End If

                    info &= "Drive name:".PadRight(20) & oDriveInfo.Name & vbNewLine
                    info &= "Drive type:".PadRight(20) & oDriveInfo.DriveType.ToString & vbNewLine
                    info &= "Drive format:".PadRight(20) & oDriveInfo.DriveFormat & vbNewLine
                    info &= "Volume label:".PadRight(20) & oDriveInfo.VolumeLabel & vbNewLine
                    ' Drive sizes are always shown in MB, whatever their magnitude.
                    info &= "Total size:".PadRight(20) & (oDriveInfo.TotalSize / 1024 / 1024).ToString("#,##0.00") & " MB" & vbNewLine
                    info &= "Free space:".PadRight(20) & (oDriveInfo.AvailableFreeSpace / 1024 / 1024).ToString("#,##0.00") & " MB"

                    oDriveInfo = Nothing
                End If
            End If

            oIcons.Dispose()

            ' Empty text happens only when no branch matched, and then the previous text stays.
            If info <> "" Then
                Me.lblFileInformation.Text = info
                Me.lblFileInfoProgress.Text = info
            End If

            ' Each ToBitmap gives its own bitmap, which is why the icon can be disposed right
            ' after.
            Me.picFileIcon.Image = oIcon.ToBitmap
            Me.picFileInfoProgress.Image = oIcon.ToBitmap
            oIcon.Dispose()
        Catch ex As Exception
            MessageBox.Show(Me, "An error has occurred: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the heading image and text from the tab and the action. Before Load sets _action the
    ''' icon fields are still Nothing, so it does nothing then.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        If _action Is Nothing Then
            Exit Sub
        End If

        ' Tab 0 lists items, tab 1 holds options, and tab 2 shows progress, which is the tab
        ' btnOK_Click selects.
        Select Case Me.tabMain.SelectedIndex
            Case 0
                Select Case _action
                    Case "freespace"
                        Me.lblHeading.Image = _deleteIcon.ToBitmap
                        Me.lblHeading.Text = "Drives to clean"
                    Case "delete"
                        Me.lblHeading.Image = _deleteIcon.ToBitmap
                        Me.lblHeading.Text = "Files to delete"
                    Case "encrypt", "encryptmobile"
                        Me.lblHeading.Image = _encryptIcon.ToBitmap
                        Me.lblHeading.Text = "Files to encrypt"
                    Case "decrypt"
                        Me.lblHeading.Image = _decryptIcon.ToBitmap
                        Me.lblHeading.Text = "Files to decrypt"
                End Select
            Case 1
                Select Case _action
                    Case "delete", "freespace"
                        Me.lblHeading.Image = _deleteIcon.ToBitmap
                        Me.lblHeading.Text = "Other options"
                    Case "encrypt", "encryptmobile"
                        Me.lblHeading.Image = _encryptIcon.ToBitmap
                        Me.lblHeading.Text = "Other options"
                    Case "decrypt"
                        Me.lblHeading.Image = _decryptIcon.ToBitmap
                        Me.lblHeading.Text = "Other options"
                End Select
            Case 2
                Me.lblHeading.Image = _processIcon.ToBitmap
                Select Case _action
                    Case "delete", "freespace"
                        Me.lblHeading.Text = "Deletion progress"
                    Case "encrypt", "encryptmobile"
                        Me.lblHeading.Text = "Encryption progress"
                    Case "decrypt"
                        Me.lblHeading.Text = "Decryption progress"
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the tree with the new hidden/system filter, but only after Load has finished.
    ''' </summary>
    Private Sub chkIncludeHiddenAndSystemFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeHiddenAndSystemFiles.CheckedChanged
        If _canLoad = True Then
            LoadItems()
        End If
    End Sub
    ''' <summary>
    ''' Each operation assigns a new instance here. Because the field is declared WithEvents, every
    ''' assignment connects that instance's CryptoProgress event to the handler below.
    ''' </summary>
    Private WithEvents _crypto As TormeRix.com_Utilities.Crypto
    ''' <summary>
    ''' Runs the whole job synchronously. It locks the options and file tabs, sets the expected byte
    ''' total, processes each top-level node until _cancel is set, restores a hidden window, carries
    ''' out the after-run choice, and reports whether any errors were logged.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Once this is removed, selecting a node while the run pumps messages no longer replaces
        ' the details the run shows.
        RemoveHandler Me.tvwFiles.AfterSelect, AddressOf Me.tvwFiles_AfterSelect
        Me.btnRunInBackground.Enabled = True
        Me.btnOK.Enabled = False
        Me.tabMain.SelectedIndex = 2
        Me.DisableChildren(Me.tbpOtherOptions)
        Me.DisableChildren(Me.tbpFiles)

        Me.btnCancel.Text = "Cancel"

        ' Scales the total that progress is measured against. A 1,000-byte file counts as 3,000
        ' bytes for delete, and as 4,000 for encrypt or decrypt when originals are deleted;
        ' free-space runs do not use the total.
        If _action = "delete" Then
            _totalFileLength *= 3
        ElseIf _action <> "freespace" Then
            If Me.chkDeleteFiles.Checked Then
                _totalFileLength *= 4
            End If
        End If

        _startTime = Now
        ' Only the top level is looped here, because each routine recurses into folder nodes
        ' itself.
        For Each oNode As TreeNode In Me.tvwFiles.Nodes
            Select Case _action
                Case "delete"
                    DeleteFiles(oNode)
                Case "encrypt", "encryptmobile"
                    EncryptFiles(oNode)
                Case "decrypt"
                    DecryptFiles(oNode)
                Case "freespace"
                    OverwriteFreeSpace(oNode)
            End Select

            'Check if we cancelled.
            If _cancel Then
                Exit For
            End If
        Next

        Me.btnRunInBackground.Enabled = False
        Me.notifyIcon.Visible = False

        ' ShowInTaskbar is False only after Run in background, so the saved position and window
        ' state are put back here.
        If Me.ShowInTaskbar = False Then
            Me.ShowInTaskbar = True
            Me.SetDesktopLocation(_location.X, _location.Y)
            Me.WindowState = _windowState
        End If

        ' From here on, the button and FormClosing treat the form as idle, so it can close.
        Me.btnCancel.Text = "Close"

        ' The chosen shutdown, restart or log-off request is made before the completion message is
        ' shown.
        If Me.rbnShutdown.Checked = True Then
            Dim oShutdown As TormeRix.com_Utilities.Shutdown

            oShutdown = New TormeRix.com_Utilities.Shutdown
            oShutdown.ShutdownWindows(TormeRix.com_Utilities.Shutdown.EWX.SHUTDOWN)
            oShutdown.Dispose()
        ElseIf Me.rbnRestart.Checked = True Then
            Dim oShutdown As TormeRix.com_Utilities.Shutdown

            oShutdown = New TormeRix.com_Utilities.Shutdown
            oShutdown.ShutdownWindows(TormeRix.com_Utilities.Shutdown.EWX.RESTART)
            oShutdown.Dispose()
        ElseIf Me.rbnLogOff.Checked = True Then
            Dim oShutdown As TormeRix.com_Utilities.Shutdown

            oShutdown = New TormeRix.com_Utilities.Shutdown
            oShutdown.ShutdownWindows(TormeRix.com_Utilities.Shutdown.EWX.LOG_OFF)
            oShutdown.Dispose()
        End If

        If Me.lvwErrors.Items.Count = 0 Then
            MessageBox.Show(Me, "The process has completed with no errors!", "Done", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(Me, "The process has completed with some errors!", "Done", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        Me.btnCancel.Focus()
    End Sub

    ''' <summary>
    ''' Processes children before their folder and returns without touching the folder if cancelled.
    ''' Folders then go to DeleteFromDisk and files to OverwriteFile. Each call has its own Catch,
    ''' so one failing item is logged and its siblings still run.
    ''' </summary>
    Private Sub DeleteFiles(ByVal treeNode As TreeNode)
        Try
            If TypeOf treeNode.Tag Is IO.DirectoryInfo Then
                'Process folder information.
                For Each oNode As TreeNode In treeNode.Nodes
                    DeleteFiles(oNode)
                    If _cancel Then
                        Exit Sub
                    End If
                Next

                Dim dirInfo As IO.DirectoryInfo = CType(treeNode.Tag, IO.DirectoryInfo)

                GetInformation(dirInfo)

                ' Setting Normal clears flags such as read-only before the item is changed.
                If Me.chkResetAttributes.Checked Then
                    dirInfo.Attributes = IO.FileAttributes.Normal
                End If

                _crypto = New TormeRix.com_Utilities.Crypto
                _crypto.DeleteFromDisk(dirInfo.FullName)
                _crypto.Dispose()
            ElseIf TypeOf treeNode.Tag Is IO.FileInfo Then
                'Process file information.
                Dim fileInfo As IO.FileInfo = CType(treeNode.Tag, IO.FileInfo)

                GetInformation(fileInfo)

                If Me.chkResetAttributes.Checked Then
                    fileInfo.Attributes = IO.FileAttributes.Normal
                End If

                _crypto = New TormeRix.com_Utilities.Crypto
                _crypto.OverwriteFile(fileInfo.FullName)
                _crypto.Dispose()
            End If
        Catch ex As Exception
            If TypeOf treeNode.Tag Is IO.DirectoryInfo Then
                AddError(CType(treeNode.Tag, IO.DirectoryInfo), ex.Message)
            Else
                AddError(CType(treeNode.Tag, IO.FileInfo), ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Folders are only walked; each file is encrypted to its full name plus ".fbx", or plus ".fbm"
    ''' for the mobile format, so "a.txt" becomes "a.txt.fbx". The original is overwritten only when
    ''' that option is on and no cancel has been requested.
    ''' </summary>
    Private Sub EncryptFiles(ByVal treeNode As TreeNode)
        Try
            If TypeOf treeNode.Tag Is IO.DirectoryInfo Then
                'Process folder information.
                For Each oNode As TreeNode In treeNode.Nodes
                    EncryptFiles(oNode)
                    If _cancel Then
                        Exit Sub
                    End If
                Next
            ElseIf TypeOf treeNode.Tag Is IO.FileInfo Then
                'Process file information.
                Dim fileInfo As IO.FileInfo = CType(treeNode.Tag, IO.FileInfo)

                GetInformation(fileInfo)

                If Me._action = "encrypt" Then
                    ' An existing target blocks the file unless overwriting is allowed. A
                    ' zero-length target is still used.
                    If IO.File.Exists(fileInfo.FullName & ".fbx") And Me.chkOverwriteExisting.Checked = False Then
                        Dim oFileInfo As New IO.FileInfo(fileInfo.FullName & ".fbx")
                        If oFileInfo.Length <> 0 Then
                            Throw New Exception("The target file already exists and overwriting is not enabled.")
                        End If
                    End If
                ElseIf Me._action = "encryptmobile" Then
                    If IO.File.Exists(fileInfo.FullName & ".fbm") And Me.chkOverwriteExisting.Checked = False Then
                        Dim oFileInfo As New IO.FileInfo(fileInfo.FullName & ".fbm")
                        If oFileInfo.Length <> 0 Then
                            Throw New Exception("The target file already exists and overwriting is not enabled.")
                        End If
                    End If
                End If

                If Me.chkResetAttributes.Checked Then
                    fileInfo.Attributes = IO.FileAttributes.Normal
                End If

                'Encrypt.
                Dim password As New System.Security.SecureString

                For Each key As Char In Me.txtPassword.Text
                    password.AppendChar(key)
                Next

                password.MakeReadOnly()

                _crypto = New TormeRix.com_Utilities.Crypto
                ' Cancel is checked again just before the long call, because it can be set while
                ' this file's icon and details are shown.
                If _cancel = False Then
                    If Me._action = "encrypt" Then
                        _crypto.EncryptFile(fileInfo.FullName, fileInfo.FullName & ".fbx", password)
                    ElseIf Me._action = "encryptmobile" Then
                        _crypto.EncryptFileMobile(fileInfo.FullName, fileInfo.FullName & ".fbm", Me.txtPassword.Text)
                    End If
                End If

                If Me.chkDeleteFiles.Checked AndAlso _cancel = False Then
                    _crypto.OverwriteFile(fileInfo.FullName)
                End If
                _crypto.Dispose()
            End If
        Catch ex As Exception
            If TypeOf treeNode.Tag Is IO.DirectoryInfo Then
                AddError(CType(treeNode.Tag, IO.DirectoryInfo), ex.Message)
            Else
                AddError(CType(treeNode.Tag, IO.FileInfo), ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each file is decrypted to its name minus the last four characters, so "a.txt.fbx" becomes
    ''' "a.txt". A wrong-password error, matched by its exact message, opens frmPassword and retries
    ''' the same file with the new password; any other error, or dismissing the dialog, is thrown
    ''' again to the outer Catch, which logs it.
    ''' </summary>
    Private Sub DecryptFiles(ByVal treeNode As TreeNode)
        Try
            If TypeOf treeNode.Tag Is IO.DirectoryInfo Then
                'Process folder information.
                For Each oNode As TreeNode In treeNode.Nodes
                    DecryptFiles(oNode)
                    If _cancel Then
                        Exit Sub
                    End If
                Next
            ElseIf TypeOf treeNode.Tag Is IO.FileInfo Then
                'Process file information.
                Dim success As Boolean = False
                While success = False
                    Try
                        Dim fileInfo As IO.FileInfo = CType(treeNode.Tag, IO.FileInfo)

                        GetInformation(fileInfo)

                        ' Uses the same target rule as encryption: an existing non-empty file
                        ' blocks the work unless overwriting is on.
                        If (IO.File.Exists(fileInfo.FullName.Substring(0, fileInfo.FullName.Length - 4)) And Me.chkOverwriteExisting.Checked = False) AndAlso (New IO.FileInfo(fileInfo.FullName.Substring(0, fileInfo.FullName.Length - 4))).Length <> 0 Then
                            Throw New Exception("The target file already exists and overwriting is not enabled.")
                        End If

                        If Me.chkResetAttributes.Checked Then
                            fileInfo.Attributes = IO.FileAttributes.Normal
                        End If

                        'Decrypt.
                        Dim password As New System.Security.SecureString

                        For Each key As Char In Me.txtPassword.Text
                            password.AppendChar(key)
                        Next

                        password.MakeReadOnly()

                        _crypto = New TormeRix.com_Utilities.Crypto
                        If _cancel = False Then
                            ' The format is chosen by the lower-cased extension, .fbx or .fbm.
                            If IO.Path.GetExtension(fileInfo.FullName).ToLower = ".fbx" Then
                                _crypto.DecryptFile(fileInfo.FullName, fileInfo.FullName.Substring(0, fileInfo.FullName.Length - 4), password)
                            ElseIf IO.Path.GetExtension(fileInfo.FullName).ToLower = ".fbm" Then
                                _crypto.DecryptFileMobile(fileInfo.FullName, fileInfo.FullName.Substring(0, fileInfo.FullName.Length - 4), Me.txtPassword.Text)
                            End If
                        End If

                        If Me.chkDeleteFiles.Checked AndAlso _cancel = False Then
                            _crypto.OverwriteFile(fileInfo.FullName)
                        End If
                        _crypto.Dispose()
                        success = True
                    Catch ex As Exception
                        'Check if it's a problem with the password.
                        If ex.Message = "The password specified is invalid." Then
                            Dim oPassword As New frmPassword

                            oPassword.lblText.Text = "The password specified is invalid for '" & CType(treeNode.Tag, IO.FileInfo).FullName & "'." & vbNewLine & "Please supply the correct password."
                            If oPassword.ShowDialog = Windows.Forms.DialogResult.OK Then
                                ' The new password replaces txtPassword, so every remaining file
                                ' is also decrypted with it. OK stays off for the rest of the run.
                                Me.txtPassword.Text = oPassword.txtPassword.Text
                                Me.btnOK.Enabled = False
                                oPassword.Dispose()
                            Else
                                oPassword.Dispose()
                                ' success is set before rethrowing so the While loop does not run
                                ' again once the outer Catch has logged the error.
                                success = True
                                Throw ex
                            End If
                        Else
                            success = True
                            Throw ex
                        End If
                    End Try
                End While
            End If
        Catch ex As Exception
            If TypeOf treeNode.Tag Is IO.DirectoryInfo Then
                AddError(CType(treeNode.Tag, IO.DirectoryInfo), ex.Message)
            Else
                AddError(CType(treeNode.Tag, IO.FileInfo), ex.Message)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Wipes the free space of a drive node by passing its name, such as "C:\", to Crypto. Nodes of
    ''' other types are ignored.
    ''' </summary>
    Private Sub OverwriteFreeSpace(ByVal treeNode As TreeNode)
        Try
            If TypeOf treeNode.Tag Is IO.DriveInfo Then
                Dim driveInfo As IO.DriveInfo = CType(treeNode.Tag, IO.DriveInfo)

                GetInformation(driveInfo.RootDirectory)

                _crypto = New TormeRix.com_Utilities.Crypto
                _crypto.OverwriteFreeSpace(driveInfo.Name)
                _crypto.Dispose()
            End If
        Catch ex As Exception
            If TypeOf treeNode.Tag Is IO.DriveInfo Then
                AddError(CType(treeNode.Tag, IO.DriveInfo).RootDirectory, ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Updates the per-item bar from the event and the total bar from the running counters. It
    ''' hands the cancel flag back to Crypto and pumps messages so Cancel clicks and tray actions
    ''' are handled during a long item. The time text keeps the first eight characters of the
    ''' TimeSpan, so "00:01:05.1234567" shows as "00:01:05".
    ''' </summary>
    Private Sub _crypto_CryptoProgress(ByVal sender As System.Object, ByVal e As TormeRix.com_Utilities.CryptoEventArgs) Handles _crypto.CryptoProgress
        Me.pgbProgress.Value = e.PercentageDone
        Me.lblProgress.Text = e.StatusDescription & ". " & e.PercentageDone.ToString("#,##0.00") & " % @ " & (e.BytesPerSecond / 1024).ToString("#,##0.00") & " KB/s (" & (e.BytesPerSecond / 1024 / 1024).ToString("#,##0.00") & " MB/s). Time left: " & e.TimeLeft.ToString.Substring(0, 8) & "."

        ' Free-space runs keep no total, so their bytes are not added.
        If Not _action = "freespace" Then
            _totalBytesDone += e.BytesThisCycle

            If _totalFileLength <> 0 Then
                ' For example, 1,500 bytes done of an expected 3,000 gives 50 on the total bar.
                Me.pgbTotalProgress.Value = (_totalBytesDone / _totalFileLength) * 100
                Me.lblTotalProgress.Text = "Total progress: " & ((_totalBytesDone / _totalFileLength) * 100).ToString("#,##0.00") & " % @ " & (BytesPerSecond / 1024).ToString("#,##0.00") & " KB/s (" & (BytesPerSecond / 1024 / 1024).ToString("#,##0.00") & " MB/s). Time left: " & TimeLeft.ToString.Substring(0, 8) & "."
            Else
                Me.pgbTotalProgress.Value = 0
                Me.lblTotalProgress.Text = "Total progress: " & CInt(0).ToString("#,##0.00") & " % @ " & (BytesPerSecond / 1024).ToString("#,##0.00") & " KB/s (" & (BytesPerSecond / 1024 / 1024).ToString("#,##0.00") & " MB/s). Time left: " & TimeLeft.ToString.Substring(0, 8) & "."
            End If
        End If
        If Me._cancel Then
            e.Cancel = Me._cancel
        End If
        Windows.Forms.Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Average throughput since OK was clicked, returning 0 when no time has passed so it never
    ''' divides by zero. For example, 3,000,000 bytes in 10 seconds gives 300,000 bytes per second,
    ''' shown as 292.97 KB/s.
    ''' </summary>
    Private ReadOnly Property BytesPerSecond() As Double
        Get
            If Now.Subtract(_startTime).TotalSeconds = 0 Then
                Return 0
            Else
                Return _totalBytesDone / Now.Subtract(_startTime).TotalSeconds
            End If
        End Get
    End Property

    ''' <summary>
    ''' Remaining expected bytes divided by the average rate. With 6,000,000 expected, 3,000,000
    ''' done and 300,000 per second, it gives 10 seconds.
    ''' </summary>
    Private ReadOnly Property TimeLeft() As TimeSpan
        Get
            If BytesPerSecond = 0 Then
                Return TimeSpan.FromSeconds(0)
            Else
                Return TimeSpan.FromSeconds((_totalFileLength - _totalBytesDone) / BytesPerSecond)
            End If
        End Get
    End Property

    Private Sub tsbAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAbout.Click
        Dim odlgAbout As New frmAbout

        odlgAbout.ShowDialog()
        odlgAbout.Dispose()
    End Sub

    Private Sub lblDonation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDonation.Click
        Process.Start("http://www.tormerix.com/Donate.aspx")
    End Sub

    ''' <summary>
    ''' Position and window state saved before hiding to the tray, so they can be restored
    ''' afterwards.
    ''' </summary>
    Private _location As Point
    Private _windowState As FormWindowState

    ''' <summary>
    ''' Hides the window to the notification area. A maximized window is first set to Normal so the
    ''' saved position is its normal one; the window is then moved off-screen, and both thread and
    ''' process priority are lowered.
    ''' </summary>
    Private Sub btnRunInBackground_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunInBackground.Click
        _windowState = Me.WindowState
        If _windowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If
        _location.X = Me.Left
        _location.Y = Me.Top
        Me.ShowInTaskbar = False
        Me.SetDesktopLocation(0 - (Me.Width * 3), 0 - (Me.Height * 3))
        Me.notifyIcon.Visible = True
        Threading.Thread.CurrentThread.Priority = Threading.ThreadPriority.Lowest
        Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.Idle
        ' The balloon timeout is given in milliseconds.
        Me.notifyIcon.ShowBalloonTip(2500)
    End Sub

    ''' <summary>
    ''' Undoes Run in background: normal priority, taskbar button, saved position and saved window
    ''' state.
    ''' </summary>
    Private Sub notifyIcon_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles notifyIcon.DoubleClick
        Me.notifyIcon.Visible = False
        Threading.Thread.CurrentThread.Priority = Threading.ThreadPriority.Normal
        Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.Normal
        Me.ShowInTaskbar = True
        Me.SetDesktopLocation(_location.X, _location.Y)
        Me.WindowState = _windowState
    End Sub

#Region "Error processing."
    ''' <summary>
    ''' Adds one row with the item's full path, its shell icon and the error text, then scrolls it
    ''' into view. btnOK_Click later checks the row count to choose its completion message.
    ''' </summary>
    Private Sub AddError(ByVal fileSystemInfo As IO.FileSystemInfo, ByVal errorText As String)
        Dim oItem As New ListViewItem
        Dim oIcons As TormeRix.com_Utilities.FileIcons

        oItem.Text = fileSystemInfo.FullName
        oIcons = New TormeRix.com_Utilities.FileIcons
        If TypeOf fileSystemInfo Is IO.DirectoryInfo Then
            oItem.ImageIndex = oIcons.GetAssociatedFolderIconIndex(oItem.Text, False)
        Else
            oItem.ImageIndex = oIcons.GetAssociatedFileIconIndex(oItem.Text, False)
        End If
        oIcons.Dispose()
        oItem.SubItems.Add(errorText)
        Me.lvwErrors.Items.Add(oItem)
        oItem.EnsureVisible()
    End Sub
#End Region

    ''' <summary>
    ''' Disables the direct children of the control. A failure on one child is ignored so that the
    ''' rest are still disabled.
    ''' </summary>
    Private Sub DisableChildren(ByVal control As Control)
        For Each c As Control In control.Controls
            Try
                c.Enabled = False
            Catch
            End Try
        Next
    End Sub
End Class
