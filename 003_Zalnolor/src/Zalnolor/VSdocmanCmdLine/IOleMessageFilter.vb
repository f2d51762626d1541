' Declares the COM IOleMessageFilter interface so that MessageFilter can be registered with OLE
' and answer busy or rejected cross-process calls. The methods must stay in this order, because an
' IUnknown-based interface is called by vtable slot, not by name.
Imports System.Runtime.InteropServices
Imports System.Threading.Thread

Namespace Zalnolor.VSdocmanCmdLine
    ' Implementing IOleMessageFilter 
    ' to handle rejected COM calls to the Visual Studio automation objects.

    <ComImport(), _
    InterfaceType(ComInterfaceType.InterfaceIsIUnknown), _
    Guid("00000016-0000-0000-C000-000000000046")> _
    Friend Interface IOleMessageFilter
        ''' <summary>
        ''' PreserveSig hands the raw Integer back to COM instead of turning it into an HRESULT
        ''' exception.
        ''' </summary>
        <PreserveSig()> _
        Function HandleInComingCall(dwCallType As Integer, htaskCaller As IntPtr, dwTickCount As Integer, lpInterfaceInfo As IntPtr) As Integer

        <PreserveSig()> _
        Function RetryRejectedCall(htaskCallee As IntPtr, dwTickCount As Integer, dwRejectType As Integer) As Integer

        <PreserveSig()> _
        Function MessagePending(htaskCallee As IntPtr, dwTickCount As Integer, dwPendingType As Integer) As Integer
    End Interface
End Namespace
