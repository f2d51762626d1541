/*
 * Declares a small set of COM interop types for Word that hold just the members Program calls: the
 * application's Documents collection and Quit, the collection's Open, a document's Close, Activate
 * and ExportAsFixedFormat, and the enums these take. Each interface is ComImport with a GUID and
 * TypeIdentifier, so the runtime can treat it as equivalent to the matching type in the full
 * interop library. Program reaches them in a chain: Application.Documents, then Documents.Open,
 * which returns a Document, then the export and close calls on that document.
 */
namespace Microsoft.Office.Interop.Word {
  using System.Collections;
  using System.Reflection;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  using System;

  /// <summary>
  /// The DispId on each member binds it to a dispatch ID of the COM method. The methods have no
  /// bodies because each call goes to the COM object.
  /// </summary>
  [ComImport, DefaultMember("Name"), Guid("0002096B-0000-0000-C000-000000000046"), TypeIdentifier]
  public interface _Document {
    [DispId(0)]
    string Name {
      [DispId(0), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
      get;
    }

    /// <summary>
    /// All three parameters are optional ref VARIANTs, and Program passes Missing.Value for each
    /// one.
    /// </summary>
    [DispId(1105), MethodImpl(MethodImplOptions.InternalCall)]
    void Close([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object SaveChanges, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object OriginalFormat, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object RouteDocument);
    
    [DispId(113), MethodImpl(MethodImplOptions.InternalCall)]
    void Activate();

    /// <summary>
    /// DefaultParameterValue supplies the values a C# caller leaves out. Program passes every value
    /// explicitly and picks heading bookmarks over the default of none. FixedFormatExtClassPtr is a
    /// ref parameter, so the caller must pass a variable.
    /// </summary>
    [DispId(552), MethodImpl(MethodImplOptions.InternalCall)]
    void ExportAsFixedFormat([In, MarshalAs(UnmanagedType.BStr)] string OutputFileName, [In] WdExportFormat ExportFormat, [In, Optional, DefaultParameterValue(false)] bool OpenAfterExport, [In, Optional, DefaultParameterValue(WdExportOptimizeFor.wdExportOptimizeForPrint)] WdExportOptimizeFor OptimizeFor, [In, Optional, DefaultParameterValue(WdExportRange.wdExportAllDocument)] WdExportRange Range, [In, Optional, DefaultParameterValue(1)] int From, [In, Optional, DefaultParameterValue(1)] int To, [In, Optional, DefaultParameterValue(WdExportItem.wdExportDocumentContent)] WdExportItem Item, [In, Optional, DefaultParameterValue(false)] bool IncludeDocProps, [In, Optional, DefaultParameterValue(true)] bool KeepIRM, [In, Optional, DefaultParameterValue(WdExportCreateBookmarks.wdExportCreateNoBookmarks)] WdExportCreateBookmarks CreateBookmarks, [In, Optional, DefaultParameterValue(true)] bool DocStructureTags, [In, Optional, DefaultParameterValue(true)] bool BitmapMissingFonts, [In, Optional, DefaultParameterValue(false)] bool UseISO19005_1, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object FixedFormatExtClassPtr);
  }

  [ComImport, Guid("0002096C-0000-0000-C000-000000000046"), TypeIdentifier, DefaultMember("Item")]
  public interface Documents : IEnumerable {
    /// <summary>
    /// FileName is the only required parameter. Every parameter is marshalled as a VARIANT, and the
    /// result comes back as a Document interface.
    /// </summary>
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall), DispId(19)]
    Document Open([In, MarshalAs(UnmanagedType.Struct)] ref object FileName, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object ConfirmConversions, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object ReadOnly, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object AddToRecentFiles, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object PasswordDocument, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object PasswordTemplate, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object Revert, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object WritePasswordDocument, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object WritePasswordTemplate, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object Format, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object Encoding,[In, Optional, MarshalAs(UnmanagedType.Struct)] ref object Visible,[In, Optional, MarshalAs(UnmanagedType.Struct)] ref object OpenAndRepair,[In, Optional, MarshalAs(UnmanagedType.Struct)] ref object DocumentDirection,[In, Optional, MarshalAs(UnmanagedType.Struct)] ref object NoEncodingDialog,[In, Optional, MarshalAs(UnmanagedType.Struct)] ref object XMLTransform);
  }

  [TypeIdentifier("00020905-0000-0000-c000-000000000046", "Microsoft.Office.Interop.Word.WdExportCreateBookmarks")]
  public enum WdExportCreateBookmarks {
    /// <summary>
    /// The values run 0, 1, 2, and Program passes wdExportCreateHeadingBookmarks, which is 1.
    /// </summary>
    wdExportCreateNoBookmarks,
    wdExportCreateHeadingBookmarks,
    wdExportCreateWordBookmarks
  }

  [TypeIdentifier("00020905-0000-0000-c000-000000000046", "Microsoft.Office.Interop.Word.WdExportFormat")]
  public enum WdExportFormat {
    wdExportFormatPDF = 17,
    /// <summary>
    /// This value is implicitly 18, one after PDF.
    /// </summary>
    wdExportFormatXPS
  }

  [TypeIdentifier("00020905-0000-0000-c000-000000000046", "Microsoft.Office.Interop.Word.WdExportItem")]
  public enum WdExportItem {
    /// <summary>
    /// wdExportDocumentContent is 0, the value Program passes.
    /// </summary>
    wdExportDocumentContent,
    wdExportDocumentWithMarkup = 7
  }

  [TypeIdentifier("00020905-0000-0000-c000-000000000046", "Microsoft.Office.Interop.Word.WdExportOptimizeFor")]
  public enum WdExportOptimizeFor {
    /// <summary>
    /// wdExportOptimizeForPrint is 0, which is both the declared default and Program's choice.
    /// </summary>
    wdExportOptimizeForPrint,
    wdExportOptimizeForOnScreen
  }

  [TypeIdentifier("00020905-0000-0000-c000-000000000046", "Microsoft.Office.Interop.Word.WdExportRange")]
  public enum WdExportRange {
    /// <summary>
    /// The values run 0 to 3, and Program exports with wdExportAllDocument, which is 0.
    /// </summary>
    wdExportAllDocument,
    wdExportSelection,
    wdExportCurrentPage,
    wdExportFromTo
  }

  [ComImport, DefaultMember("Name"), Guid("00020970-0000-0000-C000-000000000046"), TypeIdentifier]
  public interface _Application {
    [DispId(0)]
    string Name {
      [DispId(0), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
      get;
    }
    [DispId(6)]
    Documents Documents {
      [DispId(6), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
      get;
    }
    /// <summary>
    /// Quit has the same dispatch ID as _Document.Close; this is allowed because dispatch IDs only
    /// need to be unique within one interface.
    /// </summary>
    [DispId(1105), MethodImpl(MethodImplOptions.InternalCall)]
    void Quit([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object SaveChanges, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object OriginalFormat, [In, Optional, MarshalAs(UnmanagedType.Struct)] ref object RouteDocument);
  }

  /// <summary>
  /// It has the same GUID as _Document and adds no members, so the Document that Open returns
  /// exposes exactly _Document's members.
  /// </summary>
  [ComImport, Guid("0002096B-0000-0000-C000-000000000046"), TypeIdentifier]
  public interface Document : _Document {
  }

  /// <summary>
  /// It shares _Application's GUID, and Program casts the object created from the CLSID to this
  /// interface.
  /// </summary>
  [ComImport, Guid("00020970-0000-0000-C000-000000000046"), TypeIdentifier]
  public interface Application : _Application {
  }
}
