Public Interface ISalesComponent

    'sells requestedQty of a product to a customer; false when the customer's credit card is invalid
    Function MakeSale(ByVal connectionString As String, ByVal customerID As String, ByVal productID As Integer, ByVal requestedQty As Integer, ByVal unitPrice As Double, ByVal discount As Double) As Boolean

End Interface
