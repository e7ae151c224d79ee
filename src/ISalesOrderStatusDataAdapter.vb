' Declares the sales-order-status contract: load all rows, a page, or one status ID into a
' DataSet, count records, and write changes back through Update.
Imports System.Data.SqlClient

Public Interface ISalesOrderStatusDataAdapter

	Function Update(ByVal dataSet As DataSet) As Integer
	Function GetRecordCount() As Integer
	Function FillPage(ByVal dataSet As SalesOrderStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	Function Fill(ByVal dataSet As DataSet) As Integer
	''' <summary>
	''' Shares its inputs with the ID overload of Fill below; only the result type differs.
	''' </summary>
	Function FillBySalesOrderStatusID(ByVal dataSet As SalesOrderStatusDataSet, ByVal salesOrderStatusID As Int64) As Boolean
	Function Fill(ByVal dataSet As SalesOrderStatusDataSet) As Integer
	Function Fill(ByVal dataSet As SalesOrderStatusDataSet, ByVal salesOrderStatusID As Int64) As Integer

End Interface
