' Offers a choice of what to do once drive work ends. The finishing choices and the process-only
' choice wait for every barricaded drive in the shared drives collection to stop encrypting and
' decrypting, then dispose it. The finishing choices then shut down, restart or log off. The
' forced choices act at once without touching the drives, and close-only does nothing. The
' Shutdown helper is disposed and the dialog closes with OK.
Imports TormeRix.com_Utilities
Imports System.Threading

Public Class frmShutdown

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Hidden first because the polling loops below block the UI thread, sleeping 500 ms per
        ' check until each drive goes idle.
        Me.Hide()
        Dim oShutdown As New Shutdown
        ' Select Case True runs only the first branch whose radio button is checked.
        Select Case True
            Case rbnFinishShutdown.Checked = True
                For Each bd As BarricadedDrive In drives
                    While bd.Encrypting OrElse bd.Decrypting
                        Thread.Sleep(500)
                    End While
                    bd.Dispose()
                Next
                oShutdown.ShutdownWindows(Shutdown.EWX.EWX_SHUTDOWN)
            Case rbnFinishRestart.Checked = True
                For Each bd As BarricadedDrive In drives
                    While bd.Encrypting OrElse bd.Decrypting
                        Thread.Sleep(500)
                    End While
                    bd.Dispose()
                Next
                oShutdown.ShutdownWindows(Shutdown.EWX.EWX_REBOOT)
            Case rbnFinishLogOff.Checked = True
                For Each bd As BarricadedDrive In drives
                    While bd.Encrypting OrElse bd.Decrypting
                        Thread.Sleep(500)
                    End While
                    bd.Dispose()
                Next
                oShutdown.ShutdownWindows(Shutdown.EWX.EWX_LOGOFF)
            Case rbnShutdown.Checked = True
                ' OR-ing in EWX_FORCE makes the request forced, and these branches neither wait
                ' for nor dispose any drive.
                oShutdown.ShutdownWindows(Shutdown.EWX.EWX_SHUTDOWN Or Shutdown.EWX.EWX_FORCE)
            Case rbnRestart.Checked = True
                oShutdown.ShutdownWindows(Shutdown.EWX.EWX_REBOOT Or Shutdown.EWX.EWX_FORCE)
            Case rbnLogOff.Checked = True
                oShutdown.ShutdownWindows(Shutdown.EWX.EWX_LOGOFF Or Shutdown.EWX.EWX_FORCE)
            Case rbnCloseOnly.Checked = True
                'do nothing... just close
            Case rbnProcessOnly.Checked = True
                For Each bd As BarricadedDrive In drives
                    While bd.Encrypting OrElse bd.Decrypting
                        Thread.Sleep(500)
                    End While
                    bd.Dispose()
                Next
            ' Reached only when none of the radio buttons is checked.
            Case Else
                MessageBox.Show(Me, "You have to select at least one of the options, or cancel this dialog.", "Options", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Show()
        End Select
        oShutdown.Dispose()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
