' Asks for a drive's password twice and enables OK only when both entries are non-empty and equal.
' On OK it compares a Base64 hash of the entry with the hash stored under the drive's key through
' Registry. On a match it hides itself, registers a new BarricadedDrive in Main.drives and closes
' with OK. Otherwise it shows an error and stays open for another try.
Imports TormeRix.com_Utilities

Public Class frmDrivePassword


#Region "Global variables"
    ''' <summary>
    ''' Drive given to the constructor; used for the heading and to build the key path
    ''' AppRegKey\Drives\&lt;drive&gt;.
    ''' </summary>
    Private _drive As String
#End Region

#Region "New()"
    Public Sub New(ByVal drive As String)

        ' Denne metoden kreves av Windows Form Designer.
        InitializeComponent()

        ' Legg til kode for oppstart etter at InitializeComponent er kalt.
        _drive = drive
    End Sub
#End Region

#Region "Textbox changed"
    Private Sub txt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged, txtConfirmPassword.TextChanged

        ' The empty check comes first, so two empty boxes, which are equal, still leave OK
        ' disabled.
        If txtPassword.Text = "" OrElse txtConfirmPassword.Text = "" Then
            btnOK.Enabled = False
        ElseIf txtPassword.Text = txtConfirmPassword.Text Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If
    End Sub
#End Region

#Region "Cancel"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

#Region "OK"
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim reg As New Registry(Application.ProductName)
        Dim crypto As New Crypto

        ' Only hashes are compared; the typed password is hashed and matched against the stored
        ' value.
        If crypto.HashStringToBase64String(txtPassword.Text) = reg.ReadUserRegValue(reg.AppRegKey & "\Drives\" & _drive, "Password").ToString Then
            Me.Hide()
            Dim bd As BarricadedDrive

            ' Filled one character at a time and then made read-only, so it can't change after
            ' being handed to the BarricadedDrive.
            Dim passwd As New Security.SecureString

            For Each ch As Char In txtPassword.Text
                passwd.AppendChar(ch)
            Next
            passwd.MakeReadOnly()

            ' Count is read before Add, so an empty list gives 0 and a list of two drives gives 2.
            bd = New BarricadedDrive(_drive, passwd, reg.ReadUserRegValue(reg.AppRegKey & "\Drives\" & _drive, "OperatingMode"), Main.drives.Count)
            Main.drives.Add(bd)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show(Me, "The password you supplied are incorrect!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' Runs on both branches, after Close on a match.
        crypto.Dispose()
        reg.Dispose()
    End Sub
#End Region

#Region "Form Load"
    Private Sub frmDrivePassword_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblHeading.Text = "Password for drive " & _drive
    End Sub
#End Region

#Region "lbURL_Click"
    Private Sub lblURL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblURL.Click
        Process.Start("http://www.vendor.example")
    End Sub
#End Region

#Region "About"
    Private Sub tsbAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAbout.Click
        Dim myfrmAbout As New frmAbout
        myfrmAbout.ShowDialog()
        ' A form shown with ShowDialog isn't disposed when it closes, so it is disposed here.
        myfrmAbout.Dispose()
    End Sub
#End Region

#Region "Donate"
    Private Sub lblDonation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDonation.Click
        Process.Start("http://www.vendor.example/Donate.aspx")
    End Sub
#End Region

End Class
