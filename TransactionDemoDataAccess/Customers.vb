''' <summary>
''' DataSet holding one Customers table of two string columns, CustomerID and CompanyName, that
''' DataAccess.getCustomers fills by column name.
''' </summary>
Public Class Customers
    Inherits DataSet

    Public Sub New()
        MyBase.New

        'table the customer combo binds to
        Tables.Add("Customers")
        Customers.Columns.Add("CustomerID")
        Customers.Columns.Add("CompanyName")

    End Sub

    Public ReadOnly Property Customers() As DataTable
        Get
            Return Tables("Customers")
        End Get
    End Property

End Class
