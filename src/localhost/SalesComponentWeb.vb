Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports TransactionDemoBusinessLogic

Namespace localhost
    
    ''' <summary>
    ''' This SOAP client proxy lets the form treat the remote service as one more ISalesComponent,
    ''' turning each call into a request to the service's MakeSale operation.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SalesComponentWebSoap", [Namespace]:="http://tempuri.org/TransactionDemoWebService/Service1")>  _
    Public Class SalesComponentWeb
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        Implements TransactionDemoBusinessLogic.ISalesComponent
        
        Public Sub New()
            MyBase.New
            ' The endpoint is fixed here, so pointing the proxy at another server means changing
            ' this Url.
            Me.Url = "http://localhost/TransactionDemoWebService/SalesComponentWEB.asmx"
        End Sub
        
        ''' <summary>
        ''' With document/literal wrapped style, the array items are serialized in order as child
        ''' elements of a MakeSale wrapper element; the call blocks the calling thread until the
        ''' reply arrives or times out.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransactionDemoWebService/Service1/MakeSale", RequestNamespace:="http://tempuri.org/TransactionDemoWebService/Service1", ResponseNamespace:="http://tempuri.org/TransactionDemoWebService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.[Literal], ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MakeSale(ByVal connectionString As String, ByVal customerID As String, ByVal productID As Integer, ByVal requestedQty As Integer, ByVal unitPrice As Double, ByVal discount As Double) As Boolean Implements TransactionDemoBusinessLogic.ISalesComponent.MakeSale
            'the service connects with its own connection string: none is sent
            Dim results() As Object = Me.Invoke("MakeSale", New Object() {Nothing, customerID, productID, requestedQty, unitPrice, discount})
            ' The first result element is the service's Boolean answer, which the form reports as
            ' sold or refused.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginMakeSale(ByVal connectionString As String, ByVal customerID As String, ByVal productID As Integer, ByVal requestedQty As Integer, ByVal unitPrice As Double, ByVal discount As Double, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This starts the same request without waiting and, like the synchronous call, sends
            ' no connection string; pass the returned IAsyncResult to EndMakeSale to get the
            ' answer.
            Return Me.BeginInvoke("MakeSale", New Object() {Nothing, customerID, productID, requestedQty, unitPrice, discount}, callback, asyncState)
        End Function
        
        Public Function EndMakeSale(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' As in the synchronous call, the first element holds the service's Boolean result.
            Return CType(results(0),Boolean)
        End Function
    End Class
End Namespace
