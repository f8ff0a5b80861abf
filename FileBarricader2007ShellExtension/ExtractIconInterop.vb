Option Strict On
Imports System.Runtime.InteropServices

''' <summary>
''' Defines how a thumbnail is created.
''' </summary>
<Flags()> _
Public Enum ThumbnailFlags
  ''' <summary>
  ''' Return immediately with the default thumbnail if an existing
  ''' thumbnail is not found. The thumbnail will be generated asynchronously 
  ''' at normal priority. This flag is not supported on NT.
  ''' </summary>
  Async = &H1

  ''' <summary>
  ''' If the item does not have cached thumbnail information,
  ''' generate the thumbnail from the item itself.
  ''' </summary>
  Cache = &H2

  ''' <summary>
  ''' Scale the thumbnail to the requested size,
  ''' regardless of the original image's aspect ratio.
  ''' </summary>
  Aspect = &H4

  ''' <summary>
  ''' Allow the creation of a thumbnail in an offline folder on the network.
  ''' </summary>
  OffLine = &H8

  ''' <summary>
  ''' Provides a sharp, high-contrast thumbnail in place of an antialised low-contrast version
  ''' that can be created in only a few milliseconds at low resolution.
  ''' </summary>
  Gleam = &H10

  ''' <summary>
  ''' Return current screen contents for video files. If specified call IExtractImage2::SetLocation().
  ''' </summary>
  Screen = &H20

  ''' <summary>
  ''' Use the original image size, Cannot be used with ThumbnailFlag.Aspect.
  ''' </summary>
  OrigSize = &H40

End Enum

''' <summary>
''' Indicates output details of image
''' </summary>
<Flags()> _
Public Enum IconHandlerReturnFlags
  ''' <summary>
  ''' image content is largely text (document-like)
  ''' </summary>
  SimulateDoc = &H1

  ''' <summary>
  ''' icon is different for different instance objects of the same class
  ''' </summary>
  PerInstance = &H2

  ''' <summary>
  ''' icon is different for different classes
  ''' </summary>
  PerClass = &H4

  ''' <summary>
  ''' requires help from Extract 
  ''' </summary>
  NotFilename = &H8

  ''' <summary>
  ''' thumbnail content is for quick reference only (don't cache it)
  ''' </summary>
  DontCache = &H10
End Enum

'  BEHAVIOR STUFF       -  GetLocation functionality, IExtractIcon

''' <summary>
''' Indicates information about the passed in information, and the way it should be treated
''' </summary>
<Flags()> _
Public Enum IconHandlerFlags
  ''' <summary>
  ''' icon location is about to be opened
  ''' </summary>
  Open = &H1

  ''' <summary>
  ''' icon location is for Explorer usage - 
  ''' icon may prove to be short-lived due to space constraints
  ''' </summary>
  ForShell = &H2

  ''' <summary>
  ''' icon source is accessed asynchronously
  ''' </summary>
  Async = &H20

  ''' <summary>
  ''' request for "icon other" (isn't what you think)
  ''' </summary>
  DefaultIcon = &H40

  ''' <summary>
  ''' requesting icon for shortcut to object (assume icon of target is desired)
  ''' </summary>
  ForShortcut = &H80

End Enum

''' <summary>
''' Describes the returned icon location.
''' </summary>
<Flags()> _
Public Enum InfoFlags
  ''' <summary>
  ''' 1 if icon location was cached internally
  ''' </summary>
  Cached = &H1

  ''' <summary>
  ''' 1 if caller should not automatically expand icon file location
  ''' </summary>
  DontExpandFolder = &H2
End Enum

''' <summary>
''' The shell's icon handler interface, ANSI version. Without PreserveSig the return value is the
''' native pwFlags out parameter.
''' </summary>
<ComImport()> _
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
<Guid("000214EB-0000-0000-C000-000000000046")> _
Public Interface IExtractIconA
  Function GetIconLocation(ByVal uFlags As IconHandlerFlags, ByVal szIconFile As IntPtr, ByVal cchMax As Integer, ByRef piIndex As Integer) As IconHandlerReturnFlags
  Sub Extract(<MarshalAs(UnmanagedType.LPStr)> ByVal pszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIconSize As Integer)
End Interface

''' <summary>
''' The shell's icon handler interface, Unicode version.
''' </summary>
<ComImport()> _
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
<Guid("000214FA-0000-0000-C000-000000000046")> _
Public Interface IExtractIconW
  Function GetIconLocation(ByVal uFlags As IconHandlerFlags, ByVal szIconFile As IntPtr, ByVal cchMax As Integer, ByRef piIndex As Integer) As IconHandlerReturnFlags
  Sub Extract(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIconSize As Integer)
End Interface
