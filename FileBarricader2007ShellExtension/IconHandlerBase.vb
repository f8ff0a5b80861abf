Imports System.IO
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.ComponentModel

''' <summary>
''' Shared COM plumbing for Explorer icon handlers. Derived classes supply only the icon location
''' and the drawing.
''' </summary>
Public MustInherit Class IconHandlerBase
    Implements IExtractIconA, IExtractIconW
    Implements System.Runtime.InteropServices.ComTypes.IPersistFile
    ' Called once for each instance of the class. 
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_FileName As String

    ' Our interface to the outside world - the item we're extracting 
    ' the icon for. 
    Public ReadOnly Property Filename() As String
        Get
            Return Me.m_FileName
        End Get
    End Property

    Protected Sub New()
    End Sub

    ' Implemented in derived classes to tell Explorer how (and may be where) 
    ' to get the icon for the item. 
    Public MustOverride Function OnGetIconLocation( _
        ByRef iconFile As String, _
        ByRef iconIndex As Integer, _
        ByVal flags As IconHandlerFlags _
        ) As IconHandlerReturnFlags

    ' Implemented in the derived class. Explorer uses this routine to 
    ' retrieve the icons to be displayed in both large and small modes. 
    Public MustOverride Sub OnExtractIcon( _
        ByVal iconFile As String, _
        ByVal iconIndex As Integer, _
        ByRef largeIcon As IntPtr, _
        ByRef smallIcon As IntPtr, _
        ByVal largeSize As Integer, _
        ByVal smallSize As Integer _
    )

#Region "IPersistFile implementation (the only member we implement the hard way)"
    ' These are major warts. The inherited class shouldn't need to care 
    ' about these. Why API designers get so hyped up about obscuring 
    ' perfectly useful functionality from developers is beyond me. 
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Sub GetClassID(ByRef pClassID As Guid) Implements _
        System.Runtime.InteropServices.ComTypes.IPersistFile.GetClassID
    End Sub

    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Sub GetCurFile(ByRef ppszFileName As String) Implements _
        System.Runtime.InteropServices.ComTypes.IPersistFile.GetCurFile
    End Sub

    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Function IsDirty() As Integer Implements _
        System.Runtime.InteropServices.ComTypes.IPersistFile.IsDirty
    End Function

    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Sub Load(ByVal pszFileName As String, ByVal dwMode As Integer) _
        Implements _
        System.Runtime.InteropServices.ComTypes.IPersistFile.Load
        ' Load is the only IPersistFile member with a body. It sets the path that Filename
        ' returns, which stays Nothing until Load runs.
        Me.m_FileName = pszFileName
    End Sub

    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Sub Save(ByVal pszFileName As String, ByVal fRemember As Boolean) _
        Implements _
        System.Runtime.InteropServices.ComTypes.IPersistFile.Save
    End Sub

    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Sub SaveCompleted(ByVal pszFileName As String) Implements _
        System.Runtime.InteropServices.ComTypes.IPersistFile.SaveCompleted
    End Sub
#End Region

