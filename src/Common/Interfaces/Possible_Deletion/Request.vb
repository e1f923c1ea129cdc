' Plain data holder implementing IRequest, with a nullable request time, an internal account id
' and a list of packages, and no validation in any setter.
Option Strict Off
Option Explicit On

Namespace Common.Interfaces.Possible_Deletion
    Public Class Request
        Implements IRequest
        ''' <summary>
        ''' Stays Nothing until DateTimeOf is set, so readers must check HasValue.
        ''' </summary>
        Private _dateTimeOfRequest As Nullable(Of DateTime) = Nothing

        Public Property DateTimeOf() As Nullable(Of Date) Implements ERecordingModule.Common.Interfaces.IRequest.DateTimeOf
            Get

                Return _dateTimeOfRequest
            End Get
            Set(ByVal value As Nullable(Of Date))
                _dateTimeOfRequest = value
            End Set
        End Property

        Private _internalAccountId As Integer = 0
        Public Property InternalAcctId() As Integer Implements ERecordingModule.Common.Interfaces.IRequest.InternalAcctId
            Get
                Return _internalAccountId

            End Get
            Set(ByVal value As Integer)
                _internalAccountId = value

            End Set
        End Property

        ''' <summary>
        ''' Starts as an empty list rather than Nothing; the Packages setter stores the caller's
        ''' list reference itself, so later changes through either reference are shared.
        ''' </summary>
        Private _packages As New List(Of IPackage)
        Public Property Packages() As System.Collections.Generic.List(Of Common.Interfaces.IPackage) Implements ERecordingModule.Common.Interfaces.IRequest.Packages
            Get
                Return _packages
            End Get
            Set(ByVal value As System.Collections.Generic.List(Of Common.Interfaces.IPackage))
                _packages = value

            End Set
        End Property
    End Class

End Namespace
