Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports System.Threading

Namespace Zalnolor.VSdocmanCmdLine
    ''' <summary>
    ''' Starts or connects a Visual Studio instance for automation and closes it again.
    ''' </summary>
    Friend Class DevenvInstance
        ''' <summary>The version-independent ProgId of the IDE's automation object.</summary>
        Private Const DteProgId As String = "VisualStudio.DTE"
        ''' <summary>CO_E_SERVER_EXEC_FAILURE, the busy error that /retryOnCpuBusy retries.</summary>
        Private Const CpuBusyError As Integer = &H80080005
        ''' <summary>How long a started devenv may take to offer its automation object.</summary>
        Private Const StartTimeoutMs As Integer = 120000

        <DllImport("Ole32.dll")>
        Private Shared Function GetRunningObjectTable(reserved As Integer, ByRef rot As IRunningObjectTable) As Integer
        End Function

        <DllImport("Ole32.dll")>
        Private Shared Function CreateBindCtx(reserved As Integer, ByRef ctx As IBindCtx) As Integer
        End Function

        Private m_Dte As EnvDTE.DTE
        ''' <summary>The devenv process, Nothing when it is not known.</summary>
        Private m_Process As Process

        Public ReadOnly Property Dte As EnvDTE.DTE
            Get
                Return m_Dte
            End Get
        End Property

        ''' <summary>The product version of the devenv executable, else the automation version.</summary>
        Public ReadOnly Property ReleaseVersionAsPrettyString As String
            Get
                Try
                    If m_Process IsNot Nothing Then Return m_Process.MainModule.FileVersionInfo.ProductVersion
                Catch ex As Exception
                    ' Fall back to the automation version.
                End Try
                Return m_Dte.Version
            End Get
        End Property

        ''' <summary>Creates the latest installed IDE through its version-independent ProgId.</summary>
        Public Shared Function CreateInstance(version As VsVersions, retryCount As Integer, retryInterval As Integer) As DevenvInstance
            Return Connect("latest Visual Studio", retryCount, retryInterval,
                Function()
                    Dim before As Integer() = Process.GetProcessesByName("devenv").Select(Function(p) p.Id).ToArray()
                    Dim result As New DevenvInstance()
                    result.m_Dte = CType(CreateObject(DteProgId), EnvDTE.DTE)
                    result.m_Process = Process.GetProcessesByName("devenv").FirstOrDefault(Function(p) Not before.Contains(p.Id))
                    Return result
                End Function)
        End Function

        ''' <summary>Starts the given devenv and connects to the automation object it registers.</summary>
        Public Shared Function CreateInstance(devenvPath As String, retryCount As Integer, retryInterval As Integer) As DevenvInstance
            Dim name As String = "Visual Studio at " + devenvPath
            If Not File.Exists(devenvPath) Then Throw New VisualStudioNotFoundException(name)
            Return Connect(name, retryCount, retryInterval,
                Function()
                    Dim result As New DevenvInstance()
                    result.m_Process = Process.Start(devenvPath, "-Embedding")
                    Try
                        result.m_Dte = FindRunningDte(result.m_Process)
                    Catch
                        EndProcess(result.m_Process)
                        Throw
                    End Try
                    Return result
                End Function)
        End Function

        ''' <summary>Runs create, again after retryInterval seconds while it fails with the busy error, up to retryCount times.</summary>
        Private Shared Function Connect(name As String, retryCount As Integer, retryInterval As Integer, create As Func(Of DevenvInstance)) As DevenvInstance
            Dim attempt As Integer = 0
            Do
                Try
                    Return create()
                Catch ex As Exception When IsCpuBusy(ex) AndAlso attempt < retryCount
                    attempt += 1
                    Console.WriteLine(String.Format("INFO: Visual Studio is busy. Retry {0} of {1} in {2} s.", attempt, retryCount, retryInterval))
                    Thread.Sleep(retryInterval * 1000)
                Catch ex As Exception
                    Throw New VisualStudioNotFoundException(name, ex)
                End Try
            Loop
        End Function

        Private Shared Function IsCpuBusy(ex As Exception) As Boolean
            While ex IsNot Nothing
                If ex.HResult = CpuBusyError Then Return True
                ex = ex.InnerException
            End While
            Return False
        End Function

        ''' <summary>Waits for the running object table entry "!VisualStudio.DTE.*:PID" of the process.</summary>
        Private Shared Function FindRunningDte(proc As Process) As EnvDTE.DTE
            Dim suffix As String = ":" & proc.Id
            Dim waited As Integer = 0
            Do
                Dim rot As IRunningObjectTable = Nothing
                Marshal.ThrowExceptionForHR(GetRunningObjectTable(0, rot))
                Dim ctx As IBindCtx = Nothing
                Marshal.ThrowExceptionForHR(CreateBindCtx(0, ctx))
                Dim monikers As IEnumMoniker = Nothing
                rot.EnumRunning(monikers)
                Dim moniker(0) As IMoniker
                While monikers.Next(1, moniker, IntPtr.Zero) = 0
                    Dim displayName As String = Nothing
                    moniker(0).GetDisplayName(ctx, Nothing, displayName)
                    If displayName.StartsWith("!" + DteProgId + ".", StringComparison.Ordinal) AndAlso displayName.EndsWith(suffix, StringComparison.Ordinal) Then
                        Dim obj As Object = Nothing
                        rot.GetObject(moniker(0), obj)
                        Return CType(obj, EnvDTE.DTE)
                    End If
                End While
                If proc.HasExited OrElse waited >= StartTimeoutMs Then
                    Throw New TimeoutException("The started devenv did not register its automation object.")
                End If
                Thread.Sleep(500)
                waited += 500
            Loop
        End Function

        ''' <summary>
        ''' Quits the IDE and ends the processes it started. The process tree is read through WMI;
        ''' where WMI is not available, only the IDE process itself is ended.
        ''' </summary>
        Public Sub CloseIde()
            Dim spawned As New List(Of Process)
            If m_Process IsNot Nothing Then
                Try
                    spawned = ProcessEx.GetAllProcessesSpawnedBy(CUInt(m_Process.Id))
                Catch ex As Exception
                    ' No process tree to end.
                End Try
            End If
            Try
                m_Dte.Quit()
            Finally
                If m_Process IsNot Nothing Then EndProcess(m_Process)
                For Each p As Process In spawned
                    EndProcess(p)
                Next
            End Try
        End Sub

        Private Shared Sub EndProcess(p As Process)
            Try
                If Not p.WaitForExit(10000) Then p.Kill()
            Catch ex As Exception
                ' Already gone.
            End Try
        End Sub
    End Class
End Namespace
