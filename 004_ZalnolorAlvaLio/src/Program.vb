Imports System.IO

''' <summary>
''' Starts AlvaLio: writes the search page for the HTML files of a folder tree.
''' </summary>
Module Program

    ''' <summary>
    ''' Syntax: AlvaLio.exe input_dir input_files_pattern output_file
    ''' </summary>
    Function Main(args As String()) As Integer
        If args.Length <> 3 Then
            Console.WriteLine("ERROR: Wrong number of arguments!")
            Console.WriteLine("Usage: AlvaLio.exe input_dir input_files_pattern output_file")
            Return ReturnCodes.WrongArguments
        End If

        If Not Directory.Exists(args(0)) Then
            Console.WriteLine("ERROR: Input folder does not exist: " & args(0))
            Return ReturnCodes.FileError
        End If

        Try
            Dim generator As ISearchIndexGenerator = New V1IndexGenerator(args(0), args(1), args(2))
            generator.GenerateIndex()
        Catch ex As Exception
            Console.WriteLine("ERROR: " & ex.Message)
            Return ReturnCodes.OtherError
        End Try

        Return ReturnCodes.OK
    End Function
End Module
