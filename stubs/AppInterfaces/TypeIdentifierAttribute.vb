Namespace EnvDTE
    ''' <summary>
    ''' Takes the place of System.Runtime.InteropServices.TypeIdentifierAttribute for the linked
    ''' EnvDTE files, so that this copy of the interfaces stays visible to the IDE stand-in.
    ''' </summary>
    Friend NotInheritable Class TypeIdentifierAttribute
        Inherits Attribute
    End Class
End Namespace
