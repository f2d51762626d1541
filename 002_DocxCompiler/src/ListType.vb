''' <summary>
''' The kind of list that Numbering.InsertList adds: bullet lists share abstract definition 0,
''' numbered lists each get a copy of definition 1.
''' </summary>
Friend Enum ListType
    bullet
    numbered
End Enum
