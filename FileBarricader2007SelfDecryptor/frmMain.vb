' Decrypts the running executable into a file whose path is the executable's path minus its last
' four characters, using the Crypto class, and shows the executable's details and live progress.
' btnOK_Click drives the whole run on the UI thread. CryptoProgress events update the progress bar
' and pump messages so Cancel and run-in-background clicks are still handled. The shared _cancel
' flag carries a cancel request from btnCancel_Click into the next progress event. _location holds
' the window position while the window is parked off-screen.
Imports System.Security
Imports System.IO

Public Class frmMain

    ''' <summary>
    ''' Set by btnCancel_Click and consumed, then reset, by _crypto_CryptoProgress.
    ''' </summary>
    Private _cancel As Boolean
    ''' <summary>
    ''' Declared WithEvents so _crypto_CryptoProgress receives progress from whichever instance
    ''' btnOK_Click last created.
    ''' </summary>
    Private WithEvents _crypto As Crypto
    Private _location As Point

#Region " lblURL_Click "
    Private Sub lblURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblURL.Click
        Process.Start("http://www.vendor.example")
    End Sub
#End Region

#Region " txt_TextChanged "
    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        ' Keeps OK disabled until a password has been typed.
        If txtPassword.Text = "" Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
        End If
    End Sub
#End Region

#Region " btnCancel_Click "
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The button says "Cancel" only while btnOK_Click is running, so here it asks to cancel;
        ' afterwards it reads "Close" and closes the form.
        If btnCancel.Text = "Cancel" Then
            If MessageBox.Show(Me, "Are you sure you want to cancel?", "Cancel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                _cancel = True
            End If

        Else
            Me.Close()
        End If
    End Sub
#End Region

#Region " frmMain_Load "
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Shows and paints the form before initial setup, then sets the heading for the current
        ' tab and focuses the password box.
        Me.Show()
        Application.DoEvents()

        tabMain_SelectedIndexChanged(Nothing, Nothing)

        txtPassword.Focus()

    End Sub
#End Region

#Region " GetInformation "
    Private Sub GetInformation()

        Try

            Dim fi As FileInfo
            Dim strMsg As String = Nothing

            fi = New FileInfo(Application.ExecutablePath())

            strMsg = "File name:".PadRight(20) & fi.Name.ToString() & vbNewLine

            ' Picks the largest unit whose value stays at or below 1024. For example, 1536 bytes
            ' is 1.5, giving "1.5 KB", while exactly 1024 bytes stays "1024 bytes".
            If fi.Length <= 1024 Then
                strMsg &= "File size:".PadRight(20) & Math.Round(CDec(fi.Length), 2) & " bytes" & vbNewLine

            ElseIf fi.Length / 1024 <= 1024 Then
                strMsg &= "File size:".PadRight(20) & Math.Round(fi.Length / 1024, 2) & " KB" & vbNewLine

            ElseIf fi.Length / 1024 / 1024 <= 1024 Then
                strMsg &= "File size:".PadRight(20) & Math.Round(fi.Length / 1024 / 1024, 2) & " MB" & vbNewLine

            ElseIf fi.Length / 1024 / 1024 / 1024 <= 1024 Then
                strMsg &= "File size:".PadRight(20) & Math.Round(fi.Length / 1024 / 1024 / 1024, 2) & " GB" & vbNewLine

            End If

            strMsg &= "Creation time:".PadRight(20) & CStr(fi.CreationTime()) & vbNewLine
            strMsg &= "Last access time:".PadRight(20) & CStr(fi.LastAccessTime()) & vbNewLine
            strMsg &= "Last write time:".PadRight(20) & CStr(fi.LastWriteTime()) & vbNewLine
            strMsg &= "Attributes:".PadRight(20) & fi.Attributes.ToString()

            If strMsg <> "" Then
                lblFileInfoProgress.Text = strMsg

            End If

            picFileInfoProgress.Image = Me.Icon.ToBitmap

        Catch ex As Exception
            MessageBox.Show(Me, "An error has occurred: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub
#End Region

#Region " tabMain_SelectedIndexChanged "
    Private Sub tabMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        Select Case tabMain.SelectedIndex

            Case 0
                lblHeading.Text = "Decryption options"

            Case 1
                lblHeading.Text = "Decryption progress"

        End Select
    End Sub
#End Region

#Region " btnOK_Click "
    ''' <summary>
    ''' Prompts again and retries for as long as the decryption fails with the invalid-password
    ''' message. Any other error, or dismissing the prompt, goes to the outer handler, which marks
    ''' the run failed.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        btnRunInBackground.Enabled = True
        btnOK.Enabled = False

        tabMain.SelectedIndex = 1

        DisableChildren(tbpOptions)

        btnCancel.Text = "Cancel"
        Dim failed As Boolean = False

        Try

            Dim fi As New FileInfo(Application.ExecutablePath)
            Dim done As Boolean

            While Not done
                Try

                    GetInformation()

                    ' The target is the executable path minus its last four characters, so
                    ' "report.doc.exe" becomes "report.doc". An existing empty target is allowed;
                    ' a non-empty one stops the run.
                    If System.IO.File.Exists(fi.FullName.Substring(0, fi.FullName.Length - 4)) Then
                        If New System.IO.FileInfo(fi.FullName.Substring(0, fi.FullName.Length - 4)).Length <> 0 Then
                            Throw New Exception("The target file already exists.")
                        End If
                    End If

                    Dim ss As New SecureString
                    Dim c As Char

                    ' Copies the password into a SecureString one character at a time and locks it
                    ' before handing it to Crypto.
                    For Each c In txtPassword.Text
                        ss.AppendChar(c)
                    Next

                    ss.MakeReadOnly()

                    _crypto = New Crypto

                    If Not _cancel Then
                        _crypto.DecryptFile(fi.FullName, fi.FullName.Substring(0, fi.FullName.Length - 4), ss)
                    End If

                    _crypto.Dispose()

                    done = True

                Catch ex As Exception
                    ' Only this exact message text triggers the retry prompt.
                    If ex.Message = "The password specified is invalid." Then
                        Dim frmPass As New frmPassword

                        frmPass.lblText.Text = "The password specified is invalid for '" & fi.FullName & "'." & vbNewLine & "Please supply the correct password."

                        If frmPass.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' The new password goes back into txtPassword so the next loop pass
                            ' builds its SecureString from it.
                            txtPassword.Text = frmPass.txtPassword.Text
                            frmPass.Dispose()

                        Else
                            frmPass.Dispose()
                            done = True
                            Throw ex

                        End If
                    Else
                        Throw ex
                    End If
                End Try
            End While

        Catch ex As Exception
            failed = True
            MessageBox.Show(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' Whether the run succeeded or failed, the window is brought back from background mode and
        ' the button switches to "Close".
        btnRunInBackground.Enabled = False
        notifyIcon.Visible = False

        If ShowInTaskbar = False Then
            ShowInTaskbar = True
            SetDesktopLocation(_location.X, _location.Y)
        End If

        btnCancel.Text = "Close"
        btnCancel.Focus()

        If Not failed Then
            MessageBox.Show(Me, "The process has completed!", "Done", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub
#End Region

#Region " _crypto_CryptoProgress "
    Private Sub _crypto_CryptoProgress(ByVal sender As Object, ByVal e As CryptoEventArgs) Handles _crypto.CryptoProgress
        ' Runs while DecryptFile is still working.
        pgbProgress.Value = CInt(e.PercentageDone)

        ' The TimeLeft text keeps only its first eight characters, for example "00:01:30" from
        ' "00:01:30.5000000".
        lblProgress.Text = e.StatusDescription & ". " & e.PercentageDone.ToString("#,##0.00") & " % @ " & (e.BytesPerSecond / 1024).ToString("#,##0.00") & " KB/s (" & (e.BytesPerSecond / 1024 / 1024).ToString("#,##0.00") & " MB/s). Time left: " & e.TimeLeft.ToString.Substring(0, 8) & "."

        ' Passes a pending cancel request to Crypto through e.Cancel, then clears the flag so it
        ' is reported only once.
        If _cancel Then
            e.Cancel = _cancel
            _cancel = False

        End If

        ' Lets queued clicks, such as Cancel or Run in background, be processed during the long
        ' decryption call.
        Application.DoEvents()

    End Sub
#End Region

#Region " tsbAbout_Click "
    Private Sub tsbAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAbout.Click
        Dim frm As New frmAbout

        frm.ShowDialog()

        frm.Dispose()

    End Sub
#End Region

#Region " lblDonation_Click "
    Private Sub lblDonation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDonation.Click
        Process.Start("http://www.vendor.example/Donate.aspx")
    End Sub
#End Region

#Region " DisableChildren "
    Private Sub DisableChildren(ByVal control As Control)
        Dim c As Control

        ' Only direct children are disabled; errors from a single control are ignored so the loop
        ' goes on.
        For Each c In control.Controls

            Try
                c.Enabled = False

            Catch

            End Try

        Next

    End Sub
#End Region

#Region " btnRunInBackground_Click "
    Private Sub btnRunInBackground_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunInBackground.Click
        notifyIcon.Visible = True

        ' Drops the thread and the process to their lowest priorities while the window is hidden.
        Threading.Thread.CurrentThread.Priority = Threading.ThreadPriority.Lowest
        Process.GetCurrentProcess().PriorityClass = ProcessPriorityClass.Idle

        notifyIcon.ShowBalloonTip(2500)

        ' Saves the on-screen position so it can be restored later.
        _location.X = Me.Left
        _location.Y = Me.Top

        ShowInTaskbar = False

        ' Hides the window by moving it three times its own size up and to the left, off the
        ' desktop.
        SetDesktopLocation(0 - (Me.Width * 3), 0 - (Me.Height * 3))

    End Sub
#End Region

#Region " notifyIcon_DoubleClick "
    Private Sub notifyIcon_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles notifyIcon.DoubleClick
        ' Restores the saved position and normal priorities. btnOK_Click restores the position too
        ' when the run ends.
        ShowInTaskbar = True
        SetDesktopLocation(_location.X, _location.Y)
        notifyIcon.Visible = False

        Threading.Thread.CurrentThread.Priority = Threading.ThreadPriority.Normal
        Process.GetCurrentProcess().PriorityClass = ProcessPriorityClass.Normal

    End Sub
#End Region

End Class
