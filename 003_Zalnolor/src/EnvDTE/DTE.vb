Imports System.Runtime.InteropServices

Namespace EnvDTE
    ''' <summary>
    ''' The automation object's own interface: it adds nothing to _DTE and shares its GUID, as in
    ''' the EnvDTE interop assembly.
    ''' </summary>
    <ComImport(), Guid("04A72314-32E9-48E2-9B87-A63603454F3E"), TypeIdentifier> _
    Public Interface DTE
        Inherits _DTE
    End Interface
End Namespace
