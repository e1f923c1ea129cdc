Namespace Domain
    ''' <summary>
    ''' Postal location. Unlike the other classes, no field has a default, so every string reads
    ''' Nothing until set.
    ''' </summary>
    Public Class Location

        ''' <summary>
        ''' Each backing field is read and written only through its property below, with no
        ''' validation, trimming or formatting, so whatever a caller assigns, including Nothing or
        ''' an empty string, comes back unchanged.
        ''' </summary>
        Private _streetAddress As String
        Private _streetAddress2 As String
        Private _city As String
        Private _county As String
        Private _state As String
        Private _country As String
        Private _zipCode As String
        ''' <summary>
        ''' As an Integer this field has no Nothing state, so an unset code cannot be told apart
        ''' from one set to zero on purpose.
        ''' </summary>
        Private _countryCode As Integer

        Public Property StreetAddress() As String
            Get
                Return _streetAddress
            End Get
            Set(ByVal value As String)
                _streetAddress = value
            End Set
        End Property

        ''' <summary>
        ''' A second street line that is independent of StreetAddress; nothing here requires the
        ''' first line to be set before this one.
        ''' </summary>
        Public Property StreetAddress2() As String
            Get
                Return _streetAddress2
            End Get
            Set(ByVal value As String)
                _streetAddress2 = value
            End Set
        End Property

        Public Property City() As String
            Get
                Return _city
            End Get
            Set(ByVal value As String)
                _city = value
            End Set
        End Property

        Public Property State() As String
            Get
                Return _state
            End Get
            Set(ByVal value As String)
                _state = value
            End Set
        End Property

        Public Property Country() As String
            Get
                Return _country
            End Get
            Set(ByVal value As String)
                _country = value
            End Set
        End Property

        ''' <summary>
        ''' County is stored apart from State, and neither is checked against the other or against
        ''' Country.
        ''' </summary>
        Public Property County() As String
            Get
                Return _county
            End Get
            Set(ByVal value As String)
                _county = value
            End Set
        End Property

        ''' <summary>
        ''' Held as a String rather than a number, so leading zeros and non-digit postal formats
        ''' survive as given, and its format is never checked against Country.
        ''' </summary>
        Public Property ZipCode() As String
            Get
                Return _zipCode
            End Get
            Set(ByVal value As String)
                _zipCode = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at zero. It is kept apart from Country and never synced with it.
        ''' </summary>
        Public Property CountryCode As Integer
            Get
                Return _countryCode
            End Get
            Set(value As Integer)
                _countryCode = value
            End Set
        End Property

    End Class

End Namespace
