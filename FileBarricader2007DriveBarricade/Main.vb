Imports TormeRix.com_Utilities

''' <summary>
''' The start of DriveBarricader: every configured drive asks for its password, then the program
''' waits in the notification area until its exit dialog ends it.
''' </summary>
Public Module Main

    ''' <summary>
    ''' The drives mapped while the program runs.
    ''' </summary>
    Public drives As New List(Of BarricadedDrive)

    Private _notifyIcon As NotifyIcon

    ''' <summary>
    ''' A combo box item bound through DisplayMember "Text" and ValueMember "Value".
    ''' </summary>
    Public Class ComboBoxItem
        Private _text As String
        Private _value As Object

        Public Sub New(ByVal text As String, ByVal value As Object)
            _text = text
            _value = value
        End Sub

        Public ReadOnly Property Text() As String
            Get
                Return _text
            End Get
        End Property

        Public ReadOnly Property Value() As Object
            Get
                Return _value
            End Get
        End Property
    End Class

    <STAThread()> _
    Public Sub Main()
        Application.EnableVisualStyles()

        ' Each drive has its own key under Drives, named by its letter, e.g. "E:".
        Dim reg As New Registry(Application.ProductName)
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(reg.AppRegKey & "\Drives")
            If key IsNot Nothing Then
                For Each drive As String In key.GetSubKeyNames()
                    Using frm As New frmDrivePassword(drive)
                        frm.ShowDialog()
                    End Using
                Next
            End If
        End Using
        reg.Dispose()

        Dim menu As New ContextMenuStrip
        menu.Items.Add("Add drive...", Nothing, AddressOf AddDrive_Click)
        menu.Items.Add("Exit...", Nothing, AddressOf Exit_Click)

        _notifyIcon = New NotifyIcon
        _notifyIcon.Icon = New Icon(Application.StartupPath & "\DriveBarricader.ico")
        _notifyIcon.Text = Application.ProductName
        _notifyIcon.ContextMenuStrip = menu
        _notifyIcon.Visible = True

        Application.Run()

        _notifyIcon.Dispose()
    End Sub

    Private Sub AddDrive_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using frm As New frmAddDrive
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The exit dialog disposes the drives as the user chooses; OK ends the program.
    ''' </summary>
    Private Sub Exit_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using frm As New frmShutdown
            If frm.ShowDialog() = DialogResult.OK Then
                _notifyIcon.Visible = False
                Application.Exit()
            End If
        End Using
    End Sub

End Module

''' <summary>
''' How a barricaded drive keeps its files encrypted (the values frmAddDrive offers).
''' </summary>
Public Enum OperatingMode
    EncryptOnAdd = 1
    DecryptOnStartEncryptOnClose = 2
End Enum
