Imports System.Runtime.InteropServices

Namespace Zalnolor.VSdocmanCmdLine
    ''' <summary>
    ''' Carries the console control code that raised ConsoleEvents.Closing.
    ''' </summary>
    Friend Class ConsoleClosingEventArgs
        Inherits EventArgs

        Public ReadOnly CtrlType As CtrlTypes

        Public Sub New(ctrlType As CtrlTypes)
            Me.CtrlType = ctrlType
        End Sub
    End Class

    ''' <summary>
    ''' Registers a console control handler and raises Closing when the console window is closed.
    ''' </summary>
    Friend Class ConsoleEvents
        Private Delegate Function HandlerRoutine(ctrlType As CtrlTypes) As Boolean

        <DllImport("Kernel32.dll")>
        Private Shared Function SetConsoleCtrlHandler(handler As HandlerRoutine, add As Boolean) As Boolean
        End Function

        Private Shared instance As ConsoleEvents

        ''' <summary>Held in a field so that the delegate handed to Windows is not collected.</summary>
        Private ReadOnly handler As HandlerRoutine

        Public Event Closing(sender As Object, e As ConsoleClosingEventArgs)

        Private Sub New()
            handler = AddressOf OnCtrl
            SetConsoleCtrlHandler(handler, True)
        End Sub

        Public Shared Function GetEvents() As ConsoleEvents
            If instance Is Nothing Then instance = New ConsoleEvents()
            Return instance
        End Function

        Private Function OnCtrl(ctrlType As CtrlTypes) As Boolean
            If ctrlType = CtrlTypes.CTRL_CLOSE_EVENT Then
                RaiseEvent Closing(Me, New ConsoleClosingEventArgs(ctrlType))
            End If
            ' Let the default handling end the process.
            Return False
        End Function
    End Class
End Namespace
