' Stand-in for the maker's Utilities library: the shared connection, application id and option reads.
''' <summary>
''' Holds what the host hands in, so ADataHelper and Options reach the same database as the module.
''' </summary>
Public Class Repository
    Public Shared ReadOnly Property ConnectionString As String = String.Empty
    Public Shared ReadOnly Property ApplicationId As String = String.Empty

    Public Shared Sub CreateConnectionString(ByVal connectionString As String)
        _ConnectionString = connectionString
    End Sub

    Public Shared Sub SetApplicationId(ByVal applicationId As String)
        _ApplicationId = applicationId
    End Sub

    Public Shared ReadOnly Property Options As IOptions = New OptionsRepository
End Class

Public Interface IOptions
    Function Value(ByVal key As String) As String
End Interface

''' <summary>
''' Reads the Options table (OptionKey, OptionValue). An unknown key gives Nothing.
''' </summary>
Friend Class OptionsRepository
    Inherits ADataHelper
    Implements IOptions

    Public Function Value(ByVal key As String) As String Implements IOptions.Value
        Return GetSingleItemQuery(Of String)("SELECT OptionValue FROM Options WHERE OptionKey = @OptionKey", New Parameter("@OptionKey", DbType.String, key))
    End Function
End Class
