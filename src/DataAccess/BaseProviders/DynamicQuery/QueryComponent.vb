Imports System.Linq
Imports ERecordingModule.DataAccess.EntityProvider
Imports System.Linq.Expressions

Namespace DataAccess.BaseProviders.DynamicQuery
''' <summary>
''' Each component builds an IQueryable against the context it is handed. The query only runs when
''' the caller enumerates the result.
''' </summary>
Public MustInherit Class QueryComponent(Of T)

    ''' <summary>
    ''' Compose the query.  The query does not have to actually return anything.  As that depends on the derived class.
    ''' </summary>
    ''' <param name="dbContext"></param>
    ''' <remarks></remarks>
    Public MustOverride Function Query(dbContext As brateno_eRecordingEntities) As IQueryable(Of T)

End Class

''' <summary>
''' Delegates to a wrapped component. The constructor is Protected, so only derived classes can
''' create a wrapper.
''' </summary>
Public Class QueryWrapper(Of T)
    Inherits QueryComponent(Of T)

    Protected ReadOnly QueryComponent As QueryComponent(Of T)

    ''' <summary>
    ''' Set the base query
    ''' </summary>
    ''' <param name="queryComponent"></param>
    ''' <remarks></remarks>
    Protected Sub New(queryComponent As QueryComponent(Of T))
        Me.QueryComponent = queryComponent
    End Sub

    ''' <summary>
    ''' Perform the query.
    ''' </summary>
    ''' <param name="dbContext"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Query(dbContext As brateno_eRecordingEntities) As IQueryable(Of T)

        If QueryComponent IsNot Nothing Then
            Return QueryComponent.Query(dbContext)
        End If

        ' Returned when no component was wrapped, so callers must handle a Nothing query.
        Return Nothing
    End Function

End Class


End Namespace
