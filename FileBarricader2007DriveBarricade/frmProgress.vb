Public Class frmProgress

    Private _driveNumber As Integer

    Public Sub New(ByVal driveNumber As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _driveNumber = driveNumber

    End Sub

    Private Sub frmProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim utils As New TormeRix.com_Utilities.Utilities
        ' Restores the position saved when the form last closed.
        utils.LoadFormSettings(Application.ProductName, Me, False)
        utils.Dispose()
    End Sub

    Private Sub frmProgress_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            ' A close requested by the user is refused, so settings are saved only when the form
            ' closes for another reason.
            Case CloseReason.UserClosing
                e.Cancel = True
            Case Else
                Dim utils As New TormeRix.com_Utilities.Utilities
                utils.SaveFormSettings(Application.ProductName, Me, False)
                utils.Dispose()
        End Select
    End Sub

    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        ' Only exactly 420x265 counts as expanded; any other size, including the initial designer
        ' height, expands the options panel.
        If (Me.Size.Width = 420) AndAlso (Me.Size.Height = 265) Then
            btnOptions.Image = New Icon(Application.StartupPath & "\Down.ico").ToBitmap
            Me.Size = New Size(420, 173)
        Else
            btnOptions.Image = New Icon(Application.StartupPath & "\Up.ico").ToBitmap
            Me.Size = New Size(420, 265)
        End If
    End Sub

End Class
