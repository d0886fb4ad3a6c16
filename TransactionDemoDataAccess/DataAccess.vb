Imports System.Data.SqlClient
Public Class DataAccess

    Public Sub getProducts(ByVal conn As SqlConnection, ByVal ds As Products)

        'fill the products table
        Dim adapter As New SqlDataAdapter("SELECT ProductID, ProductName, UnitPrice, UnitsInStock FROM Products", conn)
        ' Fill maps the four selected columns by name and leaves RequestedQuantity and Discount at
        ' their defaults; rows are appended, as the table has no key.
        adapter.Fill(ds.Products)

    End Sub

    Public Sub getCustomers(ByVal conn As SqlConnection, ByVal ds As Customers)

        'fill the customers table
        Dim adapter As New SqlDataAdapter("SELECT CustomerID, CompanyName FROM Customers", conn)
        ' Rows are appended, so filling twice lists each customer twice.
        adapter.Fill(ds.Customers)

    End Sub

End Class
