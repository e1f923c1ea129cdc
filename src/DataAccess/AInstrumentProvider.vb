Option Explicit On
Option Strict Off

Imports System.Collections.Generic

Namespace DataAccess
''' <summary>
''' Instrument types can be found by String code or by Int32 id. FindInstrumentLabelsDefined takes
''' the same Int32 id as FindInstrumentTypeById and only answers True or False.
''' </summary>
Public MustInherit Class AInstrumentProvider

    ''' <summary>
    ''' Get the list of instrument types
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetInstrumentTypes() As IEnumerable(Of IInstrumentType)

    ''' <summary>
    ''' Return the InstrumentType that matches the code
    ''' </summary>
    ''' <param name="code"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function FindInstrumentTypeByCode(ByVal code As String) As IInstrumentType

    ''' <summary>
    ''' Return the IntrumentType that matches the id passed in.
    ''' </summary>
    ''' <param name="id"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function FindInstrumentTypeById(ByVal id As Int32) As IInstrumentType


    ''' <summary>
    ''' Determine if the DisplayLabel and DisplayCode entries for each of the four possible references is defined.  This will save some processing power when we are determining the
    ''' section that we need to include on a rejection sheet, when needed.
    ''' </summary>
    ''' <param name="id"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function FindInstrumentLabelsDefined(ByVal id As Int32) As Boolean
End Class
End Namespace
