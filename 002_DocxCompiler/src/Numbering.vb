' Loads a WordprocessingML numbering part and records the abstract definitions with Ids "0" and
' "1", along with the highest abstractNumId and numId already in use. InsertList adds one w:num
' per list. A bullet list points at definition 0. A numbered list first gets its own copy of
' definition 1 under the next free abstract Id. The document changes only in memory until Save
' writes it back to the path given to the constructor.
Imports System.Xml

Class Numbering
    Dim numberingFile As String
    Dim xd As New XmlDocument

    Dim bulletAbstractNum As XmlNode
    Dim numberedAbstractNum As XmlNode
    ''' <summary>
    ''' Highest w:abstractNumId seen so far, raised by one for each numbered list that InsertList
    ''' adds.
    ''' </summary>
    Dim lastAbstractNumId As Integer

    Dim m_UsedNumIds As New Stack(Of String)
    ReadOnly Property UsedNumIds() As Stack(Of String)
        Get
            UsedNumIds = m_UsedNumIds
        End Get
    End Property

    ''' <summary>
    ''' numIds count up from the highest one in the file, one per inserted list.
    ''' </summary>
    Dim m_lastNumId As Integer = 0
    ReadOnly Property LastNumId() As String
        Get
            LastNumId = m_lastNumId.ToString
        End Get
    End Property

    Dim m_NumberingElement As XmlNode = Nothing
    ReadOnly Property NumberingElement() As XmlNode
        Get
            If m_NumberingElement Is Nothing Then
                ' Cached on first use, so every insert goes under the root element of the loaded
                ' part.
                m_NumberingElement = xd.DocumentElement
            End If
            NumberingElement = m_NumberingElement
        End Get
    End Property


    Public Sub New(ByVal numFile As String)
        Try
            numberingFile = numFile
            xd.Load(numFile)

            Dim absnum As XmlNode

            For Each absnum In xd.DocumentElement.GetElementsByTagName("w:abstractNum")
                ' If no definition has Id "1", numberedAbstractNum stays Nothing, and InsertList
                ' for a numbered list then fails at Clone.
                If absnum.Attributes.GetNamedItem("w:abstractNumId").Value = "0" Then
                    bulletAbstractNum = absnum
                ElseIf absnum.Attributes.GetNamedItem("w:abstractNumId").Value = "1" Then
                    numberedAbstractNum = absnum
                End If
                ' New numbered abstract definitions get the Ids after the highest one found.
                lastAbstractNumId = Math.Max(lastAbstractNumId, CInt(absnum.Attributes.GetNamedItem("w:abstractNumId").Value))
            Next
            For Each num As XmlNode In xd.DocumentElement.GetElementsByTagName("w:num")
                ' CInt throws when an Id is not an integer. With numIds 1 and 3 in the file, the
                ' next list gets "4".
                m_lastNumId = Math.Max(m_lastNumId, CInt(num.Attributes.GetNamedItem("w:numId").Value))
            Next
        Catch ex As Exception
            ' A part that cannot be read leaves no list to insert into.
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Save The numbering XML file
    ''' </summary>
    '''
    Public Sub Save()
        xd.Save(numberingFile)
    End Sub

    Private Function CreateNewNumId() As String
        ' Incremented before it is read, so the first new Id is one past the highest existing one.
        m_lastNumId += 1
        CreateNewNumId = LastNumId
    End Function


    Public Function InsertList(ByVal listType As ListType) As String

        Dim returnId As String = Nothing
        ' Bullet lists all share abstract definition 0, and only numbered lists get a definition
        ' of their own.
        Dim absListNo As String = "0"

        If listType = listType.numbered Then
            lastAbstractNumId += 1

            absListNo = lastAbstractNumId.ToString
            ' Deep copy of the numbered template. If the highest abstract Id is 5, the copy
            ' becomes Id "6".
            Dim absNumElement As XmlNode = numberedAbstractNum.Clone
            absNumElement.Attributes.GetNamedItem("w:abstractNumId").Value = absListNo

            ' Prepending keeps the new abstract definition ahead of the w:num elements that refer
            ' to it.
            NumberingElement.PrependChild(absNumElement)
        End If

        Dim numElement As XmlNode = xd.CreateElement("w:num", xd.DocumentElement.NamespaceURI)

        Dim attr As XmlAttribute = xd.CreateAttribute("w:numId", xd.DocumentElement.NamespaceURI)
        returnId = CreateNewNumId()
        attr.Value = returnId
        numElement.Attributes.Append(attr)

        Dim anElement As XmlNode = xd.CreateElement("w:abstractNumId", xd.DocumentElement.NamespaceURI)
        attr = xd.CreateAttribute("w:val", xd.DocumentElement.NamespaceURI)
        attr.Value = absListNo
        anElement.Attributes.Append(attr)

        numElement.AppendChild(anElement)

        NumberingElement.AppendChild(numElement)

        ' Paragraphs use this numId string to join the list.
        InsertList = returnId
    End Function
End Class
