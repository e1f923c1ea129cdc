Option Explicit On
Option Strict Off

Imports ERecordingModule.TypeDefinition
Imports System.Collections.Generic
Imports Utilities

Namespace DataAccess
    ''' <summary>
    ''' Options are stored as string values keyed by name. The generic GetValueFromOptions(Of T)
    ''' sits beside the string overload and returns the value as T. Unlike most providers here, this
    ''' one derives from ADataHelper.
    ''' </summary>
    Public MustInherit Class AOptionsProvider
        Inherits ADataHelper

        ''' <summary>
        ''' Change an Options value in the datastore.
        ''' </summary>
        ''' <param name="newValue"></param>
        ''' <param name="optionKey"></param>
        ''' <remarks></remarks>
        Public MustOverride Sub ChangeOptionsValue(newValue As String, optionKey As String)

        ''' <summary>
        ''' Return the value from the options table and set the default value if needed.
        ''' </summary>
        ''' <typeparam name="T"></typeparam>
        ''' <param name="name"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride Function GetValueFromOptions(Of T)(name As String) As T

        ''' <summary>
        ''' Return the correct value from the options table.
        ''' </summary>
        ''' <param name="keyName"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride Function GetValueFromOptions(keyName As String) As String

        ''' <summary>
        ''' Remove the option row from the Options table, using the given name.
        ''' </summary>
        ''' <param name="keyName"></param>
        ''' <remarks></remarks>
        Public MustOverride Sub DeleteOptionRow(keyName As String)

        ''' <summary>
        ''' Get registered workflow definitions or steps that are enabled
        ''' </summary>
        ''' <returns>List of workflow steps</returns>
        ''' <remarks></remarks>
        Public MustOverride Function GetWorkflowEnabledSteps() As IEnumerable(Of IWorkflowDefinition)

    End Class
End Namespace
