Imports System.Data.SqlClient
Public Module Sales

    'records the order, its details and the lowered stock in the connection's transaction;
    'returns whether the customer's credit card is valid
    Friend Function RecordSale(ByVal conn As SqlConnection, ByVal tran As SqlTransaction, ByVal customerID As String, ByVal productID As Integer, ByVal requestedQty As Integer, ByVal unitPrice As Double, ByVal discount As Double) As Boolean

        'new order
        Dim cmd As New SqlCommand("INSERT INTO Orders (CustomerID, OrderDate) VALUES (@CustomerID, CURRENT_TIMESTAMP); SELECT SCOPE_IDENTITY()", conn, tran)
        cmd.Parameters.AddWithValue("@CustomerID", customerID)
        Dim orderID As Integer = CInt(cmd.ExecuteScalar())

        'order details and stock, then the customer's credit card
        cmd.CommandText = "INSERT INTO [Order Details] (OrderID, ProductID, UnitPrice, Quantity, Discount) VALUES (@OrderID, @ProductID, @UnitPrice, @Quantity, @Discount); " & _
            "UPDATE Products SET UnitsInStock = UnitsInStock - @Quantity WHERE ProductID = @ProductID; " & _
            "SELECT CreditCard FROM Customers WHERE CustomerID = @CustomerID"
        cmd.Parameters.AddWithValue("@OrderID", orderID)
        cmd.Parameters.AddWithValue("@ProductID", productID)
        cmd.Parameters.AddWithValue("@UnitPrice", unitPrice)
        cmd.Parameters.AddWithValue("@Quantity", requestedQty)
        cmd.Parameters.AddWithValue("@Discount", discount)
        Return IsValidCreditCard(Convert.ToString(cmd.ExecuteScalar()))

    End Function

    'a card number is valid when it is all digits and passes the Luhn checksum
    Public Function IsValidCreditCard(ByVal number As String) As Boolean

        Dim sum As Integer = 0
        Dim i As Integer
        For i = 0 To number.Length - 1

            Dim c As Char = number.Chars(number.Length - 1 - i)
            If c < "0"c Or c > "9"c Then
                Return False
            End If

            'double every second digit from the right
            Dim digit As Integer = (AscW(c) - AscW("0"c)) * (1 + i Mod 2)
            sum += digit \ 10 + digit Mod 10

        Next
        Return number.Length > 0 And sum Mod 10 = 0

    End Function

End Module
