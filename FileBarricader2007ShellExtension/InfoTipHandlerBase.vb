Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.ComponentModel

''' <summary>
''' Shared COM plumbing for Explorer tooltip handlers. Derived classes supply only the text.
''' </summary>
Public MustInherit Class InfoTipHandlerBase
    Implements IQueryInfo
    Implements System.Runtime.InteropServices.ComTypes.IPersistFile

    ' Called once for each instance of the class. 
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private m_FileName As String
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private m_Size As Size
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private m_ColorDepth As Integer
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private m_Flags As ThumbnailFlags

    ' Our interface to the outside world - the item that we're to 
    ' provide a tool tip for. 
    Public ReadOnly Property Filename() As String
        Get
            Return Me.m_FileName
        End Get
    End Property

    Protected Sub New()
    End Sub

    ' Implemented in the derived classes. Called by Explorer when it 
    ' needs a tooltip for this item. 
    Public MustOverride Function OnGetInfoTip(ByVal flags As QueryInfoFlags) As String

    ''' <summary>
    ''' Always returns no flags. This method is not Overridable, so derived classes cannot change
    ''' the result.
    ''' </summary>
    Public Function OnGetInfoFlags() As InfoFlags
        Return 0
    End Function

#Region "IPersistFile implementation (the only member we implement the hard way)"
    ' These are major warts. The inherited class shouldn't need to care 
    ' about these. Why API designers get so hyped up about obscuring 
    ' perfectly useful functionality from developers is beyond me. 
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Sub GetClassID(ByRef pClassID As Guid) Implements _
        System.Runtime.InteropServices.ComTypes.IPersistFile.GetClassID
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Sub GetCurFile(ByRef ppszFileName As String) Implements _
        System.Runtime.InteropServices.ComTypes.IPersistFile.GetCurFile
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Function IsDirty() As Integer Implements _
        System.Runtime.InteropServices.ComTypes.IPersistFile.IsDirty
    End Function

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Sub Load(ByVal pszFileName As String, ByVal dwMode As Integer) _
        Implements _
        System.Runtime.InteropServices.ComTypes.IPersistFile.Load
        ' Filename is set only here, so OnGetInfoTip sees Nothing if Load has not been called.
        Me.m_FileName = pszFileName
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Sub Save(ByVal pszFileName As String, ByVal fRemember As Boolean) _
        Implements _
        System.Runtime.InteropServices.ComTypes.IPersistFile.Save
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Sub SaveCompleted(ByVal pszFileName As String) Implements _
        System.Runtime.InteropServices.ComTypes.IPersistFile.SaveCompleted
    End Sub
#End Region

#Region "IQueryInfo implementation"
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Sub GetInfoTip(ByVal Flags As QueryInfoFlags, ByRef Tip As IntPtr) Implements IQueryInfo.GetInfoTip
        ' If this returns Nothing, StringToCoTaskMemUni gives IntPtr.Zero. Otherwise the COM task
        ' allocator owns the memory, and it is not freed here.
        Dim tipText As String = Me.OnGetInfoTip(Flags)
        ' Remember that a second \0 is implied by Marshal.StringToCoTaskMemUni, 
        ' so the string will be \0\0-terminated 
        Tip = Marshal.StringToCoTaskMemUni(tipText)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Function GetInfoFlags() As InfoFlags Implements IQueryInfo.GetInfoFlags
        Return OnGetInfoFlags()
    End Function

    <EditorBrowsable(EditorBrowsableState.Never)> _
    <ComRegisterFunction()> _
    Private Shared Sub ComReg(ByVal t As Type)
        ' ComUnreg must pass this exact string so that unregistering removes what this call
        ' registered.
        Common.RegisterExtension(t, "{00021500-0000-0000-C000-000000000046}")
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> _
    <ComUnregisterFunction()> _
    Private Shared Sub ComUnreg(ByVal t As Type)
        Common.UnregisterExtension(t, "{00021500-0000-0000-C000-000000000046}")
    End Sub
#End Region
End Class
