' Declares the COM shell interfaces as managed interop types, along with the flag enums, storage
' structure and window-procedure delegate they rely on. Each interface derives from IUnknown, so
' native callers reach its methods through vtable slots in declaration order, right after the
' three IUnknown slots. Reordering members would send calls to the wrong method. No method uses
' PreserveSig, so a failing HRESULT becomes an exception, and a declared return value stands for
' the native out parameter.
Option Strict On
Imports System.Runtime.InteropServices

#Region " Shell Extension Handler Interfaces - COM interop Layer - Private, only used internally "

<ComImport()> _
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
<Guid("FC4801A3-2BA9-11CF-A229-00AA003D7352")> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Interface IObjectWithSite
	Sub SetSite(<MarshalAs(UnmanagedType.IUnknown)> ByVal pUnkSite As Object)
	''' <summary>
	''' The ByRef Guid marshals as a pointer, matching the native REFIID argument, and the interface
	''' pointer that comes back becomes the Object result.
	''' </summary>
	Function GetSite(ByRef riid As Guid) As <MarshalAs(UnmanagedType.Interface)> Object
End Interface

<ComImport()> _
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
<Guid("B722BCCB-4E68-101B-A2BC-00AA00404770")> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Interface IOleCommandTarget
	''' <summary>
	''' prgCmds maps to the first OLECMD of a native array of cCmds entries, and pCmdText stays a
	''' raw pointer to an OLECMDTEXT buffer.
	''' </summary>
	Sub QueryStatus(<[In]()> ByRef pguidCmdGroup As Guid, ByVal cCmds As Integer, ByRef prgCmds As OLECMD, ByVal pCmdText As IntPtr)
	''' <summary>
	''' pvaIn and pvaOut stay raw pointers, so VARIANT contents are not marshaled automatically.
	''' </summary>
	Sub Exec(<[In]()> ByRef pguidCmdGroup As Guid, ByVal nCmdID As Integer, ByVal nCmdExecOpt As OLECMDEXECOPT, ByVal pvaIn As IntPtr, ByRef pvaOut As IntPtr)
End Interface

<ComImport()> _
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
<Guid("6d5140c1-7436-11ce-8034-00aa006009fa")> _
Friend Interface IServiceProvider
	''' <summary>
	''' The result arrives as IUnknown and must be cast to the interface that riid names.
	''' </summary>
	Function QueryService(ByRef guidService As Guid, ByRef riid As Guid) As <MarshalAs(UnmanagedType.IUnknown)> Object
End Interface

''' <summary>
''' The shell's info tip interface. Tip receives a string the COM task allocator owns.
''' </summary>
<ComImport()> _
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
<Guid("00021500-0000-0000-C000-000000000046")> _
Public Interface IQueryInfo
	Sub GetInfoTip(ByVal Flags As QueryInfoFlags, ByRef Tip As IntPtr)
	Function GetInfoFlags() As InfoFlags
End Interface

#End Region

#Region " Supporting types "

<Flags()> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Enum InvokeCommandMask
	CMIC_MASK_HOTKEY = &H20
	CMIC_MASK_ICON = &H10
	CMIC_MASK_FLAG_NO_UI = &H400
	CMIC_MASK_UNICODE = &H4000
	CMIC_MASK_NO_CONSOLE = &H8000
	CMIC_MASK_ASYNCOK = &H100000
	CMIC_MASK_PTINVOKE = &H20000000
	CMIC_MASK_SHIFT_DOWN = &H10000000
	CMIC_MASK_CONTROL_DOWN = &H40000000
End Enum

<Flags()> _
Public Enum KeyStates
	LeftButton = &H1
	RightButton = &H2
	Shift = &H4
	Control = &H8
	MedButton = &H10
	Alt = &H20
End Enum

<Flags()> _
Public Enum QueryInfoFlags
	[Default] = &H0
	UseName = &H1
	LinkNoTarget = &H2
	LinkUseTarget = &H4
	UseSlowTip = &H8
End Enum

''' <summary>
''' The storage medium of an STGMEDIUM.
''' </summary>
<Flags()> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Enum TYMED
	TYMED_NULL = 0
	TYMED_HGLOBAL = 1
	TYMED_FILE = 2
	TYMED_ISTREAM = 4
	TYMED_ISTORAGE = 8
	TYMED_GDI = 16
	TYMED_MFPICT = 32
	TYMED_ENHMF = 64
End Enum

<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Structure STGMEDIUM
	Public tymed As TYMED
	''' <summary>
	''' data holds the union member that tymed selects, such as a global memory handle for
	''' TYMED_HGLOBAL, in 32 bits.
	''' </summary>
	Public data As Integer
	<MarshalAs(UnmanagedType.IUnknown)> _
	Public pUnkForRelease As Object
End Structure

''' <summary>
''' Fills PROPSHEETPAGE.pfnDlgProc, and the delegate instance must stay referenced for as long as
''' native code may call it.
''' </summary>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Delegate Function WndProc(ByVal hWnd As IntPtr, ByVal uMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

#End Region
