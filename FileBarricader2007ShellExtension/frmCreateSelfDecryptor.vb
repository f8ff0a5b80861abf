''' <summary>
''' Turns a file into a self-decrypting executable: on load it copies a decryptor program, whose
''' path is read from the registry, beside the file with an .exe extension, then appends the file's
''' bytes to that copy while filling the progress bar. It can then securely overwrite the source
''' through a crypto helper, whose progress events update the same bar and label and carry the
''' cancel request raised by the Cancel button. The constructor must receive the file path before
''' the form loads.
''' </summary>
Public Class frmCreateSelfDecryptor

    Public Sub New(ByVal file As String)
        InitializeComponent()
        _file = file
    End Sub

#Region "Private variables for this frm"

    Private _file As String

    Private WithEvents _crypto As TormeRix.com_Utilities.Crypto

    Private _cancel As Boolean

#End Region

    Private Sub frmCreateSelfDecryptor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs before the form first appears, so showing it and pumping messages makes it
        ' visible before the long copy starts.
        Me.Show()
        Application.DoEvents()

        ' The upper bound 262143 gives a 262,144-byte buffer, so the copy moves 256 KB per read.
        Dim data(262143) As Byte
        Dim readBytes As Integer

        Dim selfDecryptor As String

        Dim reg As New TormeRix.com_Utilities.Registry("FileBarricader™ 2007")
        selfDecryptor = reg.ReadSystemRegValue(reg.AppRegKey & "\Settings", "Self Decryptor").ToString
        reg.Dispose()

        Dim fInfo As New IO.FileInfo(_file)

        ' ChangeExtension replaces only the last extension, so "a.doc.fbx" becomes "a.doc.exe";
        ' answering No closes the form and writes nothing.
        If IO.File.Exists(IO.Path.ChangeExtension(fInfo.FullName, ".exe")) = True Then
            Select Case MessageBox.Show(Me, "The file '" & IO.Path.ChangeExtension(fInfo.FullName, ".exe") & "' already exists." & vbNewLine & vbNewLine & "Do you want to overwrite it?", "Overwrite", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Case Windows.Forms.DialogResult.Yes
                    IO.File.Delete(IO.Path.ChangeExtension(fInfo.FullName, ".exe"))
                Case Else
                    Me.Close()
                    Exit Sub
            End Select
        End If

        IO.File.Copy(selfDecryptor, IO.Path.ChangeExtension(fInfo.FullName, ".exe"))

        'Now we have a copy of the decryptor exe file. Let's append the data to it.
        Dim fscs As New IO.FileStream(_file, IO.FileMode.Open, IO.FileAccess.Read)
        Dim fscd As New IO.FileStream(IO.Path.ChangeExtension(fInfo.FullName, ".exe"), IO.FileMode.Append)

        Dim totalRead As Long

        lblProgress.Text = "Creating self decrypting EXE file. Please wait..."
        Application.DoEvents()

        ' For a 600,000-byte file the reads are 262,144, 262,144 and 75,712 bytes, and the bar
        ' shows 44, 87 and then 100.
        Do While totalRead < fInfo.Length
            readBytes = fscs.Read(data, 0, data.Length)
            fscd.Write(data, 0, readBytes)
            totalRead += readBytes

            pgbProgress.Value = Convert.ToInt32((totalRead / fInfo.Length) * 100)
        Loop

        fscd.Close()
        fscd.Dispose()
        fscs.Close()
        fscs.Dispose()

        If MessageBox.Show(Me, "Do you want to securely delete the original file?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            _crypto = New TormeRix.com_Utilities.Crypto
            _crypto.OverwriteFile(_file)
            _crypto.Dispose()
        End If

        btnCancelClose.Text = "Close"

        MessageBox.Show(Me, "The process has completed!", "Done", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnCancelClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelClose.Click
        If btnCancelClose.Text = "Cancel" Then
            Select Case MessageBox.Show(Me, "Are you sure you want to cancel?", "Cancel", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Case Windows.Forms.DialogResult.Yes
                    _cancel = True
            End Select
        Else
            Me.Close()
        End If
    End Sub

    Private Sub _crypto_CryptoProgress(ByVal sender As Object, ByVal e As TormeRix.com_Utilities.CryptoEventArgs) Handles _crypto.CryptoProgress
        pgbProgress.Value = Convert.ToInt32(e.PercentageDone)
        ' The first eight characters of the TimeSpan text are its hh:mm:ss part, e.g. "00:01:23"
        ' from "00:01:23.4560000".
        lblProgress.Text = e.StatusDescription & ". " & e.PercentageDone.ToString("#,##0.00") & " % @ " & (e.BytesPerSecond / 1024).ToString("#,##0.00") & " KB/s (" & (e.BytesPerSecond / 1024 / 1024).ToString("#,##0.00") & " MB/s). Time left: " & e.TimeLeft.ToString.Substring(0, 8) & "."

        ' The flag is passed on once and then cleared, so one confirmed Cancel signals a single
        ' event.
        If _cancel = True Then
            e.Cancel = _cancel
            _cancel = False
        End If

        Application.DoEvents()
    End Sub

    Private Sub lblDonation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDonation.Click
        Process.Start("http://www.tormerix.com/Donate.aspx")
    End Sub

End Class
