Namespace Cylaza.Sysatro.CAS.DAC

    ''' <summary>
    ''' The payment data that the app's payment flow sends, as JSON in Base64, to PaymentForSuccess.aspx.
    ''' </summary>
    Public Class PaymentSuccess

        Public Property transactionId As String

    End Class

End Namespace
