' Reads every row of the instruments table from the database context and returns each one as an
' InstrumentType carrying code, name and id.
Imports ERecordingModule.DataAccess

Namespace Entity
Public Class InstrumentsProvider
    Inherits AInstrumentProvider

    Public Overrides Function GetInstrumentTypes() As IEnumerable(Of IInstrumentType)
        ' The Using block disposes the context on exit. The projected query is fully enumerated
        ' into the list inside the block, so all rows are read before disposal.
        Using db As brateno_eRecordingEntities = DataController.GetContext()
        Dim data = From instr In db.Instruments
                   Select instr.Code, instr.Name, instr.InstrumentID
        Dim instruments As New List(Of IInstrumentType)
        For Each i In data
            instruments.Add(New InstrumentType With {.Code = i.Code,
                                           .Name = i.Name,
                                           .Id = i.InstrumentID})
        Next

        Return instruments
        End Using
    End Function
End Class
End Namespace
