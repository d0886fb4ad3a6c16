Imports System.Web.Services
Imports TransactionDemoBusinessLogic
<WebService(Namespace:="http://tempuri.org/TransactionDemoWebService/Service1")> _
Public Class SalesComponentWEB
    Inherits WebService

    <WebMethod()> _
    Public Function MakeSale(ByVal connectionString As String, ByVal customerID As String, ByVal productID As Integer, ByVal requestedQty As Integer, ByVal unitPrice As Double, ByVal discount As Double) As Boolean

        'the manual transaction component makes the sale on the service's own connection, not the caller's
        Dim sale As New ManualSalesComponent()
        Return sale.MakeSale(System.Configuration.ConfigurationManager.ConnectionStrings("northwind").ConnectionString, customerID, productID, requestedQty, unitPrice, discount)

    End Function

End Class
