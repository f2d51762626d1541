Imports System.Text.RegularExpressions

Namespace Zalnolor.VSdocmanCmdLine
    ''' <summary>
    ''' Parses the command line described by ShowHelp. A switch is a slash and a word (or /?); the
    ''' argument after a switch other than /? is its value; the first other argument is
    ''' PROJECT_OR_SOLUTION. Switch names and operation names are compared without regard to case.
    ''' </summary>
    Friend Class CommandLineArguments
        Private ReadOnly values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly path As String = ""

        Public ReadOnly noArguments As Boolean
        Public ReadOnly operation As VsdocmanOperations = VsdocmanOperations.Unspecified

        Public Sub New(args As String())
            noArguments = args.Length = 0
            Dim i As Integer = 0
            While i < args.Length
                If IsSwitch(args(i)) Then
                    Dim name As String = args(i)
                    Dim value As String = ""
                    If name <> "/?" AndAlso i + 1 < args.Length Then
                        i += 1
                        value = args(i)
                    End If
                    values(name) = value
                ElseIf path.Length = 0 Then
                    path = args(i)
                End If
                i += 1
            End While
            Select Case GetValue("/operation", "").ToLowerInvariant()
                Case "compileproject" : operation = VsdocmanOperations.CompileProject
                Case "compilesolution" : operation = VsdocmanOperations.CompileSolution
                Case "compilesolutiontosingle" : operation = VsdocmanOperations.CompileSolutionToSingle
            End Select
        End Sub

        Private Shared Function IsSwitch(arg As String) As Boolean
            Return Regex.IsMatch(arg, "^/(\?|\w+)$")
        End Function

        Private Function GetValue(name As String, defaultValue As String) As String
            Dim value As String = Nothing
            If values.TryGetValue(name, value) Then Return value
            Return defaultValue
        End Function

        Public Function argumentExists(name As String) As Boolean
            Return values.ContainsKey(name)
        End Function

        Public ReadOnly Property help As Boolean
            Get
                Return argumentExists("/?")
            End Get
        End Property

        Public ReadOnly Property projectPath As String
            Get
                Return path
            End Get
        End Property

        Public ReadOnly Property solutionPath As String
            Get
                Return path
            End Get
        End Property

        Public ReadOnly Property baseProjectName As String
            Get
                Return GetValue("/baseProject", "")
            End Get
        End Property

        Public ReadOnly Property profileName As String
            Get
                Return GetValue("/profile", "default")
            End Get
        End Property

        Public ReadOnly Property OutputPath As String
            Get
                Return GetValue("/outputPath", "")
            End Get
        End Property

        Public ReadOnly Property DevenvPath As String
            Get
                Return GetValue("/devenvPath", "")
            End Get
        End Property

        ''' <summary>COUNT from /retryOnCpuBusy COUNT;INTERVAL, 0 (no retry) when absent.</summary>
        Public ReadOnly Property RetryCount As Integer
            Get
                Return RetryPart(0)
            End Get
        End Property

        ''' <summary>INTERVAL in seconds from /retryOnCpuBusy COUNT;INTERVAL.</summary>
        Public ReadOnly Property RetryInterval As Integer
            Get
                Return RetryPart(1)
            End Get
        End Property

        Private Function RetryPart(index As Integer) As Integer
            Dim parts As String() = GetValue("/retryOnCpuBusy", "").Split(";"c)
            Dim result As Integer = 0
            If parts.Length > index Then Integer.TryParse(parts(index).Trim(), result)
            Return result
        End Function

        ''' <summary>Extra seconds to wait after the solution is loaded; ShowHelp offers no switch for it.</summary>
        Public ReadOnly SolutionLoadedWait As Integer = 0
    End Class
End Namespace
