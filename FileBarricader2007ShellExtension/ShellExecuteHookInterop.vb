Option Strict On
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

''' <summary>
''' PreserveSig hands back the raw HRESULT; returning S_FALSE (1) lets the shell carry on
''' executing, and S_OK (0) means the hook handled it.
''' </summary>
<ComImport()> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
<Guid("000214F5-0000-0000-C000-000000000046")> _
Friend Interface IShellExecuteHookA
  ' PreserveSig because the return value (HRESULT) is not necessarily vB compatible.
  <MethodImpl(MethodImplOptions.PreserveSig)> _
  Function Execute(ByRef pei As SHELLEXECUTEINFO_) As Integer
End Interface

''' <summary>
''' For use with the a data structure defined in another namespace
''' </summary>
''' <remarks></remarks>
<Flags()> _
Public Enum ShellExecuteHookFlags
  ClassName = &H1
  ''' <summary>
  ''' ClassKey (&amp;H3) includes the ClassName bit (&amp;H1), and InvokeIdList (&amp;HC) includes
  ''' IdList (&amp;H4), so test with (Mask And ClassKey) = ClassKey rather than &lt;&gt; 0.
  ''' </summary>
  ClassKey = &H3
  IdList = &H4
  InvokeIdList = &HC
  Icon = &H10
  HotKey = &H20
  NoCloseProcess = &H40
  ConnectNetDrv = &H80
  DdeWait = &H100
  DoEnvSubst = &H200
  NoUI = &H400
  Unicode = &H4000
  NoConsole = &H8000
  AsynOK = &H100000
  hMonitor = &H200000
End Enum


' New Managed data structure
' Modified directly from the SHELLEXECUTEINFO structure documentation,
' see reference link for the description of each.
Public Structure ShellExecuteInfo
  Public Mask As ShellExecuteHookFlags
  Public hWnd As IntPtr
  Public Verb As String
  Public File As String
  Public Parameters As String
  Public Directory As String
  Public ShowMode As Integer
  Public hInstApp As IntPtr
  ' Optional fields
  Public IDList As IntPtr		   ' __ 'Nothing In .NET (semi-allocated, vb reference type so is more "empty")
  Public [Class] As String		' used with fMask = SEE_MASK_CLASSNAME - 'Nothing In .NET(Is a vb reference type, so is considered empty already)
  Public hKeyClass As IntPtr   ' __ 'Nothing In .NET (holds in registry key value...)
  Public HotKey As Integer
  Public hIcon As IntPtr    ' __ 'Nothing In .NET (semi-allocated, actually an object in managed code, so considered empty until ALLOCATED)
  Public hProcess As IntPtr   ' __ Yes you CAN have null, in some specific APIs - 'Nothing In .NET (semi-allocated, considered empty because it's a reference type - is more "empty")
End Structure

''' <summary>
''' The native SHELLEXECUTEINFO (ANSI) that IShellExecuteHookA.Execute receives.
''' </summary>
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Friend Structure SHELLEXECUTEINFO_
  Public cbSize As Integer
  Public fMask As ShellExecuteHookFlags
  Public hwnd As IntPtr
  Public lpVerb As String
  Public lpFile As String
  Public lpParameters As String
  Public lpDirectory As String
  Public nShow As Integer
  Public hInstApp As IntPtr
  Public lpIDList As IntPtr
  Public lpClass As String
  Public hkeyClass As IntPtr
  Public dwHotKey As Integer
  Public hIcon As IntPtr
  Public hProcess As IntPtr
End Structure
