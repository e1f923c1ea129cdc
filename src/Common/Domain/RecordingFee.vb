Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain

    Public Class RecordingFee
        Implements ERecordingModule.Common.Interfaces.IFee

#Region " Public Properties "

        ''' <summary>
        ''' Represents the fee amount.
        ''' </summary>
        ''' <value>Decimal</value>
        ''' <returns>Decimal</returns>
        ''' <remarks>Rounded to 2 decimals.</remarks>
        Public Property Amount As Decimal Implements IFee.Amount
            Get
                Return Decimal.Round(_amount, 2)
            End Get
            Set(value As Decimal)
                _amount = value
            End Set
        End Property
        Private _amount As Decimal = 0D

        ''' <summary>
        ''' Represents the name.
        ''' </summary>
        ''' <value>String</value>
        ''' <returns>String</returns>
        Public Property Name As String = String.Empty Implements IFee.Name

#End Region

    End Class

End Namespace
