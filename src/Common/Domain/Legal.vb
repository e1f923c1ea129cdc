' Holds one legal description of land (lot, block, section, township, range, subdivision id and
' free text) tied to a document through DocId, exposed through ILegal. Every string starts as an
' empty string and every id as zero, so a new instance never returns Nothing.
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain
    Public Class Legal
        Implements ERecordingModule.Common.Interfaces.ILegal

        Public Property Block As String = String.Empty Implements Interfaces.ILegal.Block
        Public Property DocId As Integer = 0 Implements Interfaces.ILegal.DocId
        Public Property Id As Integer = 0 Implements Interfaces.ILegal.Id

        Public Property LegalDescription As String = String.Empty Implements Interfaces.ILegal.LegalDescription

        Public Property Lot As String = String.Empty Implements Interfaces.ILegal.Lot

        Public Property Range As String = String.Empty Implements Interfaces.ILegal.Range
        Public Property Section As String = String.Empty Implements Interfaces.ILegal.Section
        Public Property SubDivisionId As Integer = 0 Implements Interfaces.ILegal.SubDivisionId

        Public Property Township As String = String.Empty Implements Interfaces.ILegal.Township
    End Class

End Namespace
