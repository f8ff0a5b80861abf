''' <summary>
''' Modal dialog whose OK and Cancel buttons only set DialogResult and close, so the caller that
''' showed it reads that result to decide what to do next; its labels open web pages and its toolbar
''' button shows the about box.
''' </summary>
Public Class frmPassword

    Private Sub lblDonation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDonation.Click
        Process.Start("http://www.tormerix.com/Donate.aspx")
    End Sub

    Private Sub lblURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblURL.Click
        Process.Start("http://www.tormerix.com")
    End Sub

    Private Sub tsbAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAbout.Click
        Dim newAbout As New frmAbout
        newAbout.ShowDialog()
        ' A form shown with ShowDialog is hidden, not released, when closed, so it is disposed
        ' explicitly.
        newAbout.Dispose()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
