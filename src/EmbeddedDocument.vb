''' <summary>
''' Holds one document for IEmbeddedDocument: the file as an encoded string, its instrument code and
''' name, and whether it is non-recordable.
''' </summary>
Public Class EmbeddedDocument
    Implements IEmbeddedDocument
    Public Property EncodedFile() As String Implements IEmbeddedDocument.EncodedFile
    Public Property InstrumentCode() As String Implements IEmbeddedDocument.InstrumentCode
    Public Property InstrumentName() As String Implements IEmbeddedDocument.InstrumentName
    Public Property NonRecordable() As Boolean Implements IEmbeddedDocument.NonRecordable
End Class
