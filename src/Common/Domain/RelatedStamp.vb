' Describes one stamp for a related document: its document sequence, page and box position and
' size, and a stamp type. StampType and TempText feed each other, since TempText shows the
' translated type after a document label.
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain

    Public Class RelatedStamp
        Implements ERecordingModule.Common.Interfaces.IRelatedStamp

#Region " Properties "

        Public Property DocumentSequence As Integer Implements IRelatedStamp.DocumentSequence

        Public Property Left As Double Implements IRelatedStamp.Left

        Public Property PageNumber As Integer Implements IRelatedStamp.PageNumber

        ''' <summary>
        ''' Reads translate "Instrument" to "DocNum" and "Volume" to "Book"; any other value,
        ''' Nothing included, comes back as it is.
        ''' </summary>
        Public Property StampType As String Implements IRelatedStamp.StampType
            Get
                Select Case _stampType
                    Case "Instrument"
                        Return "DocNum"
                    Case "Volume"
                        Return "Book"
                    Case Else
                        Return _stampType
                End Select
            End Get
            Set(value As String)
                Select Case value
                    Case "Instrument"
                        _stampType = "DocNum"
                    Case "Volume"
                        _stampType = "Book"
                    Case Else
                        _stampType = value
                End Select
                _stampType = value
            End Set
        End Property
        Private _stampType As String

        Public Property Top As Double Implements IRelatedStamp.Top

        Public Property Height As Double Implements IRelatedStamp.Height

        Public Property Width As Double Implements IRelatedStamp.Width

        Public Property LowestSequece As Integer = 0 Implements Interfaces.IRelatedStamp.LowestSequece

        ''' <summary>
        ''' Builds "D" plus the sequence, a colon and StampType, adding one to DocumentSequence
        ''' while LowestSequece is zero: sequence 2 with type "Volume" gives "D3:Book", but
        ''' "D2:Book" once LowestSequece is set to any nonzero value.
        ''' </summary>
        Public ReadOnly Property TempText As String Implements Interfaces.IRelatedStamp.TempText
            Get
                'doing these because at this point, the user hasn't saved the lowest sequence, yet.
                'so hack to get the numbers to appear to the use.
                Return "D" & (Me.DocumentSequence + If(Me.LowestSequece <> 0, 0, 1)) & ":" & Me.StampType
            End Get
        End Property

#End Region

    End Class

End Namespace
