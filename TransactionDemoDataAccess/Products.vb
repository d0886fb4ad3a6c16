''' <summary>
''' DataSet for the order grid holding one table named Products, whose rows are ProductsRow objects.
''' getProducts fills the four database columns, and each row's two order columns start at 0 until
''' the user edits them. The table constructor and the Products property both find the table by the
''' name "Products".
''' </summary>
Public Class Products
    Inherits DataSet

    Public Sub New()
        MyBase.New
        Tables.Add(New ProductsDataTable)
    End Sub

    Public ReadOnly Property Products() As ProductsDataTable
        Get
            Return CType(Tables("Products"), ProductsDataTable)
        End Get
    End Property

    Public Class ProductsDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Products")

            'northwind columns
            Columns.Add("ProductID", GetType(Integer))
            Columns.Add("ProductName", GetType(String))
            Columns.Add("UnitPrice", GetType(Decimal))
            Columns.Add("UnitsInStock", GetType(Short))

            'order columns the user fills in the grid
            Columns.Add("RequestedQuantity", GetType(Integer)).DefaultValue = 0
            ' With both defaults set to 0, rows that Fill adds start with nothing ordered, so the
            ' RequestedQuantity and Discount getters never read DBNull on them.
            Columns.Add("Discount", GetType(Double)).DefaultValue = 0.0

        End Sub

        ''' <summary>
        ''' Together with GetRowType this makes every row the table creates, including those Fill
        ''' adds, a ProductsRow, so casting an entry of Rows to ProductsRow succeeds.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ProductsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ProductsRow)
        End Function

    End Class

    Public Class ProductsRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property ProductID() As Integer
            Get
                ' The CInt, CStr, CDec and CShort casts in these getters throw when a database
                ' column holds DBNull.
                Return CInt(Me("ProductID"))
            End Get
        End Property

        Public ReadOnly Property ProductName() As String
            Get
                Return CStr(Me("ProductName"))
            End Get
        End Property

        Public ReadOnly Property UnitPrice() As Decimal
            Get
                Return CDec(Me("UnitPrice"))
            End Get
        End Property

        ''' <summary>
        ''' Unlike the other properties this one is writable, so callers can lower the stock in the
        ''' row itself.
        ''' </summary>
        Public Property UnitsInStock() As Short
            Get
                Return CShort(Me("UnitsInStock"))
            End Get
            Set(ByVal value As Short)
                Me("UnitsInStock") = value
            End Set
        End Property

        Public ReadOnly Property RequestedQuantity() As Integer
            Get
                Return CInt(Me("RequestedQuantity"))
            End Get
        End Property

        Public ReadOnly Property Discount() As Double
            Get
                Return CDbl(Me("Discount"))
            End Get
        End Property

    End Class

End Class
