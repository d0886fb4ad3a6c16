Imports System.Data.SqlClient
Imports System.Transactions
Public Class AutomaticSalesComponent
    Implements ISalesComponent

    Public Function MakeSale(ByVal connectionString As String, ByVal customerID As String, ByVal productID As Integer, ByVal requestedQty As Integer, ByVal unitPrice As Double, ByVal discount As Double) As Boolean Implements ISalesComponent.MakeSale

        'automatic transaction: the connection enlists in the scope by itself
        Dim conn As New SqlConnection(connectionString)
        Dim scope As New TransactionScope()
        Try

            conn.Open()

            'complete only for a valid credit card, else the scope rolls back
            If RecordSale(conn, Nothing, customerID, productID, requestedQty, unitPrice, discount) Then
                scope.Complete()
                Return True
            End If
            Return False

        Finally

            'commit or roll back while still connected, as Mono's scope needs; then disconnect
            scope.Dispose()
            conn.Close()

        End Try

    End Function

End Class
