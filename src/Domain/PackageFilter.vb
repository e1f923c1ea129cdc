' Describes a package search by status flags, a date range, a queue and a user, and reduces those
' settings to one PackageFilterType. FilterType is recomputed from the current property values on
' each read, and IsAuthorized and Equals both build on it. Only pending filters need
' authorization, which the repository checks for the user and queue.
Imports ERecordingModule.TypeDefinition

Namespace Domain
    Public Class PackageFilter
        Implements IEquatable(Of ERecordingModule.Domain.PackageFilter)

        Private _pending As Nullable(Of Boolean) = Nothing,
                _accepted As Nullable(Of Boolean) = Nothing,
                _rejected As Nullable(Of Boolean) = Nothing,
                _beginRange As Nullable(Of DateTime) = Nothing,
                _endRange As Nullable(Of DateTime) = Nothing,
                _queueId As Nullable(Of Integer) = Nothing,
                _user As IUser = Nothing

        Public Property Pending As Boolean?
            Get
                Return _pending
            End Get
            Set(value As Boolean?)
                _pending = value
            End Set
        End Property

        Public Property Accepted As Boolean?
            Get
                Return _accepted
            End Get
            Set(value As Boolean?)
                _accepted = value
            End Set
        End Property

        Public Property Rejected As Boolean?
            Get
                Return _rejected
            End Get
            Set(value As Boolean?)
                _rejected = value
            End Set
        End Property

        Public Property BeginRange As Date?
            Get
                Return _beginRange
            End Get
            Set(value As Date?)
                _beginRange = value
            End Set
        End Property

        Public Property EndRange As Date?
            Get
                Return _endRange
            End Get
            Set(value As Date?)
                _endRange = value
            End Set
        End Property

        Public Property QueueId As Integer?
            Get
                Return _queueId
            End Get
            Set(value As Integer?)
                _queueId = value
            End Set
        End Property

        Public Property User As IUser
            Get
                Return _user
            End Get
            Set(value As IUser)
                _user = value
            End Set
        End Property

        Public ReadOnly Property IsAuthorized As Boolean
            Get
                ' Or does not short-circuit, so FilterType is recomputed for each of the four
                ' comparisons.
                If Me.FilterType = PackageFilterType.PendingInQueue Or Me.FilterType = PackageFilterType.PendingOnly Or Me.FilterType = PackageFilterType.PendingWithinRange Or Me.FilterType = PackageFilterType.PendingWithinRangeInQueue Then

                    ' QueueId > 0 on a Nothing QueueId yields Nothing, which the If treats as
                    ' False. PendingOnly and PendingWithinRange only arise when QueueId has no
                    ' value, so they return False here; only the two InQueue types reach the
                    ' repository check.
                    If Me.User IsNot Nothing AndAlso Me.QueueId > 0 Then
                        Return Repository.Workflows.IsUserAuthorizedForQueue(Me.QueueId, Me.User.UserID)
                    Else
                        Return False
                    End If

                Else
                    Return True
                End If
            End Get
        End Property

        Public ReadOnly Property FilterType As PackageFilterType
            Get

                Return discoverFilterType()

            End Get
        End Property

        ''' <summary>
        ''' Status flags are tested in a fixed order, Accepted, then Pending, then Rejected, and
        ''' only the first True one counts; with Accepted and Pending both True the result is
        ''' AcceptedOnly.
        ''' </summary>
        Private Function discoverFilterType() As ERecordingModule.TypeDefinition.PackageFilterType

            Dim result As ERecordingModule.TypeDefinition.PackageFilterType = PackageFilterType.None

            If Me.Accepted.HasValue AndAlso Me.Accepted.Value Then
                result = PackageFilterType.AcceptedOnly
            ElseIf Me.Pending.HasValue AndAlso Me.Pending.Value Then ' Pending
                result = PackageFilterType.PendingOnly
            ElseIf Me.Rejected.HasValue AndAlso Me.Rejected.Value Then
                result = PackageFilterType.RejectedOnly
            End If

            ' Only BeginRange decides whether a range applies; EndRange is never consulted. With
            ' no status flag set, BeginRange alone gives RangeOnly.
            If BeginRange.HasValue Then

                If result = PackageFilterType.AcceptedOnly Then
                    result = PackageFilterType.AcceptedWithinRange
                ElseIf result = PackageFilterType.PendingOnly Then
                    result = PackageFilterType.PendingWithinRange
                ElseIf result = PackageFilterType.RejectedOnly Then
                    result = PackageFilterType.RejectedWithinRange
                Else
                    result = PackageFilterType.RangeOnly
                End If

            End If

            ' A queue refines only pending filters: Pending True, BeginRange set and QueueId 3
            ' gives PendingWithinRangeInQueue, while an accepted or rejected filter ignores the
            ' queue.
            If Me._queueId.HasValue Then

                If result = ERecordingModule.TypeDefinition.PackageFilterType.PendingOnly Then
                    result = ERecordingModule.TypeDefinition.PackageFilterType.PendingInQueue
                ElseIf result = PackageFilterType.PendingWithinRange Then
                    result = PackageFilterType.PendingWithinRangeInQueue
                End If
            End If

            Return result

        End Function

        ''' <summary>
        ''' When both filters have a queue, only the queue ids are compared, so queue 5 with
        ''' Accepted equals queue 5 with Pending; otherwise the computed filter types decide. other
        ''' must not be Nothing, since its members are read directly.
        ''' </summary>
        Public Overloads Function Equals(other As Domain.PackageFilter) As Boolean Implements IEquatable(Of Domain.PackageFilter).Equals

            If Me.QueueId.HasValue AndAlso other.QueueId.HasValue Then
                Return Me.QueueId.Value = other.QueueId.Value
            Else
                Return other.FilterType = FilterType
            End If

        End Function

    End Class

End Namespace
