''' <summary>
''' The About box, filled from the attributes of the program's own assembly. The self-decryptor
''' and DriveBarricader compile this same file.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblInfo As New Label
    Friend WithEvents btnOK As New Button

    Public Sub New()
        With My.Application.Info
            lblInfo.Text = .ProductName & vbNewLine & "Version " & .Version.ToString & vbNewLine & vbNewLine & .Copyright & vbNewLine & .CompanyName & vbNewLine & vbNewLine & .Description
            Me.Text = "About " & .ProductName
        End With

        lblInfo.SetBounds(12, 12, 360, 130)
        btnOK.SetBounds(297, 150, 75, 23)
        btnOK.Text = "OK"
        btnOK.DialogResult = Windows.Forms.DialogResult.OK

        Me.ClientSize = New Size(384, 185)
        Me.Controls.AddRange(New Control() {lblInfo, btnOK})
        Me.AcceptButton = btnOK
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

End Class
