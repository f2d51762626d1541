Imports System.IO
Imports System.Threading

Namespace Zalnolor.VSdocmanCmdLine
    ''' <summary>
    ''' Echoes to the console what the add-in writes to a temporary log file.
    ''' </summary>
    Friend Class LogWriter
        ''' <summary>A fresh temporary file; its path is handed to the add-in.</summary>
        Public ReadOnly tmpLogFile As String = Path.GetTempFileName()

        Private reader As StreamReader
        Private worker As Thread
        Private stopping As Boolean

        Public Sub startLogging()
            reader = New StreamReader(New FileStream(tmpLogFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete))
            stopping = False
            worker = New Thread(AddressOf Echo)
            worker.IsBackground = True
            worker.Start()
        End Sub

        Private Sub Echo()
            While Not Volatile.Read(stopping)
                EchoNew()
                Thread.Sleep(200)
            End While
        End Sub

        Private Sub EchoNew()
            Dim text As String = reader.ReadToEnd()
            If text.Length > 0 Then Console.Write(text)
        End Sub

        ''' <summary>Stops the echo after writing what is left in the file, and deletes the file.</summary>
        Public Sub stopLogging()
            If worker Is Nothing Then Return
            Volatile.Write(stopping, True)
            worker.Join()
            EchoNew()
            reader.Dispose()
            worker = Nothing
            Try
                File.Delete(tmpLogFile)
            Catch ex As IOException
            End Try
        End Sub
    End Class
End Namespace
