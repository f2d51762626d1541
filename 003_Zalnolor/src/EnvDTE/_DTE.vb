Imports System.Runtime.InteropServices
Imports System.Reflection

' source: C:\Program Files\Visual Studio 2010 SDK\2010\COMIntellisense\Source\PIA\EnvDTE80.dll
' May be obtained from installation named "Visual Studio Integration and Script Debugger Redistributables [10.0]"
' Check for the newer version: https://www.microsoft.com/en-us/download/details.aspx?id=38033

Namespace EnvDTE
    ''' <summary>
    ''' Declares only the members this tool calls. Each DispId must equal the dispatch id of the
    ''' same member on the real _DTE interface.
    ''' </summary>
    <ComImport(), Guid("04A72314-32E9-48E2-9B87-A63603454F3E"), DefaultMember("Name"), TypeIdentifier> _
    Public Interface _DTE

        ' --- only the necessary properties and methods are defined here ---

        <DispId(0)> _
        ReadOnly Property Name() As String
        <DispId(100)> _
        ReadOnly Property Version() As String
        <DispId(207)> _
        Sub Quit()
        <DispId(222)> _
        Sub ExecuteCommand(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal CommandName As String, <[In](), MarshalAs(UnmanagedType.BStr)> Optional ByVal CommandArgs As String = "")
        <DispId(223)> _
        ReadOnly Property Globals() As Globals
        <DispId(227)> _
        Property UserControl() As Boolean
        <DispId(243)> _
        Property SuppressUI() As Boolean

    End Interface
End Namespace
