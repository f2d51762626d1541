' Registers an OLE message filter on the calling thread so that COM calls to a busy Visual Studio
' instance are retried instead of failing at once. Register installs a new MessageFilter and
' Revoke installs Nothing in its place; both throw away the previous filter and the returned
' HRESULT. Main calls Register before starting the IDE and Revoke after closing it, all on its STA
' thread.
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Threading.Thread

Namespace Zalnolor.VSdocmanCmdLine
    Friend Class MessageFilter
        Implements IOleMessageFilter

        ''' <summary>
        ''' The registration belongs to the calling thread, and OLE only accepts it on a
        ''' single-threaded apartment thread.
        ''' </summary>
        <DllImport("Ole32.dll")>
        Private Shared Function CoRegisterMessageFilter(newFilter As IOleMessageFilter, ByRef oldFilter As IOleMessageFilter) As Integer
        End Function

        Public Shared Sub Register()
            Dim newFilter As IOleMessageFilter = New MessageFilter()
            Dim oldFilter As IOleMessageFilter = Nothing
            CoRegisterMessageFilter(newFilter, oldFilter)
        End Sub

        ''' <summary>
        ''' Passing Nothing removes the current filter from the calling thread.
        ''' </summary>
        Public Shared Sub Revoke()
            Dim oldFilter As IOleMessageFilter = Nothing
            CoRegisterMessageFilter(Nothing, oldFilter)
        End Sub

        'IOleMessageFilter functions
        ' Handle incoming thread requests.
        Private Function IOleMessageFilter_HandleInComingCall(dwCallType As Integer, htaskCaller As IntPtr, dwTickCount As Integer, lpInterfaceInfo As IntPtr) As Integer Implements IOleMessageFilter.HandleInComingCall 'Return the flag SERVERCALL_ISHANDLED.
            ' Every call coming into this thread is accepted.
            Return 0
        End Function

        ' Thread call was rejected, so try again.
        Private Function IOleMessageFilter_RetryRejectedCall(htaskCallee As IntPtr, dwTickCount As Integer, dwRejectType As Integer) As Integer Implements IOleMessageFilter.RetryRejectedCall
            ' Only reject type 2 (retry later) is retried; any other reject type returns -1, so
            ' the call fails and shows up as a COMException.
            If dwRejectType = 2 Then
                ' flag = SERVERCALL_RETRYLATER.
                ' Retry the thread call immediately if return >=0 & 
                ' <100.
                Return 99
            End If
            ' Too busy; cancel call.
            Return -1
        End Function

        ''' <summary>
        ''' Keeps the caller waiting while the outgoing call is still in progress.
        ''' </summary>
        Private Function IOleMessageFilter_MessagePending(htaskCallee As IntPtr, dwTickCount As Integer, dwPendingType As Integer) As Integer Implements IOleMessageFilter.MessagePending
            ' Return the flag PENDINGMSG_WAITDEFPROCESS.
            Return 2
        End Function
    End Class
End Namespace
