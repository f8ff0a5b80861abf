' Builds a per-file icon for two file types by drawing the icon associated with the file's name
' minus its last four characters, then overlaying the small icon of a program whose path is read
' from the registry. Returning no icon file makes the base class add NotFilename, so the shell
' asks this class to extract an icon for each item. Filename is set by IPersistFile.Load before
' extraction, and the base class splits the requested size into large and small sizes.
Imports TormeRix.com_Utilities
Imports System.BitConverter
Imports System.Drawing
Imports System.Runtime.InteropServices

<ComClass(IconHandlerFB2007FBXFile.ClassId, IconHandlerFB2007FBXFile.InterfaceId, IconHandlerFB2007FBXFile.EventsId), ExtensionFileTypes("FBXFile,FBMFile")> _
Public Class IconHandlerFB2007FBXFile
    Inherits IconHandlerBase

#Region "COM GUIDs"
    Public Const ClassId As String = "FB24D576-F37E-4533-9FF6-6D622FD071AC"
    Public Const InterfaceId As String = "FE1C4DE9-E89B-417c-B0EC-CC819F437A1E"
    Public Const EventsId As String = "5B6AD823-1AD0-45ce-A93A-51D0C08B871B"
#End Region

    Public Overrides Function OnGetIconLocation(ByRef iconFile As String, ByRef iconIndex As Integer, ByVal flags As IconHandlerFlags) As IconHandlerReturnFlags
        ' iconFile stays Nothing, so the shell gets NotFilename too; DontCache keeps one file's
        ' composed icon from being reused for another file.
        Return IconHandlerReturnFlags.PerInstance Or IconHandlerReturnFlags.DontCache
    End Function

    Public Overrides Sub OnExtractIcon(ByVal iconFile As String, ByVal iconIndex As Integer, ByRef largeIcon As IntPtr, ByRef smallIcon As IntPtr, ByVal largeSize As Integer, ByVal smallSize As Integer)
        Dim reg As New TormeRix.com_Utilities.Registry("FileBarricader™ 2007")
        Dim pgm As String = reg.ReadSystemRegValue(reg.AppRegKey & "\Settings", "Executable").ToString
        reg.Dispose()

        Dim ico As New TormeRix.com_Utilities.FileIcons
        ' Dropping the last four characters turns "report.docx.fbx" into "report.docx", so the
        ' underlying document's own type icon is used.
        Dim fileLargeIcon As Icon = ico.GetAssociatedFileIconAsIcon(Me.Filename.Substring(0, Me.Filename.Length - 4), True)
        Dim fileSmallIcon As Icon = ico.GetAssociatedFileIconAsIcon(Me.Filename.Substring(0, Me.Filename.Length - 4), False)
        Dim pgmLargeIcon As Icon = ico.GetAssociatedFileIconAsIcon(pgm, True)
        Dim pgmSmallIcon As Icon = ico.GetAssociatedFileIconAsIcon(pgm, False)
        ico.Dispose()

        Dim lrgBm As New Bitmap(largeSize, largeSize)
        Dim smlBm As New Bitmap(smallSize, smallSize)

        Dim g As Graphics = Graphics.FromImage(lrgBm)
        g.DrawIcon(fileLargeIcon, 0, 0)
        ' The badge goes in the bottom-right corner. A 32-pixel bitmap with a 16-pixel badge puts it
        ' at (16, 16).
        g.DrawIcon(pgmSmallIcon, largeSize - pgmSmallIcon.Width, largeSize - pgmSmallIcon.Height)
        ' GetHicon makes a separate icon handle that goes to the caller, so it stays valid after
        ' the bitmap is disposed below.
        largeIcon = lrgBm.GetHicon
        g.Dispose()

        Dim g1 As Graphics = Graphics.FromImage(smlBm)
        g1.DrawIcon(fileSmallIcon, 0, 0)
        ' The small icon gets the badge at half its size, so the file's icon still shows.
        g1.DrawIcon(pgmSmallIcon, New Rectangle(smallSize \ 2, smallSize \ 2, smallSize \ 2, smallSize \ 2))
        smallIcon = smlBm.GetHicon
        g1.Dispose()

        lrgBm.Dispose()
        smlBm.Dispose()

        fileLargeIcon.Dispose()
        fileSmallIcon.Dispose()
        pgmLargeIcon.Dispose()
        pgmSmallIcon.Dispose()
    End Sub

End Class
