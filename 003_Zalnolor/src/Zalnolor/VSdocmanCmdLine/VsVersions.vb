' Chooses which installed Visual Studio to start; Latest is the only choice.
Namespace Zalnolor.VSdocmanCmdLine
    Friend Enum VsVersions
        Latest = 0
    End Enum
End Namespace
