namespace Zalnolor.XmlCharactersFixer
{
    using System;
    using System.IO;
    using System.Linq;
    using System.Text;
    using System.Xml;

    /// <summary>
    /// This is a command line tool for fixing disallowed control characters in XML files.
    /// XML files in Moneta format can contain characters which are valid according to the Unicode standard, 
    /// but not valid in the XML standard. If these characters prevent reading the file with the XML parser, 
    /// then this tool can encode them into special sequences. 
    /// When these sequences are read by Moneta Data Access, they are decoded back to original characters.
    /// </summary>
    class Program
    {
        static void Main(string[] args)
        {
            if (args.Length != 1)
            {
                Console.WriteLine("XmlCharactersFixer.exe" +
                  "\n" +
                  "Incorrect number of arguments. One argument expected - the full path of the XML file to test and fix.");
                Console.ReadKey();
                Environment.Exit(1);
            }

            string file = args[0];
           
            string[] files;
            if (file.Contains('*') || file.Contains('?'))
            {
                // File name contains wildcard characters ('*' or '?'), find all files to process.
                // A bare pattern is looked up in the current directory.
                string path = Path.GetDirectoryName(file);
                if (path.Length == 0)
                    path = ".";
                string searchPattern = Path.GetFileName(file);
                files = Directory.GetFiles(path, searchPattern, SearchOption.TopDirectoryOnly);
            }
            else
            {
                // Check, whether the file exists.
                if (!File.Exists(file))
                {
                    Console.WriteLine(
                            "XmlCharactersFixer.exe" + "\n" + 
                            $"The specified file does not exist: {file}");
                    Environment.Exit(2);
                }
                files = new string[] { file };
            }


            try
            {
                // Process the file(s).
                foreach (var f in files)
                    ProcessFile(f);
            }
            catch (Exception ex)
            {
                Console.WriteLine("XmlCharactersFixer.exe" + "\n" + $"Error: {ex}");
                Environment.Exit(3);
            }
        }

        /// <summary>
        /// Tests for unallowed characters in file and encodes them into special sequence, if there are some.
        /// </summary>
        /// <param name="filename">Full path of the file.</param>
        private static void ProcessFile(string filename)
        {
            // Reades the whole file, noting its encoding from the byte order mark (UTF-8 without one).
            string xml;
            Encoding encoding;
            using (StreamReader reader = new StreamReader(filename, new UTF8Encoding(false), true))
            {
                xml = reader.ReadToEnd();
                encoding = reader.CurrentEncoding;
            }

            // Test the content.
            if (!IsValidXmlString(xml))
            {
                // Some characters must be encoded.
                xml = EncodeXmlString(xml);
                // Save the file in the encoding it was read in.
                File.WriteAllText(filename, xml, encoding);
            }
        }

        /// <summary>
        /// Tests whether the given string can be parsed by the XML parser (.NET Framework XmlConvert.VerifyXmlChars method).
        /// </summary>
        /// <param name="text">Text to test.</param>
        /// <returns>True - the given string is OK; false otherwise.</returns>
        private static bool IsValidXmlString(string text)
        {
            try
            {
                XmlConvert.VerifyXmlChars(text);
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Checks the given string for characters that are invalid in XML. 
        /// If there are some, then replace them by the escape XML strings (in sense of Moneta).
        /// If there are no such characters, returns the original string.
        /// </summary>
        /// <param name="text">String that replaces invalid characters with escape sequences.</param>
        /// <returns>String with escape sequences or the original string, if no replacements are needed.</returns>
        private static string EncodeXmlString(string text)
        {
            if (text == null)
                return text;

            if (text.Length == 0)
                return text;

            StringBuilder builder = null;

            for (int i = 0; i < text.Length; i++)
            {
                char ch = text[i];

                // A valid surrogate pair stands for one allowed character and is kept.
                if (i + 1 < text.Length && XmlConvert.IsXmlSurrogatePair(text[i + 1], ch))
                {
                    builder?.Append(ch).Append(text[i + 1]);
                    i++;
                }
                else if (!XmlConvert.IsXmlChar(ch))
                {
                    if (builder == null)
                    {
                        builder = new StringBuilder();
                        builder.Append(text.Substring(0, i));
                    }

                    builder.Append(EncodeXmlChar(ch));
                }
                else
                    builder?.Append(ch);
            }

            // Return processed string or the original, if there were no invalid characters.
            return (builder == null ? text:builder.ToString());
        }

        /// <summary>
        /// Encodes the given character into escape sequence.
        /// For example, character '\u0002' is encoded to string "_0x0002_".
        /// </summary>
        /// <param name="chr">Character to encode.</param>
        /// <returns>Encoded escape sequence.</returns>
        private static string EncodeXmlChar(char chr)
        {
            return $"_0x{(int)chr:X4}_";
        }
    }
}
