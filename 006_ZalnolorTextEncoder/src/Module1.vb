Imports System.Globalization
Imports System.Text
Imports System.IO

Module Module1

    ' Constants to be used as return code
    Const RETURN_ERROR As Integer = -1
    Const RETURN_OK As Integer = 0

    Function Main(ByVal args As String()) As Integer
        ' Script syntax:
        ' TextEncoder.exe filename input_codepage_or_LCID output_codepage_or_LCID
        '
        ' Example: TextEncoder.exe "c:\prod_lang.txt" 65001 0x0409 – will convert file "c:\prod_lang.txt" from UTF8 to the ANSI codepage of LCID 0x0409

        Try
            If args.Length <> 3 Then
                'Display usage syntax
                Console.WriteLine("ERROR: Wrong number of arguments!")
                Console.WriteLine("Usage: TextEncoder.exe filename input_codepage_or_LCID output_codepage_or_LCID")
                Console.WriteLine("Use decimal syntax if supplying codepage and hexa format for LCID.")
                Console.WriteLine("Wildcards * and ? in the filename are allowed.")
                Console.WriteLine("Example: TextEncoder.exe ""c:\a.txt"" 65001 0x0409")
                Return RETURN_ERROR
            End If

            Dim filename As String = args(0)
            Dim cp1 As String = args(1)
            Dim cp2 As String = args(2)

            ' proccess filename
            If filename.StartsWith("""") Then filename = filename.Substring(1)
            If filename.EndsWith("""") Then filename = filename.Substring(0, filename.Length - 1)
            filename.Replace("/", "\")

            ' make sure we have absolute path
            filename = Path.Combine(Directory.GetCurrentDirectory(), filename)
            ' and extract directory name
            Dim curDirectory As String = Path.GetDirectoryName(filename)

            'get filename
            Dim filePattern As String = Path.GetFileName(filename)

            ' If no file matches, the loop never runs and the result is RETURN_OK.
            Dim files As String() = Directory.GetFiles(curDirectory, filePattern)
            For Each file As String In files
                ' Processing stops at the first failing file; files already handled stay
                ' rewritten.
                If processFile(Path.Combine(curDirectory, file), cp1, cp2) = RETURN_ERROR Then Return RETURN_ERROR
            Next

        Catch ex As Exception
            Console.WriteLine("ERROR: " & ex.Message)
            Return RETURN_ERROR

        End Try

        Return RETURN_OK
    End Function

    ''' <summary>
    ''' Converts one file in place from cp1 to cp2 and returns RETURN_OK or RETURN_ERROR after
    ''' printing the reason.
    ''' </summary>
    Private Function processFile(ByVal filename As String, ByVal cp1 As String, ByVal cp2 As String) As Integer

        If File.Exists(filename) = False Then
            Console.WriteLine("ERROR: Cannot open file " & filename)
            Return RETURN_ERROR
        End If

        Try
            ' do cp1 to codepage if needed
            If cp1.StartsWith("0x") Then
                ' A "0x" prefix marks a hex LCID, which is replaced by that culture's ANSI code
                ' page, e.g. 0x0409 gives 1252.
                Dim LCID As Integer = Integer.Parse(cp1.Substring(2), System.Globalization.NumberStyles.HexNumber)
                cp1 = New CultureInfo(LCID).TextInfo.ANSICodePage.ToString
            End If

            ' do cp2 to codepage if needed
            If cp2.StartsWith("0x") Then
                Dim LCID As Integer = Integer.Parse(cp2.Substring(2), System.Globalization.NumberStyles.HexNumber)
                cp2 = New CultureInfo(LCID).TextInfo.ANSICodePage.ToString
            End If

        Catch ex As Exception
            Console.WriteLine("ERROR: " & ex.Message)
            Return RETURN_ERROR
        End Try

        Dim enc1 As Encoding
        Dim enc2 As Encoding

        Try
            ' CInt also throws on non-numeric text, which is reported as an unsupported codepage.
            enc1 = Encoding.GetEncoding(CInt(cp1))
        Catch
            Console.WriteLine("ERROR: Codepage " & cp1 & " is not supported")
            Return RETURN_ERROR
        End Try

        Try
            ' "rtf-unicode" is tested before CInt, so that name never reaches GetEncoding.
            If cp2.ToLower = "rtf-unicode" Then
                enc2 = Encoding.ASCII
            Else
                enc2 = Encoding.GetEncoding(CInt(cp2))
            End If
        Catch
            Console.WriteLine("ERROR: Codepage " & cp2 & " is not supported")
            Return RETURN_ERROR
        End Try


        ' load the file
        Try
            ' The whole file is read and the reader closed before the writer opens the same path
            ' and truncates it.
            Dim sr As StreamReader = New StreamReader(filename, enc1)
            Dim text As String = sr.ReadToEnd()
            sr.Close()

            If cp2.ToLower = "rtf-unicode" Then
                ' rtf unicode encoding
                Dim newStr As New StringBuilder()

                ' Each UTF-16 code unit is escaped on its own, so a character outside the BMP
                ' yields two escapes.
                For i As Integer = 0 To text.Length - 1
                    newStr.Append(encodeRtfUnicode(text(i)))
                Next

                text = newStr.ToString()
            End If

            ' override the file
            Dim sw As StreamWriter = New StreamWriter(filename, False, enc2)
            sw.Write(text)
            sw.Close()

        Catch ex As Exception
            Console.WriteLine("ERROR: " & ex.Message)
            Return RETURN_ERROR
        End Try

        Return RETURN_OK
    End Function

    Private Function encodeRtfUnicode(ByVal c As Char) As String
        ' Microsoft encodes their RTF as "\u #?" where # is the Unicode
        ' code of the character, and ? is the ANSI equivalent character
        ' if one exists, and no extra white space is present outside
        ' the replacement token.
        ' from: http://www.dzinepress.com/i18n/how_rich_text.html

        Dim UnicodeCode As Integer = Convert.ToInt32(c)

        If UnicodeCode > 127 Then
            ' RTF reads the code as a signed 16-bit number, so codes above 32767 are written negative.
            If UnicodeCode > 32767 Then UnicodeCode -= 65536
            Return String.Format("\u{0}?", UnicodeCode.ToString())
        Else
            Return c
        End If
    End Function

End Module
