Imports System.Data.SqlClient
Imports TransactionDemoBusinessLogic
Imports TransactionDemoDataAccess
Public Class frmOrder

    ''' <summary>
    ''' Read once from the "northwind" entry in the application config and shared by both loaders
    ''' and every sale component; a missing entry throws the first time the class is used.
    ''' </summary>
    Private Shared ReadOnly _connString As String = System.Configuration.ConfigurationManager.ConnectionStrings("northwind").ConnectionString

	<STAThread()>   
    Public Shared Sub Main()
        Application.Run(New frmOrder)
    End Sub
    Public Sub New()
        MyBase.New

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmOrder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Customers load before products; each loader catches and reports its own errors, so
            ' one failing does not stop the other from running.
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            LoadCustomers()
            LoadProducts()
        Catch ex As Exception
            MessageBox.Show(ex.Message())
        Finally
            Cursor.Current = Cursors.Default
            Cursor.Show()
        End Try
    End Sub

    Private Sub btnSaleCOM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaleCOM.Click

        'Automatic Transactions
        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()
        ' MakeSale sees this only through ISalesComponent, so all three buttons share the same
        ' per-product loop and differ only in the component passed in.
        Dim sale As New AutomaticSalesComponent()
        MakeSale(sale)
        Cursor.Current = Cursors.Default
        Cursor.Show()

    End Sub

    Private Sub btnSaleLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaleLocal.Click

        'Manual Tansactions
        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()
        ' This implementation goes through the same MakeSale loop as the automatic one, so any
        ' difference in outcome comes from the component itself.
        Dim sale As New ManualSalesComponent()
        MakeSale(sale)
        Cursor.Current = Cursors.Default
        Cursor.Show()

    End Sub

    Private Sub LoadProducts()

        ' The connection is handed to the DAL unopened, so the Finally block closes it only if the
        ' DAL left it open.
        Dim conn As New SqlConnection()
        Dim dal As New DataAccess()
        Try

            'use DAL to get products
            conn.ConnectionString = frmOrder._connString
            ' The grid binds to this dataset's "Products" table, so a row the user edits becomes
            ' Modified, and MakeSale treats exactly those rows as ordered.
            dal.getProducts(conn, Me._productsDS)

            'set datagrid.datasource
            dgdProducts.SetDataBinding(_productsDS, "Products")

        Catch ex As Exception

            'error
            MessageBox.Show(ex.Message, "An error occurred while loading the products.", MessageBoxButtons.OK)

        Finally

            'disconnect
            If (conn.State = ConnectionState.Open) Then
                conn.Close()
            End If

        End Try

    End Sub

    Private Sub LoadCustomers()

        'instantiate database objects
        Dim conn As New SqlConnection()
        Dim dal As New DataAccess()
        Try

            'use DAL to get customers
            conn.ConnectionString = frmOrder._connString
            ' Errors here are shown in a message box, and the Finally block still runs, so the
            ' cleanup below happens whether or not the fill succeeded.
            dal.getCustomers(conn, Me._customersDS)

        Catch ex As Exception

            'error
            MessageBox.Show(ex.Message, "An error occurred while loading the customers.", MessageBoxButtons.OK)

        Finally

            'disconnect
            If (conn.State = ConnectionState.Open) Then
                conn.Close()
            End If

            'free resources
            If Not (Me._customersDS Is Nothing) Then
                Me._customersDS.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Each Modified row is sent in its own call to the component, so an exception stops the loop,
    ''' but rows already sold keep their accepted changes.
    ''' </summary>
    Private Sub MakeSale(ByRef sale As ISalesComponent)

        Try

            'set cursor to busy
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            'clear error message listbox
            lstStatus.Items.Clear()

            'get customer id
            Dim customerID As String = CStr(Me.cboCustomers.SelectedValue)

            'loop thru all orders
            Dim Product As Products.ProductsRow
            ' For example, a row with UnitsInStock 20 and RequestedQuantity 5 becomes 15 in memory
            ' after a successful sale.
            For Each Product In _productsDS.Products.Rows

                'are we looking at ordered products?
                If Product.RowState = DataRowState.Modified Then

                    'this is business logic
                    If (sale.MakeSale(frmOrder._connString, customerID, Product.ProductID, Product.RequestedQuantity, Convert.ToDouble(Product.UnitPrice), Product.Discount)) Then

                        'success
                        lstStatus.Items.Add("product: " + Product.ProductName + " sold successfully.")

                        'set temp data, but don't save; a sold product is no longer ordered
                        Product.UnitsInStock = CShort(Product.UnitsInStock - Product.RequestedQuantity)
                        ' This returns the row to Unchanged, so clicking a sale button again skips
                        ' it; the new stock figure exists only in the dataset and is not written
                        ' back.
                        Product.AcceptChanges()

                    Else

                        'failure
                        lstStatus.Items.Add("sale cannot complete for product: " + Product.ProductName + "; invalid credit card.")

                    End If

                End If

            Next

        Catch ex As Exception

            'traapped error
            MessageBox.Show(ex.Message, "An error occurred trying to make this sale.", MessageBoxButtons.OK)

        Finally

            'reset cursor
            Cursor.Current = Cursors.Default
            Cursor.Show()

        End Try

    End Sub

    Private Sub btnSaleWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaleWeb.Click

        'Web service
        Cursor.Current = Cursors.Default
        Cursor.Show()
        ' The web proxy also implements ISalesComponent, so the same loop drives sales through the
        ' remote service.
        Dim sale As New localhost.SalesComponentWeb
        Me.MakeSale(sale)
        Cursor.Current = Cursors.Default
        Cursor.Show()

    End Sub 'btnSaleWeb_Click


End Class
