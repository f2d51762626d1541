''' <summary>
''' Pairs a word with an integer count, both set by the constructor.
''' </summary>
Friend Class WordOccurrence
    Public Property Word As String
    Public Property Count As Integer

    Public Sub New(word As String, count As Integer)
        Me.Word = word
        Me.Count = count
    End Sub

End Class
