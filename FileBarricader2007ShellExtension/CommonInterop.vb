Option Strict On
Imports System.Runtime.InteropServices

''' <summary>
''' Explorer calls these methods by slot position because the interface derives from IUnknown, so
''' their declared order must not change.
''' </summary>
<ComImport()> _
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
<Guid("000214E9-0000-0000-C000-000000000046")> _
Friend Interface IShellPropSheetExt
  ''' <summary>
  ''' lpfnAddPage points to a native callback; each created page handle is passed to it together
  ''' with lParam as received.
  ''' </summary>
  Sub AddPages(ByVal lpfnAddPage As IntPtr, ByVal lParam As IntPtr) ' Nothing in managed gets passed nothing
  Sub ReplacePage(ByVal uPageID As Integer, ByVal lpfnReplaceWith As Integer, ByVal lParam As Integer)
End Interface

<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Structure SIZE
  Public cx As Integer
  Public cy As Integer
End Structure

#Region " OLECMDTEXT data structures "
''' <summary>
''' For use with IOleCommandTarget. 
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Enum OLECMDF
  ''' <summary>
  ''' Each flag is its own bit, so they combine, e.g. OLECMDF_SUPPORTED Or OLECMDF_ENABLED = 3.
  ''' </summary>
  OLECMDF_SUPPORTED = 1 << 0
  OLECMDF_ENABLED = 1 << 1
  OLECMDF_LATCHED = 1 << 2
  OLECMDF_NINCHED = 1 << 3
End Enum

''' <summary>
''' For use with IOleCommandTarget. 
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Structure OLECMD
  Public cmdID As Integer
  Public cmdf As OLECMDF
End Structure

''' <summary>
''' For use with IOleCommandTarget.
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Enum OLECMDTEXTF
  ''' <summary>
  ''' These are alternative choices rather than bits; only one of 0, 1 or 2 is meant at a time.
  ''' </summary>
  OLECMDTEXTF_NONE = 0
  OLECMDTEXTF_NAME = 1
  OLECMDTEXTF_STATUS = 2
End Enum

''' <summary>
''' For use with IOleCommandTarget. 
''' </summary>
''' <remarks></remarks>
<StructLayout(LayoutKind.Sequential)> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Structure OLECMDTEXT
  ''' <summary>
  ''' Sequential layout keeps these fields in declared order, which the native side reads by
  ''' offset.
  ''' </summary>
  Public cmdtextf As Integer
  Public cwActual As Integer
  Public cwBuf As Integer
  Public rgwz As Integer ' Supposed to be WCHAR rgwz[ANYSIZE_ARRAY];
End Structure

''' <summary>
''' For use with IOleCommandTarget. 
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Enum OLECMDEXECOPT
  ''' <summary>
  ''' Values are implicit, 0 to 3 by position, so inserting or reordering members changes them.
  ''' </summary>
  OLECMDEXECOPT_DODEFAULT
  OLECMDEXECOPT_PROMPTUSER
  OLECMDEXECOPT_DONTPROMPTUSER
  OLECMDEXECOPT_SHOWHELP
End Enum
#End Region

#Region " Base multi-context menu interfaces "

''' <summary>
''' For use with PROPERTYSHEET data structures.
''' </summary>
''' <remarks>Yes, I do need to specify them unicode, because the base of many return values</remarks>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
Friend Structure PROPSHEETPAGE
  ''' <summary>
  ''' Field order follows the native page structure, and dwSize is set to the structure size
  ''' before the page is handed over.
  ''' </summary>
  Public dwSize As Integer
  Public dwFlags As PSP_FLAGS
  Public hInstance As Integer
  Public pResource As IntPtr
  Public hIcon As IntPtr
  ''' <summary>
  ''' CharSet.Unicode marshals this title as a wide string; it is only read when PSP_USETITLE is
  ''' set in dwFlags.
  ''' </summary>
  Public pszTitle As String
  ''' <summary>
  ''' A delegate marshalled as a function pointer must stay referenced for as long as native code
  ''' can call it, or it may be collected.
  ''' </summary>
  <MarshalAs(UnmanagedType.FunctionPtr)> _
  Public pfnDlgProc As WndProc
  Public lParam As Integer
  <MarshalAs(UnmanagedType.FunctionPtr)> _
  Public pfnCallback As PropertySheetCallback
  Public pcRefParent As Integer
End Structure

''' <summary>
''' For use with PROPERTYSHEET data structures.
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Enum PSP_FLAGS
  ''' <summary>
  ''' Flags are combined with Or, e.g. PSP_USETITLE Or PSP_USECALLBACK = &amp;H88; PSP_USECALLBACK
  ''' makes pfnCallback get called.
  ''' </summary>
  PSP_DEFAULT = &H0
  PSP_DLGINDIRECT = &H1
  PSP_USEHICON = &H2
  PSP_USEICONID = &H4
  PSP_USETITLE = &H8
  PSP_RTLREADING = &H10
  PSP_HASHELP = &H20
  PSP_USEREFPARENT = &H40
  PSP_USECALLBACK = &H80
  PSP_PREMATURE = &H400
  PSP_HIDEHEADER = &H800
  PSP_USEHEADERTITLE = &H1000
  PSP_USEHEADERSUBTITLE = &H2000
End Enum

''' <summary>
''' For use with PROPERTYSHEET data structures.
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Enum PSPCALLBACKMESSAGES
  PSPCB_RELEASE = 1
  PSPCB_CREATE = 2
End Enum

''' <summary>
''' The page callback of a PROPSHEETPAGE (PSP_USECALLBACK), called with PSPCB_CREATE and
''' PSPCB_RELEASE.
''' </summary>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Delegate Function PropertySheetCallback(ByVal hWnd As IntPtr, ByVal uMsg As PSPCALLBACKMESSAGES, ByVal ppsp As IntPtr) As Integer
#End Region

#Region " Supporting enumerations A"

''' <summary>
''' For use with PROPERTYSHEET data structures.
''' </summary>
''' <remarks></remarks>
<StructLayout(LayoutKind.Sequential)> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Structure PSHNOTIFY
  Public hwndFrom As IntPtr
  Public idFrom As Integer
  Public code As PSNOTIFYCODES
  Public lParam As IntPtr
End Structure

''' <summary>
'''  Dialog Generation Notification codes -> Lower than normal.  Allows for a lot of notifications.
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Enum PSNOTIFYCODES
  ''' <summary>
  ''' Codes count downward, so a code belongs to this range when it is less than or equal to -200
  ''' and greater than or equal to -299.
  ''' </summary>
  PSN_FIRST = -200
  PSN_LAST = -299
  ''' <summary>
  ''' This shares -200 with PSN_FIRST, so ToString on that value may return either name.
  ''' </summary>
  PSN_SETACTIVE = -200 ' Not needed here
  PSN_KILLACTIVE = -201 ' Not needed here
  PSN_APPLY = -202 ' Good, this one will probably be needed here.
  PSN_RESET = -203
  PSN_HELP = -205
  PSN_WIZBACK = -206
  PSN_WIZNEXT = -207
  PSN_WIZFINISH = -208
  PSN_QUERYCANCEL = -209
  PSN_GETOBJECT = -210
End Enum

#End Region
