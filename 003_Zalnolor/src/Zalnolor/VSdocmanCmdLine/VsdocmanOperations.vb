' Compile operations chosen by /operation; Unspecified marks a missing or unrecognized value.
Namespace Zalnolor.VSdocmanCmdLine
    Friend Enum VsdocmanOperations
        CompileProject
        CompileSolution
        CompileSolutionToSingle
        Unspecified
    End Enum
End Namespace
