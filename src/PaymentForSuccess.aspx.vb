' Shows a payment's transaction ID on first load, taken from the "data" request value, which is
' read as Base64 UTF-8 JSON and deserialized into PaymentSuccess. If decoding or parsing throws,
' the exception is logged and the label keeps its markup value.
Imports System.Data
Imports System.Reflection
Imports System.Security.Cryptography

Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.DAC
Imports System.Web
Imports System.Web.SessionState
Imports Newtonsoft.Json

Partial Class PaymentForSuccess
    Inherits System.Web.UI.Page
    Implements IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then

            Dim requestData As String = Request("data")
            ' Missing or whitespace-only data skips decoding entirely.
            If (Not IsNothing(requestData) AndAlso requestData.Trim.Length <> 0) Then

                Try
                    ' Input that is not valid Base64 throws here, so it goes to the Catch.
                    Dim decodedString As String = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(requestData))
                    Dim paymentInfo = JsonConvert.DeserializeObject(Of PaymentSuccess)(decodedString)
                    lblTransactionId.InnerText = paymentInfo.transactionId


                Catch ex As Exception
                    Dim obj As New GenFunction
                    ' The log entry records the method name, the message and the raw URL.
                    obj.AddToLogFile("Method : " + MethodBase.GetCurrentMethod.Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
                End Try

            End If

        End If


    End Sub


End Class
