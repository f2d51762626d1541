' Wraps a Process together with its command line and parent process id, both read once through a
' WMI Win32_Process query, and walks the process tree below a parent id. Any failure in the
' constructor leaves the defaults "" and 0. GetAllProcessesSpawnedBy issues one query per visited
' process and recurses into each child id.
Imports System.Linq
Imports System.Management

Namespace Zalnolor.VSdocmanCmdLine
    Class ProcessEx
        Private m_Process As Process
        Private m_CommandLine As String = ""
        Private m_ParentProcessId As Integer = 0

        Public ReadOnly Property Process As Process
            Get
                Return m_Process
            End Get
        End Property

        Public ReadOnly Property CommandLine As String
            Get
                ' WMI can return a null CommandLine when it cannot read it; callers always get ""
                ' instead.
                If m_CommandLine Is Nothing Then m_CommandLine = ""
                Return m_CommandLine
            End Get
        End Property
        Public ReadOnly Property ParentProcessId As Integer
            Get
                Return m_ParentProcessId
            End Get
        End Property

        Public Sub New(proc As Process)
            m_Process = proc
            Try
                ' ProcessId is unique among running processes, so at most one row matches; with no
                ' row, the fields keep their defaults.
                Using search = New ManagementObjectSearcher("SELECT * FROM Win32_Process WHERE ProcessId = " & proc.Id)
                    For Each p As ManagementObject In search.Get()
                        m_CommandLine = p("CommandLine")
                        ' WMI returns ParentProcessId as a boxed UInt32, so DirectCast has to use
                        ' UInteger before the conversion to Integer.
                        m_ParentProcessId = CInt(DirectCast(p("ParentProcessId"), UInteger))
                    Next
                End Using
            Catch ex As Exception
                ' Nothing here.
            End Try
        End Sub

        ''' <summary>
        ''' Recursive and depth-first: each child is followed by its own descendants. A child that
        ''' exits between the query and GetProcessById is left out, but not its descendants.
        ''' </summary>
        Public Shared Function GetAllProcessesSpawnedBy(parentProcessId As UInteger) As List(Of Process)
            Dim result As New List(Of Process)
            Using searcher As New ManagementObjectSearcher("SELECT * FROM Win32_Process WHERE ParentProcessId=" & Convert.ToString(parentProcessId))
                Using processList = searcher.Get()

                    ' With no children the loop is skipped and an empty list is returned, which
                    ' also ends the recursion.
                    If processList.Count > 0 Then
                        For Each instance As ManagementObject In processList
                            ' ProcessId is also a boxed UInt32 and is kept unsigned for the
                            ' recursive query.
                            Dim childProcessId As UInteger = DirectCast(instance("ProcessId"), UInteger)
                            Try
                                Dim childProcess As Process = Process.GetProcessById(CInt(childProcessId))
                                result.Add(childProcess)
                            Catch ex As ArgumentException
                                ' The child has exited since the query; its own children are still looked for.
                            End Try
                            ' Each process visited runs its own query, so a tree with n
                            ' descendants costs n + 1 WMI queries.
                            result.AddRange(GetAllProcessesSpawnedBy(childProcessId))
                        Next
                    End If
                End Using
            End Using

            Return result
        End Function

    End Class
End Namespace
