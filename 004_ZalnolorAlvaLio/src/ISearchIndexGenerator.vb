''' <summary>
''' Provides search index generator interface.
''' </summary>
Interface ISearchIndexGenerator
    ''' <summary>
    ''' Generates search index.
    ''' </summary>
    Sub GenerateIndex()
End Interface
