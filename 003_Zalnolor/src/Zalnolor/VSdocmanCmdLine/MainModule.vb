' Runs one documentation build from the command line by driving a Visual Studio instance through
' COM automation. Main checks the parsed arguments, registers the OLE message filter, starts the
' IDE through DevenvInstance and fetches the object stored under "VSdocmanConnector" in the DTE
' Globals. It then loads the project or solution, waits for loading to finish and runs one compile
' command. Build messages reach the console through a LogWriter whose temporary file path is
' handed to that object. The devenv field is shared with the console-closing handler, so closing
' the console window also shuts the IDE.
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Threading
Imports EnvDTE

Namespace Zalnolor.VSdocmanCmdLine
    Module MainModule

        ''' <summary>
        ''' WithEvents lets consoleEvents_Closing attach through its Handles clause; the handler is
        ''' only wired once Main assigns this field.
        ''' </summary>
        Private WithEvents consoleEvents As ConsoleEvents = Nothing

        ''' <summary>
        ''' Stays Nothing until CreateInstance succeeds; the console-closing handler and Main's
        ''' catch block both read it to close the IDE.
        ''' </summary>
        Private devenv As DevenvInstance = Nothing

        ''' <summary>
        ''' Returned as the process exit code, so calling scripts depend on these numbers;
        ''' renumbering would change what they see.
        ''' </summary>
        Public Enum exitCodes
            ok = 0 ' Normal exit code.
            vsNotFound = 1
            incorrectParameters = 2 ' wrong parameters or missing parameters.
            vsError = 3 ' Usually thrown as COMException from VS automation. Last resort error code.
        End Enum

        ''' <summary>
        ''' The OLE message filter can only be registered on a single-threaded apartment thread, and
        ''' every DTE call below runs on this thread.
        ''' </summary>
        <STAThread()> _
        Public Function Main(args As String()) As Integer
            ' A VisualStudioNotFoundException ends as vsNotFound; any other exception, including
            ' the ApplicationException thrown when the connector is missing, ends as vsError.
            Try
                ' First, subscribe to the Console Events.
                consoleEvents = ConsoleEvents.GetEvents()

                ' Just showing the VSdocman version here for debugging purposes.
                Dim ver As String = GetVsdocmanVersion()
                ' Nothing means the DLL is absent next to the executable or could not be read, so
                ' the version line is simply skipped.
                If ver IsNot Nothing Then
                    Console.WriteLine(String.Format("VSdocmanCmdLine for VSdocman version {0}", ver))
                End If

                Dim arguments As New CommandLineArguments(args)

                ' Check if proper parameters were specified.
                '  /help
                If arguments.help = True Then
                    ' Help is checked before any other validation, so /? wins even when the other
                    ' arguments are wrong.
                    ShowHelp()
                    Return exitCodes.ok ' Exit.
                End If

                ' Check for empty parameters
                If arguments.noArguments = True Then
                    ' Every validation failure prints the reason and the help, then returns
                    ' incorrectParameters before any IDE is started.
                    Console.WriteLine("ERROR: No parameters specified")
                    Console.WriteLine("")
                    ShowHelp()
                    Return exitCodes.incorrectParameters ' Exit.
                End If

                ' /operation
                If arguments.operation = VsdocmanOperations.Unspecified Then
                    Console.WriteLine("ERROR: Incorrect or no /operation specified")
                    Console.WriteLine("")
                    ShowHelp()
                    Return exitCodes.incorrectParameters ' Exit.
                End If

                ' Check if project/solution path is specified.
                ' in compileProject, we must have paths to project
                ' in all other operations, we must have paths to solution
                If arguments.operation = VsdocmanOperations.CompileProject Then
                    ' compileProject needs the project file, because its later branch loads the
                    ' project and derives the project name from this path.
                    If arguments.projectPath.Length = 0 Then
                        Console.WriteLine("ERROR: No project path specified")
                        Console.WriteLine("")
                        ShowHelp()
                        Return exitCodes.incorrectParameters ' Exit.
                    End If
                Else
                    ' compileSolution and compileSolutionToSingle both load a solution, so they
                    ' need the solution path instead.
                    If arguments.solutionPath.Length = 0 Then
                        Console.WriteLine("ERROR: No solution path specified")
                        Console.WriteLine("")
                        ShowHelp()
                        Return exitCodes.incorrectParameters ' Exit.
                    End If
                End If

                ' If baseProjectName is specified in compileSolutionToSingle operation,
                ' return incorrectParameters exit code.
                If arguments.operation = VsdocmanOperations.CompileSolutionToSingle AndAlso _
                        arguments.baseProjectName.Length > 0 Then
                    ' Rejected outright rather than ignored, so an old build script fails loudly
                    ' instead of producing output with different base settings.
                    Console.WriteLine("ERROR: The deprecated /baseProject parameter was specified")
                    Console.WriteLine("Starting with VSdocman 7.0, the /baseProject parameter is no longer supported.")
                    Console.WriteLine("Remove the /baseProject parameter from your call.")
                    Console.WriteLine("The common solution-wide properties are stored separately in the solution settings now.")
                    Console.WriteLine("You can set them in VSdocman GUI from VS IDE. In VS, select the project that served as the base project. Open VSdocman window and select Project Properties. Click the 'Copy' button on the left side and copy desired properties from the project to SOLUTION-WIDE PROPERTIES. You can also edit the properties manually by clicking on the project name at the top of the window and select SOLUTION-WIDE PROPERTIES. Just make sure that your relative paths to the external files folder, images and class diagrams in custom topics are correct, because now they are relative to the solution path and not the base project path.")
                    Console.WriteLine("")
                    ShowHelp()
                    Return exitCodes.incorrectParameters ' Exit.
                End If

                ' If the deprecated /vs parameter is passed, warn the user
                ' and return exitCodes.incorrectParameters.
                If arguments.argumentExists("/vs") Then
                    ' Checked by presence alone, so /vs with any value fails, even when
                    ' /devenvPath is also given.
                    Console.WriteLine("ERROR: The deprecated /vs parameter was specified")
                    Console.WriteLine("Starting with VSdocman 11.0, the /vs parameter is no longer supported.")
                    Console.WriteLine("Only the /devenvPath parameter is allowed.")
                    Console.WriteLine("Remove the /vs parameter from your call.")
                    Console.WriteLine("")
                    ShowHelp()
                    Return exitCodes.incorrectParameters ' Exit.
                End If

                ' Inform the user if profile is not specified and "default" will be used.
                If Not arguments.argumentExists("/profile") Then
                    ' Prints whatever profile name the parser fell back to; the same value is
                    ' later passed to the compile commands.
                    Console.WriteLine("INFO: /profile was not specified. Using """ + arguments.profileName + """.")
                End If

                ' Allow calls to COM.
                MessageFilter.Register()
                ' Create new VS instance.
                If arguments.argumentExists("/devenvPath") Then
                    ' The message filter was registered just before, so calls that a busy IDE
                    ' rejects during startup are retried. Without /devenvPath the latest installed
                    ' version is chosen; both paths pass the same retry count and interval.
                    devenv = DevenvInstance.CreateInstance(arguments.DevenvPath, arguments.RetryCount, arguments.RetryInterval)
                Else
                    devenv = DevenvInstance.CreateInstance(VsVersions.Latest, arguments.RetryCount, arguments.RetryInterval)
                End If

                ' Every automation call below goes through this single DTE object of the started
                ' instance.
                Dim dte As EnvDTE.DTE = devenv.Dte

                ' Inform the user about the VS version.
                If Not arguments.argumentExists("/devenvPath") Then
                    ' Example: a Version of "16.0..." gives "Visual Studio 2019", followed by the
                    ' DTE name and release version in parentheses.
                    Console.Write("INFO: /devenvPath was not specified. Using the latest installed or updated VS ")
                    Console.Write("version which is " + GetPrettyVsName(dte.Version))
                    Console.WriteLine(" (" + dte.Name + " " + devenv.ReleaseVersionAsPrettyString + ").")
                Else
                    Console.Write("INFO: Using ")
                    Console.Write(GetPrettyVsName(dte.Version))
                    Console.WriteLine(" (" + dte.Name + " " + devenv.ReleaseVersionAsPrettyString + ").")
                End If

                ' Inform the user if /outputPath would be ignored or not.
                If arguments.argumentExists("/outputPath") Then
                    ' compileSolution ignores /outputPath because its branch below passes the bare
                    ' profile name instead of calling GetExtendedProfileName.
                    Select Case arguments.operation
                        Case VsdocmanOperations.CompileSolution
                            Console.WriteLine("INFO: The /outputPath parameter will be ignored. It is not valid when the /operation is 'compileSolution'.")
                        Case Else
                            Console.WriteLine("INFO: The /outputPath parameter was specified. It will override the saved value in the applied profile.")
                    End Select
                End If

                ' Open VSdocman window to load the tool window that initializes VSdocmanConnector.
                Try
                    ' Runs before the Globals lookup; if the command fails, the lookup below
                    ' returns Nothing and the check after it gives a clearer error than the
                    ' command failure would.
                    dte.ExecuteCommand("VSdocman.OpenVSdocman")
                Catch ex As Exception
                    'Continue if the command cannot be found.
                End Try

                ' Get the VSdocmanConnector from the globals dictionary.
                Dim vsdocmanConnector As Object = dte.Globals()("VSdocmanConnector")
                ' The LogWriter exists before the Nothing check but only starts logging after its
                ' file path has been handed to the connector.
                Dim logWriter As New LogWriter()
                ' Thrown inside the outer Try, so it reaches the generic catch, which closes the
                ' IDE and returns vsError.
                If vsdocmanConnector Is Nothing Then Throw New System.ApplicationException("VSdocman couldn't be found in Visual Studio process.")

                ' Pass the message output buffer file path to the VSdocmanConnector.
                vsdocmanConnector.CmdLineLogFile = logWriter.tmpLogFile
                ' Starts only after the connector knows the file path, so messages written from
                ' the start of the build are not missed.
                logWriter.startLogging()

                ' Allow hidden UI mode.
                dte.SuppressUI = True

                ' Do the job.
                Select Case arguments.operation
                    ' Each branch follows the same order: load, wait until loading is complete,
                    ' then execute the compile command.
                    Case VsdocmanOperations.CompileProject
                        ' The connector is late bound, so a missing member only fails at run time,
                        ' as an exception that the generic catch turns into vsError.
                        vsdocmanConnector.LoadProject(arguments.projectPath)
                        WaitUntilSolutionLoaded(vsdocmanConnector, arguments.SolutionLoadedWait)
                        ' Example: "C:\src\MyLib.vbproj" gives "MyLib", the project name the
                        ' compile command expects.
                        Dim projName As String = Path.GetFileNameWithoutExtension(arguments.projectPath)
                        Dim fullProfileName As String = GetExtendedProfileName(arguments)
                        ' Both values go inside the command name string, each in double quotes,
                        ' for example: VSdocman.CompileProject "MyLib" "default".
                        dte.ExecuteCommand(String.Format("VSdocman.CompileProject ""{0}"" ""{1}""", projName, fullProfileName))
                    Case VsdocmanOperations.CompileSolution
                        vsdocmanConnector.LoadSolution(arguments.solutionPath)
                        WaitUntilSolutionLoaded(vsdocmanConnector, arguments.SolutionLoadedWait)
                        ' Here the profile travels as the quoted CommandArgs value instead of
                        ' being part of the command name.
                        dte.ExecuteCommand("VSdocman.CompileSolution", String.Format("""{0}""", arguments.profileName))
                    Case VsdocmanOperations.CompileSolutionToSingle
                        vsdocmanConnector.LoadSolution(arguments.solutionPath)
                        WaitUntilSolutionLoaded(vsdocmanConnector, arguments.SolutionLoadedWait)
                        Dim fullProfileName As String = GetExtendedProfileName(arguments)
                        ' The extended name may carry the /outputPath override embedded after the
                        ' ":^:" separator.
                        dte.ExecuteCommand("VSdocman.CompileSolutionToSingle", String.Format("""{0}""", fullProfileName))
                End Select

                ' On success Main leaves the Try without a Return, so VB returns the default
                ' Integer 0, which equals exitCodes.ok.
                logWriter.stopLogging()
                ' Logging stops before the IDE closes, so the final messages are read while the
                ' connector still exists.
                devenv.CloseIde()
                ' Revoke pairs with Register and runs after the last COM call to the IDE.
                MessageFilter.Revoke()
            Catch ex As VisualStudioNotFoundException
                ' Message comes from the exception's override, which already adds any extra
                ' information and the inner exception.
                Console.WriteLine("ERROR: " + ex.Message)
                MessageFilter.Revoke()
                ' No CloseIde here: devenv is only set once CreateInstance has returned.
                Return exitCodes.vsNotFound
            Catch ex As Exception
                ' ToString includes the exception type and stack trace, not just the message.
                Console.WriteLine("ERROR: " + ex.ToString())
                ' The inner Try keeps a failure while closing or revoking from replacing the
                ' vsError result.
                Try
                    devenv.CloseIde()
                    MessageFilter.Revoke()
                Catch
                    'Continue if VS process cannot be closed.
                End Try
                Return exitCodes.vsError
            End Try
        End Function

        ''' <summary>
        ''' Returns vsdocman version (e.g. 4.5.3022.0) or Nothing if vsdocman.dll not found.
        ''' </summary>
        Private Function GetVsdocmanVersion() As String
            ' Stays Nothing on every failure path, because all exceptions below are suppressed.
            Dim result As String = Nothing
            Try
                ' Location is the path of the running command-line executable, so the DLL is
                ' expected in the same folder.
                Dim vsdocmanPath As String = Reflection.Assembly.GetExecutingAssembly.Location
                vsdocmanPath = Path.GetDirectoryName(vsdocmanPath) ' Now the directory of the VSdocmanCmdLine.exe
                vsdocmanPath = Path.Combine(vsdocmanPath, "Zalnolor.VSdocman.dll")
                ' Load the VSdocman.dll to get the version, without exception if not exists.
                If File.Exists(vsdocmanPath) Then
                    ' A reflection-only load reads the assembly metadata without running any of
                    ' its code.
                    Dim vsdocmanDll As Reflection.Assembly = Reflection.Assembly.ReflectionOnlyLoadFrom(vsdocmanPath)
                    result = vsdocmanDll.GetName.Version.ToString
                End If
            Catch ex As Exception
                ' Suppress
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Returns the profile name. If there are output parameters to be passed (/outputPath), insert them inside the profile name.
        ''' </summary>
        Private Function GetExtendedProfileName(arguments As CommandLineArguments) As String
            ' Example: profile "default" with /outputPath "C:\out" gives "default:^:<add
            ' key='VBdocman_outputPath'><![CDATA[C:\out]]></add>".
            Dim result As String = arguments.profileName

            ' ":^:" separates the profile name from embedded parameters; if it is already present,
            ' a second separator must not be added.
            Dim profileHasParameters As Boolean = result.Contains(":^:")

            If arguments.argumentExists("/outputPath") Then
                ' Add the new output parameter to be passed.
                Dim insert As String = ":^:"
                ' A profile such as "p:^:<add .../>" gets the new element appended straight after
                ' the existing parameters.
                If profileHasParameters Then insert = ""
                result = String.Format("{0}{1}<add key='VBdocman_outputPath'><![CDATA[{2}]]></add>", _
                    result, insert, arguments.OutputPath)

                profileHasParameters = True
            End If

            ' Without /outputPath the profile name is returned unchanged.
            Return result
        End Function

        ''' <summary>
        ''' Waits until the solution or just projects are fully loaded. Inspects the state via VSdocmanConnector.
        ''' </summary>
        Private Sub WaitUntilSolutionLoaded(vsdocmanConnectObj As Object, solutionLoadedWait As Integer)
            ' A connector without this method throws, and the throw is swallowed, so the polling
            ' wait below still runs.
            Try
                ' Use late binding to avoid reference to VSdocman.
                Dim initStarted As Integer = vsdocmanConnectObj.WaitUntilSolutionLoaded()
            Catch ex As Exception
                ' Nothing. Backward compatibility.
            End Try
            ' The polling wait always follows, whether or not the call above succeeded.
            WaitUntilSolutionFullyLoaded(vsdocmanConnectObj)
            ' The extra wait is given in seconds: a value of 5 sleeps 5000 ms after loading is
            ' reported complete; 0 or less adds nothing.
            If solutionLoadedWait > 0 Then
                Thread.Sleep(solutionLoadedWait * 1000) ' We have to wait!
            End If
        End Sub

        ''' <summary>
        ''' Waits until the solution is loaded by inspecting the state in VSdocmanConnector.
        ''' </summary>
        Private Sub WaitUntilSolutionFullyLoaded(vsdocmanConnectObj As Object)
            ' Wait until waitCounter (in milliseconds) reaches maxWait value or
            ' until IsSolutionFullyLoaded is true.
            Dim waitCounter As Integer = 0
            ' With 100 ms steps, the cap is reached after 6000 polls.
            Const maxWait As Integer = 600000 ' milliseconds = 10 minutes
            Dim isFullyLoaded As Boolean = False
            Do
                Try
                    ' If the call throws, the last value is kept; when every call throws, the loop
                    ' ends only once the counter reaches maxWait.
                    isFullyLoaded = vsdocmanConnectObj.IsSolutionFullyLoaded()
                Catch ex As Exception
                    ' Nothing. Backward compatibility.
                End Try
                ' The sleep also runs after a true result, so each call waits at least 100 ms.
                Thread.Sleep(100)
                waitCounter += 100
                ' Forcing true at the cap ends the loop without an error, and the compile command
                ' then runs anyway.
                isFullyLoaded = isFullyLoaded Or (waitCounter >= maxWait)
            Loop Until isFullyLoaded
        End Sub

        ''' <summary>
        ''' Prefix matching with Ordinal comparison: "15.0..." maps to 2017 and "16.0..." to 2019;
        ''' any other version, such as "17.0...", gets the plain name.
        ''' </summary>
        Private Function GetPrettyVsName(version As String) As String
            Select Case True
                Case version.StartsWith("15.0", StringComparison.Ordinal)
                    Return "Visual Studio 2017"
                Case version.StartsWith("16.0", StringComparison.Ordinal)
                    Return "Visual Studio 2019"
                Case Else
                    Return "Visual Studio"
            End Select
        End Function

        ' --- Private methods ---
        Private Sub ShowHelp()
            ' Element 0 of the command line is the executable path; only its file name is shown in
            ' the usage text.
            Dim execName As String = Environment.GetCommandLineArgs(0)
            execName = Path.GetFileName(execName)
            ' Continuation lines start with as many spaces as the executable name has characters,
            ' so a 10-character name gets 10 spaces and the options line up.
            Dim execNameSpaces As String = New String(" "c, execName.Length)
            Console.WriteLine("VSdocman command line compiler - without any GUI")
            Console.WriteLine("")
            Console.WriteLine("Usage:")
            Console.WriteLine(execName + " [/?] [/operation  compileProject |")
            Console.WriteLine(execNameSpaces + " compileSolution | compileSolutionToSingle]")
            Console.WriteLine(execNameSpaces + " [/devenvPath ""DEVENV_EXE_PATH""]")
            Console.WriteLine(execNameSpaces + " [/profile ""PROFILE_NAME""]")
            Console.WriteLine(execNameSpaces + " [/outputPath ""OUTPUT_PATH""]")
            Console.WriteLine(execNameSpaces + " [/retryOnCpuBusy COUNT;INTERVAL]")
            Console.WriteLine(execNameSpaces + " ""PROJECT_OR_SOLUTION""")
            Console.WriteLine("")
            Console.WriteLine("  PROJECT_OR_SOLUTION  The full path to the project file (.csproj,")
            Console.WriteLine("                       .vbproj, ...) if the operation is compileProject.")
            Console.WriteLine("                       Otherwise it is full path to the solution file (.sln).")
            Console.WriteLine("  /devenvPath          The full path to the devenv.exe to be used internally.")
            Console.WriteLine("                       This parameter must be used,")
            Console.WriteLine("                       because there may be multiple instances installed, even")
            Console.WriteLine("                       of the same VS version.")
            Console.WriteLine("  /operation           The operation to perform. There are three choices:")
            Console.WriteLine("                        compileProject - compiles a single project")
            Console.WriteLine("                        compileSolution - compiles each project in the solution")
            Console.WriteLine("                                          into its own separate documentation.")
            Console.WriteLine("                        compileSolutionToSingle - compiles the whole solution")
            Console.WriteLine("                                          into a single documentation.")
            Console.WriteLine("  /profile             The profile name to be used. If the operation is compileProject,")
            Console.WriteLine("                       it must be a project profile name. Otherwise it is")
            Console.WriteLine("                       a solution profile name. The name must be enclosed in")
            Console.WriteLine("                       double quotes. If this parameter is omitted, the ""default""")
            Console.WriteLine("                       profile will be used.")
            Console.WriteLine("  /outputPath          The full path to the directory where the documentation will be")
            Console.WriteLine("                       generated. Specify this argument only if you want to generate")
            Console.WriteLine("                       the output to a location that is different from the output path saved")
            Console.WriteLine("                       in the profile (the project properties set in the GUI).")
            Console.WriteLine("  /retryOnCpuBusy      Specifies if the utility should retry when the operation fails")
            Console.WriteLine("                       due to a high CPU load. In very rare cases, it may happen")
            Console.WriteLine("                       that the utility exits with the error code 1 (Visual Studio")
            Console.WriteLine("                       was not found) with the additional exception info:")
            Console.WriteLine("                       COMException (0x80080005)")
            Console.WriteLine("                       This is usually caused by the current high CPU load. On the")
            Console.WriteLine("                       next execution, everything works. This parameter specifies how")
            Console.WriteLine("                       many times and with what intervals in seconds should the utility")
            Console.WriteLine("                       retry automatically in such cases. The values are separated")
            Console.WriteLine("                       by a semicolon.")
            Console.WriteLine("                       If the parameter is omitted, no retry will be performed.")
            Console.WriteLine("  /?                   Show this help.")
        End Sub

        ''' <summary>
        ''' Closing the console window would otherwise leave the automated IDE running; errors,
        ''' including a devenv that is not yet set, are ignored.
        ''' </summary>
        Private Sub consoleEvents_Closing(sender As Object, e As ConsoleClosingEventArgs) Handles consoleEvents.Closing
            Try
                ' Close the VS instance when the console is closing.
                devenv.CloseIde()
            Catch ex As Exception
                ' Nothing.
            End Try
        End Sub

        ''' <summary>
        ''' Returns ToString() of the object.
        ''' </summary>
        Private Function ToStr(obj As Object) As String
            If obj Is Nothing Then
                Return "Nothing"
            Else
                Return obj.ToString()
            End If
        End Function

        ''' <summary>
        ''' Writes system information to Console window.
        ''' </summary>
        Private Sub PrintSystemInfo()
            ' First print some system info.
            Console.WriteLine("Logged in user=" + System.Windows.Forms.SystemInformation.UserName)
            Console.WriteLine("Account used by this process=" + Environment.UserName)
            For Each ident As Security.Principal.IdentityReference In Security.Principal.WindowsIdentity.GetCurrent().Groups
                Console.WriteLine(" Group=" + ident.Value)
            Next
        End Sub

    End Module
End Namespace
