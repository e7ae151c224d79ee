''' <summary>
''' Hands out one adapter per sales-order table or view, typed only by its interface, so code
''' holding the factory sees adapters only through these contracts.
''' </summary>
Public Interface IDataAdapterFactory

	Function GetSalesOrderStatusDataAdapter() As ISalesOrderStatusDataAdapter
	Function GetSalesOrderDataAdapter() As ISalesOrderDataAdapter
	Function GetSalesOrderDetailTransactionDataAdapter() As ISalesOrderDetailTransactionDataAdapter
	Function GetSalesOrderDetailDataAdapter() As ISalesOrderDetailDataAdapter
	Function GetvwSalesOrderDetailDataAdapter() As IvwSalesOrderDetailDataAdapter
End Interface
