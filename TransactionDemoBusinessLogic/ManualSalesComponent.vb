Imports System.Data.SqlClient
Public Class ManualSalesComponent
    Implements ISalesComponent

    Public Function MakeSale(ByVal connectionString As String, ByVal customerID As String, ByVal productID As Integer, ByVal requestedQty As Integer, ByVal unitPrice As Double, ByVal discount As Double) As Boolean Implements ISalesComponent.MakeSale

        Dim conn As New SqlConnection(connectionString)
        Dim tran As SqlTransaction = Nothing
        Try

            'manual transaction on our own connection
            conn.Open()
            ' The transaction belongs to this connection, and RecordSale gets it so every command
            ' it runs joins it; SqlClient refuses commands on this connection that lack the
            ' pending transaction.
            tran = conn.BeginTransaction()

            'commit only for a valid credit card
            If RecordSale(conn, tran, customerID, productID, requestedQty, unitPrice, discount) Then
                tran.Commit()
                Return True
            End If
            ' An invalid card still leaves the order, its detail row and the lowered stock
            ' written, so this rollback undoes all three.
            tran.Rollback()
            Return False

        Catch ex As Exception

            'undo the sale
            If Not (tran Is Nothing) Then
                ' tran is still Nothing when Open or BeginTransaction failed, so there is nothing
                ' to undo; Throw then rethrows the original exception.
                tran.Rollback()
            End If
            Throw

        Finally

            'disconnect
            conn.Close()

        End Try

    End Function

End Class
