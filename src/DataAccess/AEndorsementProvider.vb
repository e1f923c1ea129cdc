
Namespace DataAccess
    ''' <summary>
    ''' Implementations get the package and its original submission documents as separate arguments
    ''' and work from the list they are given.
    ''' </summary>
    Public MustInherit Class AEndorsementProvider

        ''' <summary>
        ''' Creates a default endorsement for documents since their original submission did not include an endorsement.
        ''' </summary>
        ''' <param name="package">Package currently being processed</param>
        ''' <param name="brateNoDocuments">Documents in their original submission</param>
        Public MustOverride Sub CreateEndorsementsForPackage(ByVal package As IRequestPackage, ByVal brateNoDocuments As List(Of IDocument))
    End Class
End Namespace
