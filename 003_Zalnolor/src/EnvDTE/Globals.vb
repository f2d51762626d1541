Imports System.Runtime.InteropServices

' source: C:\Program Files\Visual Studio 2010 SDK\2010\COMIntellisense\Source\PIA\EnvDTE80.dll
' May be obtained from installation named "Visual Studio Integration and Script Debugger Redistributables [10.0]"
' Check for the newer version: https://www.microsoft.com/en-us/download/details.aspx?id=38033

Namespace EnvDTE
    ''' <summary>
    ''' TypeIdentifier makes this local type equivalent, by GUID, to the EnvDTE interop type. Only
    ''' the default DispId 0 indexer is declared, which is what dte.Globals()("VSdocmanConnector")
    ''' uses.
    ''' </summary>
    <ComImport(), Guid("E68A3E0E-B435-4DDE-86B7-F5ADEFC19DF2"), TypeIdentifier> _
    Public Interface Globals
        <DispId(0)> _
        Default Property VariableValue(<MarshalAs(UnmanagedType.BStr)> ByVal VariableName As String) As Object
    End Interface

End Namespace
