' Abstract base for parties that carries an id, a party type, a location and a raw name. It
' exposes the first three through IParty and the name only through UnparsedName. Derived classes
' can override any property, and the protected fields let them read or replace the values
' directly.
Option Strict Off
Option Explicit On

Namespace Common.Interfaces
    Public MustInherit Class AContactParty
        Implements IParty


#Region "Variables"
        Protected _id As Integer = 0
        Protected _type As Common.TypeDefinition.PartyType
        ''' <summary>
        ''' Starts as a new Location, so Location is not Nothing unless a caller sets it so.
        ''' </summary>
        Protected _location As New Common.Domain.Location
        Protected _name As String = String.Empty
#End Region

#Region "Notifier Implementation"

#End Region

#Region "Party Interface Implementation"

#Region "Properties"
        Public Overridable Property Id() As Integer Implements IParty.Id
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property

        Public Overridable Property Location() As Common.Domain.Location Implements IParty.Location
            Get
                Return _location
            End Get
            Set(ByVal value As Common.Domain.Location)
                _location = value
            End Set
        End Property

        ''' <summary>
        ''' Not part of IParty, so callers holding only the interface cannot reach the name.
        ''' </summary>
        Public Overridable Property UnparsedName() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Public Overridable Property [Type]() As Common.TypeDefinition.PartyType Implements IParty.Type
            Get
                Return _type
            End Get
            Set(ByVal value As Common.TypeDefinition.PartyType)
                _type = value
            End Set
        End Property

#End Region

#End Region

    End Class
End Namespace
