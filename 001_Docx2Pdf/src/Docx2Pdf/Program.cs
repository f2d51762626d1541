/*
 * Converts one Word document to PDF from the command line by starting Word as a COM object,
 * opening the input, exporting it and closing both again. Main checks the arguments, resolves the
 * output path and creates the application, then calls Open, Activate, ExportAsFixedFormat, Close
 * and Quit in that order; ShowHelp only prints usage. Exit codes are 0 for help or success, 1 for
 * a missing input, 2 when the COM object cannot be created and 3 for any other exception.
 */
using System;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using Microsoft.Office.Interop.Word;
using System.Runtime.CompilerServices;

namespace Docx2Pdf
{
	class Program
	{
        static int Main(string[] args)
		{
			try {
				// No arguments, or more than two, prints usage and still exits with 0 rather than
				// an error code.
				if (args.Length == 0 || args.Length > 2) {
					ShowHelp();
					return 0;
				}

				string inputFile		= args[0];
				if (!File.Exists(inputFile)) {
					Console.WriteLine(String.Format("The file couldn't be found: {0}", inputFile));
					return 1;
				}
				
				// The default output sits beside the input, so C:\docs\report.docx becomes
				// C:\docs\report.pdf; a second argument replaces it.
				string outputFile	= Path.ChangeExtension(inputFile, "pdf");
				
				if (args.Length == 2) {
					outputFile = args[1];
				}
				
				// An existing output is removed first; if it is locked, File.Delete throws and
				// Main returns 3.
				if (File.Exists(outputFile)) {
					File.Delete(outputFile);
				}
				
				Microsoft.Office.Interop.Word.Application wordApplication;
				try {
					Guid CLSID_WORD_APP = new System.Guid("000209FF-0000-0000-C000-000000000046");
					wordApplication		= (Microsoft.Office.Interop.Word.Application)Activator.CreateInstance(Type.GetTypeFromCLSID(CLSID_WORD_APP));
				}
				catch (Exception ex) {
					Console.WriteLine("MS Word 2010 or higher must be installed!");
					Console.WriteLine(String.Format("Error: {0}", ex.ToString()));
					return 2;
				}
				
				// Open takes every argument by ref as object, so each one needs its own variable;
				// Missing.Value leaves that option at Word's default.
				object filePath			= inputFile;
				object confirmConversion= Missing.Value;
				object readOnly			= Missing.Value;
				object addToRecentFiles	= Missing.Value;
				object passwordDoc		= Missing.Value;
				object passwordTemplate	= Missing.Value;
				object revert			= Missing.Value;
				object writePasswordDoc = Missing.Value;
				object writePasswordTemp= Missing.Value;
				object format			= Missing.Value;
				object encoding			= Missing.Value;
				object visible			= Missing.Value;
				object openAndRepair	= Missing.Value;
			  	object documentDirection= Missing.Value;
			  	object noEncodingDialog = Missing.Value;
			  	object xmlTransform		= Missing.Value;
				
				object missing 			= Missing.Value;

				Documents documents 	= wordApplication.Documents;
				Document document		= documents.Open(ref filePath, ref confirmConversion, ref readOnly, ref addToRecentFiles, 
											ref passwordDoc, ref passwordTemplate, ref revert, ref writePasswordDoc, 
											ref writePasswordTemp, ref format, ref encoding, ref visible, ref openAndRepair, 
											ref documentDirection, ref noEncodingDialog, ref xmlTransform);

				document.Activate();
				// Exports the whole document optimized for print, with heading bookmarks,
				// structure tags and bitmaps for missing fonts, and without ISO 19005-1; From and
				// To are 1 while the range is the whole document.
				document.ExportAsFixedFormat(outputFile, WdExportFormat.wdExportFormatPDF, false, WdExportOptimizeFor.wdExportOptimizeForPrint, WdExportRange.wdExportAllDocument, 1, 1, WdExportItem.wdExportDocumentContent, false, true, WdExportCreateBookmarks.wdExportCreateHeadingBookmarks, true, true, false, ref missing);
				
				// close the document
				document.Close(ref missing, ref missing, ref missing);

				// and exit the application
				wordApplication.Quit(ref missing, ref missing, ref missing);
				
				return 0;
			}
			catch (Exception ex) {
				Console.WriteLine(String.Format("Error: {0}", ex.ToString()));
				return 3;
			}
		}

		static void ShowHelp() {
			// The first command-line element is the program path, and only its file name appears
			// in the usage line.
			string exePath		= Environment.GetCommandLineArgs()[0];
			exePath				= Path.GetFileName(exePath);

			Console.WriteLine("Docx to PDF converter. Requires MS Word 2010 or higher to be installed.");
			Console.WriteLine("");
			Console.WriteLine("Usage:");
			Console.WriteLine(String.Format("{0} INPUT.DOCX [OUTPUT.PDF]", exePath));
			Console.WriteLine("");
			Console.WriteLine("  INPUT.DOCX    The full path to the Docx file to be converted.");
			Console.WriteLine("  OUTPUT.PDF    The full path to the Pdf file to be created. Optional.");
		}
	}
}
