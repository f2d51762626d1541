Imports System.Collections.Generic
Imports System.Text

''' <summary>
''' Represents document index together with document relevance.
''' </summary>
Friend Class DocumentIndexItem
    ''' <summary>
    ''' Gets or sets document index in document list.
    ''' </summary>
    Property DocumentIndex() As Integer

    ''' <summary>
    ''' Gets or sets relevance (number of occurrences of searched word in the specified document).
    ''' </summary>
    Property Relevance() As Integer

    ''' <summary>
    ''' Creates an object which holds document index and document relevance.
    ''' </summary>
    ''' <param name="documentIndex">Index of document in the document list.</param>
    ''' <param name="relevance">Relevance (number of occurrences of any word in current document).</param>
    Public Sub New(documentIndex As Integer, relevance As Integer)
        Me.DocumentIndex = documentIndex
        Me.Relevance = relevance
    End Sub
End Class

''' <summary>
''' Represents a list of DocumentIndexItem objects and adds some methods for easy sorting and conversions.
''' </summary>
Friend Class DocumentIndexItemList
    Inherits List(Of DocumentIndexItem)

    ''' <summary>
    ''' Comparer for descending relevance sorting order.
    ''' </summary>
    Private Shared descRelevanceComparer As New DescendingRelevanceComparer()

    ''' <summary>
    ''' Sorts the items by descending relevance. 
    ''' </summary>
    Public Sub SortByRelevance()
        Sort(descRelevanceComparer)
    End Sub

    ''' <summary>
    ''' Returns the string which represents the javascript pair (in array notation) of document index and relevance for each item.
    ''' Example with two items: [[0,20],[4,6]]
    ''' </summary>
    Public Function ToStringAsJavascriptArray() As String
        ' The result has no enclosing brackets: two items give [0,20],[4,6], and an empty list
        ' gives an empty string.
        Dim strb As New StringBuilder
        For i = 0 To Count - 1
            ' A comma goes before every pair except the first, so there is never a trailing comma.
            If (i > 0) Then strb.Append(","c)
            strb.Append("["c)
            strb.Append(Item(i).DocumentIndex.ToString())
            strb.Append(","c)
            strb.Append(Item(i).Relevance.ToString())
            strb.Append("]"c)
        Next
        Return strb.ToString()
    End Function

    ''' <summary>
    ''' Comparer for descending relevance sorting order.
    ''' </summary>
    Private Class DescendingRelevanceComparer
        Implements IComparer(Of DocumentIndexItem)

        Public Function Compare(x As DocumentIndexItem, y As DocumentIndexItem) As Integer Implements IComparer(Of DocumentIndexItem).Compare
            ' Swapping y and x reverses the natural order, so higher relevance sorts first. Equal
            ' relevance returns 0, and List.Sort is not stable, so documents with the same
            ' relevance may end up in any order. Null items are not handled.
            Return y.Relevance.CompareTo(x.Relevance)
        End Function
    End Class
End Class
