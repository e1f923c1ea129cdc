' Reads instrument types from the entity context, and each method opens its own context from
' Repository.GetContext and disposes it before returning. The list, code and id lookups see only
' rows that are both Active and flagged eRecord, and they copy entity fields into new
' InstrumentType objects. The labels check reads a row by id whatever those flags are.
Imports System.Collections.Generic
Imports ERecordingModule.Domain
Imports System.Linq

Namespace DataAccess.Entity

	Friend Class InstrumentsProvider
		Inherits AInstrumentProvider


		''' <summary>
		''' This returns an empty list rather than Nothing when no row qualifies. The rows are
		''' copied inside the Using so that the context is still open while the query runs.
		''' </summary>
		Public Overrides Function GetInstrumentTypes() As IEnumerable(Of IInstrumentType)
			Dim instruments As New List(Of IInstrumentType)()
			Using context As brateno_eRecordingEntities = Repository.GetContext()
				Dim instrs = From instr In context.Instruments _
							 Where (instr.Active = True) And (instr.eRecord = True) _
							 Select instr.Code, instr.Name, instr.InstrumentID, instr.eRecord, instr.Active
				For Each row In instrs
					instruments.Add(New InstrumentType() With { _
					   .Code = row.Code, _
					   .Name = row.Name, _
					   .Id = row.InstrumentID, _
					   .eRecorded = row.eRecord, _
					   .Active = row.Active _
					})
				Next
			End Using
			Return instruments
		End Function

		Public Overrides Function FindInstrumentTypeByCode(ByVal code As String) As IInstrumentType
			Using context As brateno_eRecordingEntities = Repository.GetContext()
				Dim matchedInstrEntries = From Instr In context.Instruments _
										Where Instr.Code = code _
											And Instr.eRecord = True _
											And Instr.Active = True _
										Select Instr

				Dim instrType As Instruments = matchedInstrEntries.FirstOrDefault()

				If instrType IsNot Nothing Then
					Dim foundCode As String = instrType.Code
					' The matched code is checked again in memory, so a row whose code is empty
					' yields Nothing. The result fills only Id, Code and Name and leaves eRecorded
					' and Active unset.
					If Not String.IsNullOrEmpty(foundCode) AndAlso foundCode = code Then
						Return New InstrumentType() With { _
								.Id = instrType.InstrumentID, _
								.Code = instrType.Code, _
								.Name = instrType.Name _
							}
					End If
				End If
			End Using
			Return Nothing
		End Function

		Public Overrides Function FindInstrumentTypeById(ByVal id As Integer) As IInstrumentType
			Using context As brateno_eRecordingEntities = Repository.GetContext()

				Dim matchedEntries = (From instr In context.Instruments _
					Where (instr.InstrumentID = id) And (instr.eRecord = True) And (instr.Active = True) _
					Select instr)

				Dim instrtype As Instruments = matchedEntries.FirstOrDefault()
				If instrtype IsNot Nothing Then
					Return New InstrumentType() With {.Id = instrtype.InstrumentID, _
																				.Code = instrtype.Code, _
																				.Name = instrtype.Name}
				End If
			End Using
			Return Nothing
		End Function

		Public Overrides Function FindInstrumentLabelsDefined(ByVal id As Integer) As Boolean
			Dim hasLabelsDefined As Boolean

			Using context As brateno_eRecordingEntities = Repository.GetContext()
				' When no row has this id, FirstOrDefault gives False, so a missing instrument
				' reads the same as one without labels.
				hasLabelsDefined = (From i In context.Instruments _
					Where i.InstrumentID = id _
					Select labelsDefined = i.HasLabelsDefined).FirstOrDefault()
			End Using

			Return hasLabelsDefined
		End Function
	End Class
End Namespace
