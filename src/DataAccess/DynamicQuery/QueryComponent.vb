' Composable query pieces over the entity context. Each component builds an IQueryable from a
' context, and a wrapper delegates to an inner component so that wrappers can be stacked.
Imports System.Linq

Namespace DataAccess.DynamicQuery
    Public MustInherit Class QueryComponent(Of T)
        Public MustOverride Function Query(ByVal dbContext As brateno_eRecordingEntities) As IQueryable(Of T)
    End Class

    Public Class QueryWrapper(Of T)
        Inherits QueryComponent(Of T)
        Protected ReadOnly QueryComponent As QueryComponent(Of T)

        Protected Sub New(queryComponent As QueryComponent(Of T))
            Me.QueryComponent = queryComponent
        End Sub


        Public Overrides Function Query(dbContext As brateno_eRecordingEntities) As IQueryable(Of T)
            ' Returns Nothing when no inner component was given, instead of throwing.
            Return If(Me.QueryComponent Is Nothing, Nothing, Me.QueryComponent.Query(dbContext))
        End Function
    End Class
End Namespace