#Region "IExtractIcon implementations - file is always specified separately"
    ' Most icon handlers have the file name in the Filename property, 
    ' set when IPersistFile.Load is called. However, IThumbnailProvider 
    ' handlers (Vista only) get their file name explicitly from the 
    ' Extract routine - so the filename is passed in pszFile and should 
    ' be used.
    ' There's a strong inference in the design spec: 
    ' http://msdn.microsoft.com/library/default.asp?url=/library/en-us/shellcc/platform/shell/programmersguide/shell_adv/iconimagehandlers.asp 
    ' that Explorer may also call both IPersistFile.Load and Extract, 
    ' so we have to use the Extract filename over the Filename property. 
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Sub IExtractIconA_Extract( _
        ByVal pszFile As String, _
        ByVal nIconIndex As Integer, _
        ByRef phiconLarge As IntPtr, _
        ByRef phiconSmall As IntPtr, _
        ByVal nIconSize As Integer _
    ) Implements IExtractIconA.Extract
        ' nIconSize packs two sizes: the low word is the large size and the high word is the small
        ' size. For example, 1048608 gives large 32 and small 16.
        Dim largeSize As Integer = nIconSize And 65535
        Dim smallSize As Integer = nIconSize \ 65536
        Me.OnExtractIcon(pszFile, nIconIndex, phiconLarge, phiconSmall, _
            largeSize, smallSize)
    End Sub

    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Function IExtractIconA_GetIconLocation( _
        ByVal uFlags As IconHandlerFlags, _
        ByVal szIconFile As IntPtr, _
        ByVal cchMax As Integer, _
        ByRef piIndex As Integer _
    ) As IconHandlerReturnFlags Implements IExtractIconA.GetIconLocation
        Dim file As String = Nothing
        Try
            Dim flags As IconHandlerReturnFlags = _
                Me.OnGetIconLocation(file, piIndex, uFlags)
            ' In this ANSI version an empty string also counts as no file, and NotFilename tells
            ' Explorer to ignore szIconFile.
            If (file Is Nothing OrElse file.Length = 0) Then
                Return flags Or IconHandlerReturnFlags.NotFilename
            End If
            ' Convert from .NET string to C null-terminated string 
            file &= ControlChars.NullChar
            ' cchMax is the buffer capacity. The copy length is the smaller of that capacity and
            ' the string plus its terminator; "C:\a.ico" plus null copies 9 into a 260-character
            ' buffer.
            If (file.Length < cchMax) Then
                cchMax = file.Length
            End If
            ' ASCII gives one byte per character, so the character count equals the byte count.
            ' Any non-ASCII character becomes "?".
            Marshal.Copy(System.Text.Encoding.ASCII.GetBytes(file), 0, szIconFile, cchMax)
            Return flags
        Catch ex As Exception
            ' Don't throw exceptions back to Explorer - they could be nasty! 
            Return _
                IconHandlerReturnFlags.PerInstance Or _
                IconHandlerReturnFlags.NotFilename Or _
                IconHandlerReturnFlags.DontCache
        End Try
    End Function

    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Sub IExtractIconW_Extract( _
        ByVal pszFile As String, _
        ByVal nIconIndex As Integer, _
        ByRef phiconLarge As IntPtr, _
        ByRef phiconSmall As IntPtr, _
        ByVal nIconSize As Integer _
    ) Implements IExtractIconW.Extract
        ' Same size unpacking as the ANSI version: low word large, high word small.
        Dim largeSize As Integer = nIconSize And 65535
        Dim smallSize As Integer = nIconSize \ 65536
        Me.OnExtractIcon(pszFile, nIconIndex, phiconLarge, phiconSmall, _
            largeSize, smallSize)
    End Sub

    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Function IExtractIconW_GetIconLocation(ByVal uFlags As IconHandlerFlags, ByVal szIconFile As IntPtr, ByVal cchMax As Integer, ByRef piIndex As Integer) As IconHandlerReturnFlags Implements IExtractIconW.GetIconLocation
        Dim file As String = Nothing
        Try
            Dim flags As IconHandlerReturnFlags = _
                Me.OnGetIconLocation(file, piIndex, uFlags)
            ' Unlike the ANSI version, an empty string is copied as a lone terminator instead of
            ' setting NotFilename.
            If (file Is Nothing) Then
                Return flags Or IconHandlerReturnFlags.NotFilename
            End If
            ' Convert from .NET string to C null-terminated string 
            file &= ControlChars.NullChar
            If (file.Length < cchMax) Then
                cchMax = file.Length
            End If
            ' This copies UTF-16 characters, so cchMax is counted in characters, matching the wide
            ' interface.
            Marshal.Copy(file.ToCharArray(), 0, szIconFile, cchMax)
            Return flags
        Catch ex As Exception
            ' Don't throw exceptions back to Explorer - they could be nasty! 
            Return _
                IconHandlerReturnFlags.PerInstance Or _
                IconHandlerReturnFlags.NotFilename Or _
                IconHandlerReturnFlags.DontCache
        End Try
    End Function
#End Region

#Region "Registration"
    ' Register the icon handler with the FileType. Although this would 
    ' seem nicer in the derived classes, it can't be done there. 
    ' See that class for details. 
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    <ComRegisterFunction()> _
    Private Shared Sub ComReg(ByVal t As Type)
        ' t is the type being registered, so this one method serves every derived handler.
        Common.RegisterExtension(t, "IconHandler")
    End Sub

    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    <ComUnregisterFunction()> _
    Private Shared Sub ComUnreg(ByVal t As Type)
        ' Must use the same key name as ComReg, or unregistering leaves entries behind.
        Common.UnregisterExtension(t, "IconHandler")
    End Sub
#End Region
End Class
