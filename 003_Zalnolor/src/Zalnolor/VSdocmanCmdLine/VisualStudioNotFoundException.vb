' Reports that a Visual Studio instance could not be found or started, building its text from a
' version label plus optional extra details and an inner exception.
Namespace Zalnolor.VSdocmanCmdLine
    Public Class VisualStudioNotFoundException
        Inherits Exception

        ''' <summary>
        ''' Example: version "Visual Studio 2019" with additional information "x" gives "The Visual
        ''' Studio 2019 couldn't be found or started." and then "x" on a new line; an inner
        ''' exception adds a header line and its full ToString.
        ''' </summary>
        Public Overrides ReadOnly Property Message As String
            Get
                Dim msg As String = "The " + version + " couldn't be found or started."
                If Not additionalInfo Is Nothing Then
                    msg = msg + vbCrLf + additionalInfo
                End If
                If Not InnerException Is Nothing Then
                    msg &= vbCrLf + "Inner exception:"
                    msg = msg + vbCrLf + InnerException.ToString
                End If
                Return msg
            End Get
        End Property

        Private version As String
        Private additionalInfo As String = Nothing

        Public Sub New(vsVersion As String)
            version = vsVersion
        End Sub

        Public Sub New(vsVersion As String, innerException As Exception)
            ' The base message stays empty because Message is overridden; only InnerException is
            ' taken from the base class.
            MyBase.New("", innerException)
            version = vsVersion
        End Sub

        Public Sub New(vsVersion As String, additionalInformation As String)
            ' Chains to the one-argument constructor, so InnerException stays Nothing here.
            Me.New(vsVersion)
            additionalInfo = additionalInformation
        End Sub

        Public Sub New(vsVersion As String, additionalInformation As String, innerException As Exception)
            Me.New(vsVersion, innerException)
            additionalInfo = additionalInformation
        End Sub

    End Class
End Namespace
