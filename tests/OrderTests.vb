Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports TransactionDemoBusinessLogic
Imports Xunit

'the order form's jobs against the SQL Server stand-in and the web service that run.sh starts
Public Class OrderTests

    Private Const _connString As String = "data source=localhost;initial catalog=northwind;user id=sa;password=;"

    'reads one number back from the database
    Private Function ReadNumber(ByVal sql As String) As Integer

        Dim conn As New SqlConnection(_connString)
        Try
            conn.Open()
            Return CInt(New SqlCommand(sql, conn).ExecuteScalar())
        Finally
            conn.Close()
        End Try

    End Function

    'opens the form as the program does: its Load fills the combo and the grid
    Private Function OpenForm() As frmOrder

        Dim form As New frmOrder
        form.Show()
        Application.DoEvents()
        Return form

    End Function

    <Fact()> _
    Public Sub FormListsCustomersAndProducts()

        Dim form As frmOrder = OpenForm()
        Assert.Equal(ReadNumber("SELECT COUNT(*) FROM Customers"), form.cboCustomers.Items.Count)
        Assert.Equal(ReadNumber("SELECT COUNT(*) FROM Products"), form._productsDS.Products.Rows.Count)
        Assert.Equal("Products", form.dgdProducts.DataMember)
        form.Close()

    End Sub

    <Theory(), InlineData("btnSaleLocal"), InlineData("btnSaleCOM"), InlineData("btnSaleWeb")> _
    Public Sub SaleSellsForValidCardAndRollsBackForInvalidCard(ByVal button As String)

        Dim form As frmOrder = OpenForm()
        Dim first As TransactionDemoDataAccess.Products.ProductsRow = CType(form._productsDS.Products.Rows(0), TransactionDemoDataAccess.Products.ProductsRow)
        Dim second As TransactionDemoDataAccess.Products.ProductsRow = CType(form._productsDS.Products.Rows(1), TransactionDemoDataAccess.Products.ProductsRow)
        Dim stockSql As String = "SELECT SUM(UnitsInStock) FROM Products WHERE ProductID IN (" & first.ProductID & ", " & second.ProductID & ")"
        Dim stock As Integer = ReadNumber(stockSql)
        Dim orders As Integer = ReadNumber("SELECT COUNT(*) FROM Orders")
        Dim firstStock As Short = first.UnitsInStock

        'invalid card: nothing sold, every change rolled back
        form.cboCustomers.SelectedValue = "NOPAY"
        first("RequestedQuantity") = 2
        second("RequestedQuantity") = 1
        CType(form.Controls(button), Button).PerformClick()
        Assert.Equal("sale cannot complete for product: " & second.ProductName & "; invalid credit card.", form.lstStatus.Items(1))
        Assert.Equal(orders, ReadNumber("SELECT COUNT(*) FROM Orders"))
        Assert.Equal(stock, ReadNumber(stockSql))
        Assert.Equal(firstStock, first.UnitsInStock)

        'valid card: both products sold, stock lowered in the grid and the database
        form.cboCustomers.SelectedValue = "BLUEB"
        CType(form.Controls(button), Button).PerformClick()
        Assert.Equal(New Object() {"product: " & first.ProductName & " sold successfully.", "product: " & second.ProductName & " sold successfully."}, form.lstStatus.Items.Cast(Of Object)())
        Assert.Equal(orders + 2, ReadNumber("SELECT COUNT(*) FROM Orders"))
        Assert.Equal(stock - 3, ReadNumber(stockSql))
        Assert.Equal(firstStock - 2, first.UnitsInStock)

        'sold products are no longer ordered: a second click sells nothing
        CType(form.Controls(button), Button).PerformClick()
        Assert.Empty(form.lstStatus.Items)
        Assert.Equal(orders + 2, ReadNumber("SELECT COUNT(*) FROM Orders"))
        form.Close()

    End Sub

    <Fact()> _
    Public Sub WebServiceSellsOnItsOwnConnection()

        'the form reads its connection string before any web service client, as in the program
        Dim form As frmOrder = OpenForm()

        'a caller without the database's connection string can still sell
        Assert.True(New localhost.SalesComponentWeb().MakeSale("", "BLUEB", 1, 1, 18, 0))
        form.Close()

    End Sub

    <Theory(), InlineData("5500000000000004", True), InlineData("4111111111111112", False), InlineData("4111 1111 1111 1111", False), InlineData("", False)> _
    Public Sub CreditCardMustPassLuhnChecksum(ByVal number As String, ByVal valid As Boolean)

        Assert.Equal(valid, IsValidCreditCard(number))

    End Sub

End Class
