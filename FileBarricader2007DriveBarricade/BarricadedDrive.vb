' Maps a drive letter onto a folder read from the registry and keeps the files on that drive
' encrypted as .fbx files under the given password, in one of two modes. In EncryptOnAdd mode,
' existing plain files are queued at startup and a FileSystemWatcher queues new ones. Encrypt
' drains that queue on the progress window's thread, started through BeginInvoke. In
' DecryptOnStartEncryptOnClose mode, the constructor decrypts every .fbx file at once, and Dispose
' encrypts everything back before the drive letter is removed. Encrypt, Decrypt and the Crypto
' progress handler share the current file, the queues and the progress window.
Imports System.Runtime.InteropServices
Imports System.Security
Imports TormeRix.com_Utilities
Imports System.IO
Imports System.Threading

Public Class BarricadedDrive
    Implements IDisposable

    Private _drive As String
    Private _operatingMode As OperatingMode
    ''' <summary>
    ''' Path of the file currently being encrypted or decrypted, set as each queue entry is dequeued
    ''' and used by the retry loop and its messages.
    ''' </summary>
    Private _file As String
    ''' <summary>
    ''' Kept for the drive's whole lifetime; Crypto calls receive only copies made by
    ''' CopySecureString, never this instance.
    ''' </summary>
    Private _password As SecureString
    Private _driveNumber As Integer
    Private _encryptQueue As Queue
    ''' <summary>
    ''' Filled and drained only by the constructor on one thread, so unlike the encrypt queue it is
    ''' not wrapped in a synchronized queue.
    ''' </summary>
    Private _decryptQueue As Queue
    Private _encryptDelegate As classDelegate
    ''' <summary>
    ''' Result of the last BeginInvoke of Encrypt, or Nothing until one has been started; the
    ''' Created handler reads it to decide whether a new run is needed.
    ''' </summary>
    Private _encryptDelegateResult As IAsyncResult
    Private _fileSystemWatcherEncrypt As FileSystemWatcher
    ''' <summary>
    ''' _encrypting and _decrypting tell the progress handler which queue's remaining count to show.
    ''' </summary>
    Private _encrypting As Boolean
    Private _decrypting As Boolean
    ''' <summary>
    ''' Declared WithEvents so CryptoProgress from whichever Crypto instance is current reaches the
    ''' handler; a fresh instance is assigned for each encrypt, decrypt or overwrite.
    ''' </summary>
    Private WithEvents _crypto As Crypto
    Private _progressForm As frmProgress

#Region "Declarations for Mapping Drives"

    <Flags()> _
    Private Enum dwFlags As Integer
        DDD_RAW_TARGET_PATH = 1
        DDD_REMOVE_DEFINITION = 2
        DDD_EXACT_MATCH_ON_REMOVE = 4
    End Enum

    ''' <summary>
    ''' Passing flags 0 defines lpDeviceName as a DOS device whose target is lpTargetPath;
    ''' DDD_REMOVE_DEFINITION removes that definition, and then no target is passed.
    ''' </summary>
    <DllImport("kernel32.dll", _
            CharSet:=CharSet.Auto)> _
    Private Shared Function DefineDosDevice( _
            ByVal dwFlags As dwFlags, _
            ByVal lpDeviceName As String, _
            Optional ByVal lpTargetPath As String = Nothing) As Boolean

    End Function
#End Region

    Public Sub New(ByVal drive As String, _
                   ByVal password As SecureString, _
                   ByVal operatingMode As OperatingMode, _
                   ByVal driveNumber As Integer)
        _drive = drive
        _operatingMode = operatingMode
        _password = password
        _driveNumber = driveNumber

        ' Watcher threads add to this queue while the progress window's thread takes from it.
        _encryptQueue = Queue.Synchronized(New Queue)
        _decryptQueue = New Queue
        _progressForm = New frmProgress(driveNumber)

        ' The drive is appended to the form name, so each drive's window gets a distinct name.
        _progressForm.Name &= drive
        _progressForm.lblHeading.Text = "Encrypting files on " & drive & "..."
        _progressForm.TopMost = True
        ' Encryption runs through this window on the thread that made it (a window shown from
        ' another thread never appears under Mono), so the window is made here.
        Dim progressWindow As IntPtr = _progressForm.Handle

        Dim reg As New Registry(Application.ProductName)
        ' The drive is mapped before the watcher and the scans, because FileSystemWatcher rejects
        ' a directory that does not exist and every path below goes through the drive letter.
        MapDrive(drive, (reg.ReadUserRegValue(reg.AppRegKey & "\Drives\" & drive, "Folder")).ToString)
        reg.Dispose()

        If _operatingMode = OperatingMode.EncryptOnAdd Then
            _fileSystemWatcherEncrypt = New FileSystemWatcher(drive & Path.DirectorySeparatorChar, "*.*")
            AddHandler _fileSystemWatcherEncrypt.Created, AddressOf _fileSystemWatcherEncrypt_Created
            With _fileSystemWatcherEncrypt
                .IncludeSubdirectories = True
                ' Only file-name changes are watched, so Created reports new files but not new
                ' folders.
                .NotifyFilter = NotifyFilters.FileName
                ' Events stay off until EnableEncryption turns them on just before its scan, so a
                ' file created during the scan is still queued by the watcher.
                .EnableRaisingEvents = False
            End With

            _encryptDelegate = AddressOf Encrypt

            EnableEncryption()

        Else

            'Decrypt anything that is already encrypted on the drive

            Dim folder As System.IO.DirectoryInfo
            Dim file As System.IO.FileInfo
            For Each fileName As String In System.IO.Directory.GetFiles(_drive & "\", "*.*", System.IO.SearchOption.AllDirectories)
                file = New System.IO.FileInfo(fileName)
                folder = New System.IO.DirectoryInfo(file.DirectoryName)
                ' Attributes.ToString gives a comma list such as "Hidden, System, Directory", so
                ' files in any folder flagged System are left alone.
                If folder.Attributes.ToString.IndexOf("System") = -1 AndAlso folder.Attributes.ToString.IndexOf("system") = -1 Then
                    If file.Extension.ToLower = ".fbx" Then
                        _decryptQueue.Enqueue(fileName)
                    End If
                End If
            Next

            If _decryptQueue.Count <> 0 Then
                ' Runs synchronously, so the constructor returns only after every queued .fbx file
                ' has been tried.
                Decrypt()
            End If

        End If

    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose

        Dispose(True)

        'No finalizer work is left once the drive has been disposed
        GC.SuppressFinalize(Me)

    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If disposing Then

            ' Free other state (managed objects).
            If _operatingMode = OperatingMode.DecryptOnStartEncryptOnClose Then

                'Encrypt anything that is not already encrypted on the drive

                Dim folder As System.IO.DirectoryInfo
                Dim file As System.IO.FileInfo
                For Each fileName As String In System.IO.Directory.GetFiles(_drive & "\", "*.*", System.IO.SearchOption.AllDirectories)
                    file = New System.IO.FileInfo(fileName)
                    folder = New System.IO.DirectoryInfo(file.DirectoryName)
                    If folder.Attributes.ToString.IndexOf("System") = -1 AndAlso folder.Attributes.ToString.IndexOf("system") = -1 Then
                        If file.Extension.ToLower <> ".fbx" Then
                            _encryptQueue.Enqueue(fileName)
                        End If
                    End If
                Next

                If _encryptQueue.Count <> 0 Then
                    Encrypt()
                End If

            Else

                ' The watcher exists only in EncryptOnAdd mode. Files it queued that no worker has
                ' encrypted yet are encrypted here, while their paths still resolve.
                _fileSystemWatcherEncrypt.Dispose()
                If _encryptQueue.Count <> 0 Then
                    Encrypt()
                End If

            End If

            ' Removed last, because the scan and the queued paths above all resolve through this
            ' drive letter.
            UnmapDrive(_drive)

        End If

    End Sub

    Public Sub EnableEncryption()

        ' No watcher exists in this mode, so enabling or disabling encryption does nothing.
        If _operatingMode = OperatingMode.DecryptOnStartEncryptOnClose Then Exit Sub

        _fileSystemWatcherEncrypt.EnableRaisingEvents = True

        'Encrypt anything that is not already encrypted on the drive

        Dim folder As System.IO.DirectoryInfo
        Dim file As System.IO.FileInfo
        For Each fileName As String In System.IO.Directory.GetFiles(_drive & "\", "*.*", System.IO.SearchOption.AllDirectories)
            file = New System.IO.FileInfo(fileName)
            folder = New System.IO.DirectoryInfo(file.DirectoryName)
            If folder.Attributes.ToString.IndexOf("System") = -1 AndAlso folder.Attributes.ToString.IndexOf("system") = -1 Then
                If file.Extension.ToLower <> ".fbx" Then
                    _encryptQueue.Enqueue(fileName)
                End If
            End If
        Next

        If _encryptQueue.Count <> 0 Then
            ' The initial batch runs later on the UI thread, through the progress window, so that
            ' this call returns at once.
            _encryptDelegateResult = _progressForm.BeginInvoke(_encryptDelegate)
        End If

    End Sub

    Public Sub DisableEncryption()

        If _operatingMode = OperatingMode.DecryptOnStartEncryptOnClose Then Exit Sub
        ' Only stops new events; paths already queued stay queued and are encrypted by a running
        ' or later Encrypt, or by Dispose.
        _fileSystemWatcherEncrypt.EnableRaisingEvents = False

    End Sub

    Private Sub _fileSystemWatcherEncrypt_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)

        ' Runs on a watcher thread, which is why the encrypt queue is synchronized and the work is
        ' handed to the window's thread below.
        Dim file As New System.IO.FileInfo(e.FullPath)
        Dim folder As New System.IO.DirectoryInfo(file.DirectoryName)

        If folder.Attributes.ToString.IndexOf("System") = -1 AndAlso folder.Attributes.ToString.IndexOf("system") = -1 Then
            ' Unlike the scans, the new file's own attributes are checked as well as its folder's.
            If file.Attributes.ToString.IndexOf("System") = -1 AndAlso file.Attributes.ToString.IndexOf("system") = -1 Then
                If file.Extension.ToLower <> ".fbx" Then
                    _encryptQueue.Enqueue(e.FullPath)
                End If
            End If
        End If

        ' A run starts only if none has started yet, or if the last one has finished and paths
        ' remain. While a run is active, its outer loop rechecks the count and picks this path up
        ' itself.
        If _encryptDelegateResult Is Nothing OrElse (_encryptDelegateResult.IsCompleted AndAlso _encryptQueue.Count <> 0) Then
            _encryptDelegateResult = _progressForm.BeginInvoke(_encryptDelegate)
        End If

    End Sub

    Private Sub Encrypt()

        _encrypting = True

        ' The count is rechecked on each pass, so paths the watcher adds during a run are handled
        ' in the same run.
        While _encryptQueue.Count <> 0

            ' The heading is reset for each file because Decrypt uses the same window.
            _progressForm.lblHeading.Text = "Encrypting files on " & _drive & "..."
            _progressForm.Show()
            _progressForm.TopMost = True
            Dim fileHandled As Boolean = False

            _file = _encryptQueue.Dequeue.ToString

            ' Retries the same file until it is handled or skipped. Any failure here, such as a
            ' locked file, shows a wait message and tries again after half a second.
            While Not fileHandled
                Try

                    ' A path that vanished after it was queued is skipped.
                    If Not System.IO.File.Exists(_file) Then Exit While

                    If System.IO.File.Exists(_file & ".fbx") Then
                        ' Answering No leaves both the plain file and the existing .fbx file
                        ' untouched.
                        If MessageBox.Show(_progressForm, "The file '" & _file & ".fbx' already exist." & vbNewLine & vbNewLine & "Do you want to overwrite it?", _
                                           "Overwrite", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Exit While
                        End If
                        System.IO.File.Delete(_file & ".fbx")
                    End If

                    Dim file As New System.IO.FileInfo(_file)
                    ' Normal clears flags such as ReadOnly before the file is read and then
                    ' overwritten.
                    file.Attributes = System.IO.FileAttributes.Normal

                    Dim passwordCopy As SecureString = CopySecureString(_password)

                    _crypto = New Crypto
                    _crypto.EncryptFile(_file, _file & ".fbx", passwordCopy)
                    _crypto.Dispose()

                    Try
                        _crypto = New Crypto
                        ' The plain file is overwritten once its encrypted copy exists. If that
                        ' fails it is deleted instead, and if deletion fails too the user is told
                        ' to remove it by hand.
                        _crypto.OverwriteFile(_file)
                        _crypto.Dispose()
                    Catch ex As Exception
                        fileHandled = True
                        Try
                            System.IO.File.Delete(_file)
                        Catch ex2 As Exception
                            fileHandled = True
                            MessageBox.Show(_progressForm, "An error has occurred: " & ex2.Message & vbNewLine & vbNewLine & "Encryption was successful but deletion failed. Please delete the file from your Barricaded Drive.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End Try

                    fileHandled = True

                Catch ex As Exception
                    _progressForm.lblStatus.Text = "Waiting for " & _file & "..."
                    Application.DoEvents()
                    Thread.Sleep(500)
                End Try
            End While
        End While

        ' Once the queue is empty, the option chosen on the progress window may force a shutdown,
        ' a restart or a log-off.
        If _progressForm.rbnShutdown.Checked Then
            Dim shutdown As New Shutdown
            shutdown.ShutdownWindows(Shutdown.EWX.ShutdownForced)
            shutdown.Dispose()
        ElseIf _progressForm.rbnRestart.Checked Then
            Dim shutdown As New Shutdown
            shutdown.ShutdownWindows(Shutdown.EWX.RebootForced)
            shutdown.Dispose()
        ElseIf _progressForm.rbnLogOff.Checked Then
            Dim shutdown As New Shutdown
            shutdown.ShutdownWindows(Shutdown.EWX.Logoff)
            shutdown.Dispose()
        End If

        _encrypting = False
        _progressForm.Hide()

    End Sub

    Private Sub Decrypt()

        _decrypting = True

        While _decryptQueue.Count <> 0

            _progressForm.lblHeading.Text = "Decrypting files on " & _drive & "..."
            _progressForm.Show()
            _progressForm.TopMost = True
            Dim fileHandled As Boolean = False

            _file = _decryptQueue.Dequeue.ToString

            While Not fileHandled
                Try

                    If Not System.IO.File.Exists(_file) Then Exit While

                    ' Dropping the last four characters removes ".fbx", so b.txt.fbx decrypts to
                    ' b.txt; the constructor queues only names with that extension.
                    If System.IO.File.Exists(_file.Substring(0, _file.Length - 4)) Then
                        If MessageBox.Show(_progressForm, "The file '" & _file.Substring(0, _file.Length - 4) & "' already exist." & vbNewLine & vbNewLine & "Do you want to overwrite it?", _
                                           "Overwrite", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Exit While
                        End If
                        System.IO.File.Delete(_file.Substring(0, _file.Length - 4))
                    End If

                    Dim file As New System.IO.FileInfo(_file)
                    file.Attributes = System.IO.FileAttributes.Normal

                    Dim passwordCopy As SecureString = CopySecureString(_password)

                    _crypto = New Crypto
                    ' Each call gets its own read-only password copy, just as in Encrypt.
                    _crypto.DecryptFile(_file, _file.Substring(0, _file.Length - 4), passwordCopy)
                    _crypto.Dispose()

                    Try
                        _crypto = New Crypto
                        _crypto.OverwriteFile(_file)
                        _crypto.Dispose()
                    Catch ex As Exception
                        fileHandled = True
                        Try
                            System.IO.File.Delete(_file)
                        Catch ex2 As Exception
                            fileHandled = True
                            MessageBox.Show(_progressForm, "An error has occurred: " & ex2.Message & vbNewLine & vbNewLine & "Decryption was successful but deletion failed. Please delete the file from your Barricaded Drive.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End Try

                    fileHandled = True

                Catch ex As IOException
                    ' A file in use is waited for; any other failure, such as a file made with
                    ' another password, is reported and the file is left encrypted.
                    _progressForm.lblStatus.Text = "Waiting for " & _file & "..."
                    Application.DoEvents()
                    Thread.Sleep(500)
                Catch ex As Exception
                    ' Retrying stops for this file, and the outer loop moves on to the next queued
                    ' file.
                    fileHandled = True
                    MessageBox.Show(_progressForm, "An error has occurred: " & ex.Message & vbNewLine & vbNewLine & "The file '" & _file & "' was not decrypted.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End While
        End While

        ' Unlike Encrypt, only shutdown and restart are acted on here.
        If _progressForm.rbnShutdown.Checked Then
            Dim shutdown As New Shutdown
            shutdown.ShutdownWindows(Shutdown.EWX.ShutdownForced)
            shutdown.Dispose()
        ElseIf _progressForm.rbnRestart.Checked Then
            Dim shutdown As New Shutdown
            shutdown.ShutdownWindows(Shutdown.EWX.RebootForced)
            shutdown.Dispose()
        End If

        _decrypting = False
        _progressForm.Hide()

    End Sub

#Region "Private Helper Methods"

    Private Function CopySecureString(ByVal value As SecureString) As SecureString

        Dim passwordBstr As IntPtr = Marshal.SecureStringToBSTR(value)
        Dim result As New SecureString

        ' The password is copied character by character into a new SecureString, which is made
        ' read-only before it is returned; the unmanaged copy is then cleared and freed.
        For index As Integer = 0 To value.Length - 1
            ' A BSTR holds UTF-16 code units of two bytes each, so character index 3 is read from
            ' byte offset 6.
            result.AppendChar(ChrW(Marshal.ReadInt16(passwordBstr, index * 2)))
        Next

        result.MakeReadOnly()
        ' ZeroFreeBSTR clears the unmanaged bytes before freeing them, so no plain copy stays in
        ' unmanaged memory.
        Marshal.ZeroFreeBSTR(passwordBstr)

        Return result

    End Function

    Private Function MapDrive(ByVal Drive As String, ByVal Path As String) As Boolean
        ' Flag value 0 asks DefineDosDevice to treat Path as an ordinary path target for the
        ' device name Drive.
        Return DefineDosDevice(CType(0, dwFlags), Drive, Path)
    End Function

    Private Function UnmapDrive(ByVal Drive As String) As Boolean
        Return DefineDosDevice(dwFlags.DDD_REMOVE_DEFINITION, Drive)
    End Function

#End Region

#Region "Crypto Delegate Method"

    ''' <summary>
    ''' Parameterless signature through which Encrypt is marshalled onto the progress window's
    ''' thread by BeginInvoke.
    ''' </summary>
    Private Delegate Sub classDelegate()

#End Region

#Region "Public Properties"

    Public ReadOnly Property Drive() As String
        Get
            Return _drive
        End Get
    End Property

    Public ReadOnly Property Encrypting() As Boolean
        Get
            Return _encrypting
        End Get
    End Property

    Public ReadOnly Property Decrypting() As Boolean
        Get
            Return _decrypting
        End Get
    End Property

    Public ReadOnly Property OperatingMode() As OperatingMode
        Get
            Return _operatingMode
        End Get
    End Property

#End Region

#Region "Progress Handler"

    ''' <summary>
    ''' Raised repeatedly during each Crypto operation. DoEvents keeps the window painted and its
    ''' options clickable, because the work runs on the window's own thread. A queue count of 1234
    ''' shows as "1,234 files left."
    ''' </summary>
    Private Sub _crypto_CryptoProgress(ByVal sender As Object, ByVal e As CryptoEventArgs) Handles _crypto.CryptoProgress

        _progressForm.lblStatus.Text = e.StatusDescription & "." & vbNewLine

        If _encrypting Then
            _progressForm.lblStatus.Text &= _encryptQueue.Count.ToString("#,##0") & " files left."
        ElseIf _decrypting Then
            _progressForm.lblStatus.Text &= _decryptQueue.Count.ToString("#,##0") & " files left."
        End If

        ' CInt rounds the percentage for the bar, for example 42.6 to 43, while the label shows
        ' two decimals, as in "42.60%".
        _progressForm.pgbStatus.Value = CInt(e.PercentageDone)
        _progressForm.lblPercentage.Text = e.PercentageDone.ToString("#,##0.00") & "%"
        Application.DoEvents()

    End Sub

#End Region


End Class
