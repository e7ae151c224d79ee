' Declares the sales-order-detail-transaction contract: load all rows, a page, or a single
' transaction ID into a DataSet, count records, and save changes through Update.
Imports System.Data.SqlClient

Public Interface ISalesOrderDetailTransactionDataAdapter

	Function Update(ByVal dataSet As DataSet) As Integer
	Function GetRecordCount() As Integer
	Function FillPage(ByVal dataSet As SalesOrderDetailTransactionDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	Function Fill(ByVal dataSet As DataSet) As Integer
	''' <summary>
	''' Returns a Boolean for the same inputs as the Integer-returning ID overload of Fill.
	''' </summary>
	Function FillBySalesOrderDetailTransactionID(ByVal dataSet As SalesOrderDetailTransactionDataSet, ByVal salesOrderDetailTransactionID As Int64) As Boolean
	Function Fill(ByVal dataSet As SalesOrderDetailTransactionDataSet) As Integer
	Function Fill(ByVal dataSet As SalesOrderDetailTransactionDataSet, ByVal salesOrderDetailTransactionID As Int64) As Integer

End Interface
