''' <summary>
''' The icons of files and folders, and the image lists of the tree and list views that show
''' them. One image list of each size is shared, so an index fits every control it is attached to.
''' </summary>
Public Class FileIcons
    Implements IDisposable

    Private Shared _smallImages As ImageList
    Private Shared _largeImages As ImageList

    Private Shared Function Images(ByVal large As Boolean) As ImageList
        If _smallImages Is Nothing Then
            _smallImages = New ImageList()
            _smallImages.ColorDepth = ColorDepth.Depth32Bit
            _smallImages.ImageSize = New Size(16, 16)
            _largeImages = New ImageList()
            _largeImages.ColorDepth = ColorDepth.Depth32Bit
            _largeImages.ImageSize = New Size(32, 32)
        End If

        If large Then Return _largeImages
        Return _smallImages
    End Function

    Public Sub SetTreeViewImageList(ByVal handle As IntPtr, ByVal large As Boolean)
        CType(Control.FromHandle(handle), TreeView).ImageList = Images(large)
    End Sub

    Public Sub SetListViewImageList(ByVal handle As IntPtr, ByVal large As Boolean)
        If large Then
            CType(Control.FromHandle(handle), ListView).LargeImageList = Images(large)
        Else
            CType(Control.FromHandle(handle), ListView).SmallImageList = Images(large)
        End If
    End Sub

    ''' <summary>
    ''' Files share an image by their extension.
    ''' </summary>
    Public Function GetAssociatedFileIconIndex(ByVal path As String, ByVal large As Boolean) As Integer
        Return IconIndex("file" & IO.Path.GetExtension(path).ToLower, Function() GetAssociatedFileIconAsIcon(path, large), large)
    End Function

    Public Function GetAssociatedFolderIconIndex(ByVal path As String, ByVal large As Boolean) As Integer
        Return IconIndex("folder", Function() GetAssociatedFolderIconAsIcon(path, large), large)
    End Function

    ''' <summary>
    ''' The icon is drawn only for a key the list does not hold yet.
    ''' </summary>
    Private Function IconIndex(ByVal key As String, ByVal getIcon As Func(Of Icon), ByVal large As Boolean) As Integer
        Dim list As ImageList = Images(large)

        If Not list.Images.ContainsKey(key) Then
            Using icon As Icon = getIcon()
                list.Images.Add(key, icon)
            End Using
        End If

        Return list.Images.IndexOfKey(key)
    End Function

    ''' <summary>
    ''' The icon of the file's type; a file that no longer exists gets the generic document icon.
    ''' </summary>
    Public Function GetAssociatedFileIconAsIcon(ByVal path As String, ByVal large As Boolean) As Icon
        If IO.File.Exists(path) Then Return Sized(Icon.ExtractAssociatedIcon(path), large)
        Return Sized(SystemIcons.WinLogo, large)
    End Function

    Public Function GetAssociatedFolderIconAsIcon(ByVal path As String, ByVal large As Boolean) As Icon
        Return Sized(SystemIcons.Application, large)
    End Function

    ''' <summary>
    ''' A copy of the icon drawn at 32 (large) or 16 pixels.
    ''' </summary>
    Private Function Sized(ByVal icon As Icon, ByVal large As Boolean) As Icon
        Dim size As Integer = If(large, 32, 16)
        Dim bm As New Bitmap(size, size)

        Using g As Graphics = Graphics.FromImage(bm)
            g.DrawIcon(icon, New Rectangle(0, 0, size, size))
        End Using

        Return Icon.FromHandle(bm.GetHicon())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
