' Reads instrument rows from the entity context and turns them into InstrumentType domain objects.
' Each method opens its own context through Repository.GetContext and disposes it before
' returning, so every query is read into memory inside its Using block. The list and lookup
' queries keep only rows whose eRecord and Active flags are both True, while the label check
' filters on the id alone.
Imports ERecordingModule.Common.Domain
Imports ERecordingModule.Common.Interfaces
Imports System.Data.Objects
Imports System.Data.Entity
Imports ERecordingModule.DataAccess.BaseProviders
Namespace DataAccess.EntityProvider
    Friend Class InstrumentsProvider
        Inherits AInstrumentProvider

        Public Overrides Function GetInstrumentTypes() As IEnumerable(Of ERecordingModule.Common.Interfaces.IInstrumentType)

            Dim lst As New List(Of IInstrumentType)()

            Using dbContext = Repository.GetContext()
                ' The query is deferred and runs when the loop below enumerates it, so that loop
                ' must stay inside the Using block while the context is still open.
                Dim items = (From instr In dbContext.Instruments Where instr.Active = True And instr.eRecord = True Select instr.Code, instr.Name, instr.InstrumentID, instr.eRecord, instr.Active)

                For Each item In items
                    lst.Add(New InstrumentType() With {
                            .Code = item.Code,
                            .Name = item.Name,
                            .Id = item.InstrumentID,
                            .eRecorded = item.eRecord,
                            .Active = item.Active
                        })
                Next

            End Using

            Return lst
        End Function

        Public Overrides Function FindInstrumentTypeByCode(code As String) As IInstrumentType
            ' Stays Nothing when no row matches, and that is what the caller receives.
            Dim found As InstrumentType

            Using dbContext As brateno_eRecordingEntities = Repository.GetContext()
                Dim filtered = (From instr As Instruments In dbContext.Instruments Where instr.Code = code And instr.eRecord = True And instr.Active = True).FirstOrDefault()
                ' The ordinal check is case-sensitive, so a row whose stored code differs from the
                ' argument only by case gives Nothing, and so does a row with an empty code.
                If filtered IsNot Nothing AndAlso Not String.IsNullOrEmpty(filtered.Code) AndAlso String.CompareOrdinal(filtered.Code, code) = 0 Then
                    ' Unlike GetInstrumentTypes, this sets only Id, Code and Name, so eRecorded
                    ' and Active keep their defaults.
                    found = New InstrumentType() With {
                               .Id = filtered.InstrumentID,
                               .Code = filtered.Code,
                               .Name = filtered.Name
                               }

                End If
            End Using

            Return found

        End Function

        Public Overrides Function FindInstrumentTypeById(id As Integer) As IInstrumentType
            Dim found As InstrumentType
            Using dbContext As brateno_eRecordingEntities = Repository.GetContext()
                Dim filtered = (From instr As Instruments In dbContext.Instruments Where CType(instr.InstrumentID, Integer) = id And instr.eRecord = True And instr.Active = True).FirstOrDefault()

                ' No code check here: any active eRecord row with the id is returned.
                If filtered IsNot Nothing Then
                    found = New InstrumentType() With {
                             .Id = filtered.InstrumentID,
                             .Code = filtered.Code,
                             .Name = filtered.Name
                             }
                End If
            End Using

            Return found

        End Function

        Public Overrides Function FindInstrumentLabelsDefined(id As Integer) As Boolean
            Dim labelDefined As Boolean
            Using dbContext As brateno_eRecordingEntities = Repository.GetContext()

                ' When no row has this id, FirstOrDefault yields the default value, so the method
                ' returns False.
                Dim filtered = (From i In dbContext.Instruments Where CType(i.InstrumentID, Integer) = id Select i.HasLabelsDefined).FirstOrDefault()
                labelDefined = filtered
            End Using

            Return labelDefined
        End Function
    End Class
End Namespace
