' Registers a new barricaded drive. Load removes drive letters already in use from the letter list
' and fills the mode list. The password boxes keep OK disabled until both match. On OK, the form
' stores the password hash, folder and mode under the drive's user registry key and raises the
' drive count. It then sets the Explorer icon and label for that letter in the system registry and
' appends a BarricadedDrive to the shared drives list. Load must run first, because OK casts the
' selected mode to ComboBoxItem.
Imports TormeRix.com_Utilities
Imports System.Security
Imports FileBarricader_2007_DriveBarricader.Main

Public Class frmAddDrive
    Private Sub frmAddDrive_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' GetLogicalDrives returns roots such as "C:\", so Remove only matches list items written
        ' in that same form; letters not in the list are left alone.
        Dim logicalDrives() As String = Environment.GetLogicalDrives()
        Dim logicalDrive As String
        For Each logicalDrive In logicalDrives
            Me.cmbDriveLetter.Items.Remove(logicalDrive)
        Next


        Dim operatingModes As ArrayList = New ArrayList
        ' Values 1 and 2 are stored as integers in the registry and later cast to OperatingMode,
        ' so they must match that enum.
        operatingModes.Add(New ComboBoxItem("Encrypt files as they are added.", 1))
        operatingModes.Add(New ComboBoxItem("Decrypt files on startup, encrypt files on close.", 2))

        cmbOperatingMode.DataSource = operatingModes
        cmbOperatingMode.DisplayMember = "Text"
        cmbOperatingMode.ValueMember = "Value"
    End Sub

    Private Sub txt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged, txtConfirmPassword.TextChanged
        ' OK stays disabled while either box is empty or the two differ, so btnOK_Click never sees
        ' a mismatched password.
        If Me.txtPassword.Text = "" OrElse Me.txtConfirmPassword.Text = "" Then
            Me.btnOK.Enabled = False
        Else
            If Me.txtPassword.Text = Me.txtConfirmPassword.Text Then
                Me.btnOK.Enabled = True
            Else
                Me.btnOK.Enabled = False
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Me.cmbDriveLetter.SelectedItem Is Nothing Then
            MessageBox.Show(Me, "You have not selected a drive letter.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.cmbDriveLetter.Focus()
            Return
        End If

        If Me.txtFolderToMapTo.Text Is Nothing OrElse Me.txtFolderToMapTo.Text = "" Then
            MessageBox.Show(Me, "You have not selected a folder to map to.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.btnFolder.Focus()
            Return
        End If

        Me.Hide()

        Dim crypt As Crypto = New Crypto

        Dim driveRoot, drive As String
        driveRoot = Me.cmbDriveLetter.SelectedItem.ToString()
        ' A root of "E:\" becomes "E:", which names the drive's subkey under Drives; Substring(0,
        ' 1) later gives "E" for the DriveIcons key.
        drive = driveRoot.Replace("\", "")

        Dim reg As New Registry(Application.ProductName)

        ' The password is copied into a read-only SecureString so it can be hashed to Base64; only
        ' that hash goes to the registry, never the plain text.
        Dim passwordToHash As SecureString = New SecureString
        For Each c As Char In Me.txtPassword.Text
            passwordToHash.AppendChar(c)
        Next
        passwordToHash.MakeReadOnly()
        reg.WriteUserRegValue(reg.AppRegKey & "\Drives\" & drive, "Password", crypt.HashSecureStringToBase64String(passwordToHash))
        reg.WriteUserRegValue(reg.AppRegKey & "\Drives\" & drive, "Folder", Me.txtFolderToMapTo.Text)
        reg.WriteUserRegValue(reg.AppRegKey & "\Drives\" & drive, "OperatingMode", CInt(DirectCast(Me.cmbOperatingMode.SelectedItem, ComboBoxItem).Value))

        ' A missing or zero Count is written as 1; any other Count is raised by one, so 2
        ' becomes 3.
        If reg.ReadUserRegValue(reg.AppRegKey & "\Drives", "Count") Is Nothing OrElse Convert.ToInt32(reg.ReadUserRegValue(reg.AppRegKey & "\Drives", "Count")) = 0 Then
            reg.WriteUserRegValue(reg.AppRegKey & "\Drives", "Count", 1)
        Else
            reg.WriteUserRegValue(reg.AppRegKey & "\Drives", "Count", Convert.ToInt32(reg.ReadUserRegValue(reg.AppRegKey & "\Drives", "Count")) + 1)
        End If

        ' Explorer reads the default values of DriveIcons\<letter>\DefaultIcon and DefaultLabel to
        ' show the icon and label for that letter; an empty name falls back to "DriveBarricader".
        reg.WriteSystemRegValue("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\DriveIcons\" & drive.Substring(0, 1) & "\DefaultIcon", "", Application.StartupPath & "\DriveBarricader.ico")
        If Me.txtDriveName.Text <> "" Then
            reg.WriteSystemRegValue("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\DriveIcons\" & drive.Substring(0, 1) & "\DefaultLabel", "", Me.txtDriveName.Text)
        Else
            reg.WriteSystemRegValue("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\DriveIcons\" & drive.Substring(0, 1) & "\DefaultLabel", "", "DriveBarricader")
        End If

        reg.Dispose()
        crypt.Dispose()

        ' A second SecureString is built for the in-memory drive, separate from the one passed to
        ' the hash.
        Dim password As SecureString = New SecureString
        For Each c As Char In Me.txtPassword.Text
            password.AppendChar(c)
        Next
        password.MakeReadOnly()
        ' drives.Count is read before Add, so the new drive gets the next zero-based index; with
        ' two drives already listed it receives 2.
        Dim drive2Add As BarricadedDrive = New BarricadedDrive(drive, password, CType(CInt(DirectCast(Me.cmbOperatingMode.SelectedItem, ComboBoxItem).Value), OperatingMode), drives.Count)
        drives.Add(drive2Add)

        Me.Close()
    End Sub

    Private Sub lblURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblURL.Click
        Process.Start("http://www.vendor.example")
    End Sub

    Private Sub tsbAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAbout.Click
        Dim frmA As New frmAbout
        frmA.ShowDialog()
        frmA.Dispose()
    End Sub

    Private Sub lblDonation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDonation.Click
        Process.Start("http://www.vendor.example/Donate.aspx")
    End Sub

    Private Sub btnFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolder.Click
        With New FolderBrowserDialog
            .Description = "Select a folder to map as a drive..."
            .ShowNewFolderButton = True
            ' The folder text changes only when the user confirms with OK; the dialog is disposed
            ' on both paths.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtFolderToMapTo.Text = .SelectedPath
            End If
            .Dispose()
        End With
    End Sub
End Class
