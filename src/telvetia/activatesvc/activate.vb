' Calls a SOAP web service that activates a product serial number for a computer and returns the
' service's string reply. The constructor sets the default endpoint URL. Activate sends its five
' arguments and waits for the reply. BeginActivate and EndActivate split the same call into a
' start and a finish, joined by the returned IAsyncResult.
Namespace telvetia.activatesvc
<System.Diagnostics.DebuggerStepThrough(), _
 System.Web.Services.WebServiceBinding(Name:="activateSoap", [Namespace]:="http://www.licence-service.example/services/activation/"), _
 System.ComponentModel.DesignerCategory("code")> _
Public Class activate
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    Public Sub New()
        MyBase.New()
        ' Callers can assign Url after construction to send requests to another endpoint.
        Me.Url = "https://www.licence-service.example/store/activate.asmx"
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.licence-service.example/services/activation/Activate", RequestNamespace:="http://www.licence-service.example/services/activation/", ResponseNamespace:="http://www.licence-service.example/services/activation/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function Activate(ByVal ProductId As String, ByVal Version As String, ByVal SerialNo As String, ByVal ComputerId As String, ByVal KeyVersion As String) As String
        ' Invoke matches array elements to the declared parameters by position, so their order
        ' must match the signature. The reply's first element is the return value.
        Dim results() As Object = Me.Invoke("Activate", New Object() {ProductId, Version, SerialNo, ComputerId, KeyVersion})
        Return CType(results(0), String)
    End Function

    Public Function BeginActivate(ByVal ProductId As String, ByVal Version As String, ByVal SerialNo As String, ByVal ComputerId As String, ByVal KeyVersion As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("Activate", New Object() {ProductId, Version, SerialNo, ComputerId, KeyVersion}, callback, asyncState)
    End Function

    Public Function EndActivate(ByVal asyncResult As System.IAsyncResult) As String
        ' EndInvoke waits for the call that BeginActivate started and rethrows any fault it
        ' raised.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), String)
    End Function
End Class
End Namespace
