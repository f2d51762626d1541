Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Stand-in for the Visual Studio IDE's automation object with the documentation add-in loaded,
''' for running the command-line compiler where the IDE is not installed. CreateObject finds it by
''' the IDE's version-independent ProgId. It builds no documentation: the add-in's commands and the
''' project or solution they apply to are written as lines to the add-in's command-line log file.
''' </summary>
<ProgId("VisualStudio.DTE")>
Public Class VisualStudioStandIn
    Implements EnvDTE.DTE, EnvDTE.Globals

    Private ReadOnly variables As New Dictionary(Of String, Object)
    Private ReadOnly connector As New VSdocmanConnectorStandIn()

    Public ReadOnly Property Name As String Implements EnvDTE._DTE.Name
        Get
            Return "Microsoft Visual Studio"
        End Get
    End Property

    Public ReadOnly Property Version As String Implements EnvDTE._DTE.Version
        Get
            Return "16.0"
        End Get
    End Property

    Public Property UserControl As Boolean Implements EnvDTE._DTE.UserControl
    Public Property SuppressUI As Boolean Implements EnvDTE._DTE.SuppressUI

    Public ReadOnly Property Globals As EnvDTE.Globals Implements EnvDTE._DTE.Globals
        Get
            Return Me
        End Get
    End Property

    Default Public Property VariableValue(VariableName As String) As Object Implements EnvDTE.Globals.VariableValue
        Get
            Dim value As Object = Nothing
            variables.TryGetValue(VariableName, value)
            Return value
        End Get
        Set(value As Object)
            variables(VariableName) = value
        End Set
    End Property

    ''' <summary>Opening the add-in's window places its connector into Globals; every command is logged.</summary>
    Public Sub ExecuteCommand(CommandName As String, Optional CommandArgs As String = "") Implements EnvDTE._DTE.ExecuteCommand
        If CommandName = "VSdocman.OpenVSdocman" Then variables("VSdocmanConnector") = connector
        connector.Log(("command " + CommandName + " " + CommandArgs).TrimEnd())
        connector.Log(connector.Loaded)
    End Sub

    ''' <summary>Nothing to end: the stand-in lives in the caller's process.</summary>
    Public Sub Quit() Implements EnvDTE._DTE.Quit
    End Sub
End Class

''' <summary>
''' Stand-in for the documentation add-in's connector, which the command-line compiler calls late
''' bound: it takes the log file path and loads a project or solution.
''' </summary>
Public Class VSdocmanConnectorStandIn
    Public Property CmdLineLogFile As String = ""
    ''' <summary>What is loaded, as "project PATH" or "solution PATH".</summary>
    Public Property Loaded As String = ""

    Public Sub LoadProject(path As String)
        Loaded = "project " + path
    End Sub

    Public Sub LoadSolution(path As String)
        Loaded = "solution " + path
    End Sub

    Public Function WaitUntilSolutionLoaded() As Integer
        Return 0
    End Function

    Public Function IsSolutionFullyLoaded() As Boolean
        Return Loaded.Length > 0
    End Function

    ''' <summary>Appends a line to the log file once the caller has set it.</summary>
    Friend Sub Log(line As String)
        If CmdLineLogFile.Length > 0 AndAlso line.Length > 0 Then File.AppendAllText(CmdLineLogFile, "IDE stand-in: " + line + Environment.NewLine)
    End Sub
End Class
