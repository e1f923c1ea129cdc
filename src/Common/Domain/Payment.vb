' Carries one payment's amount, method type and reference id behind IPayment with no checks;
' Amount and ReferenceId default to zero, MethodType to Nothing.
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain

    Public Class Payment
        Implements ERecordingModule.Common.Interfaces.IPayment

#Region " Public Properties "

        Public Property Amount As Decimal Implements IPayment.Amount

        Public Property MethodType As String Implements IPayment.MethodType

        Public Property ReferenceId As Integer Implements IPayment.ReferenceId

#End Region

    End Class

End Namespace
