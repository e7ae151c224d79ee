' Declares the sales-order-detail contract: load all rows or a page, or restrict either to one
' sales order or one detail ID, count records overall or per order, and save changes with Update.
Imports System.Data.SqlClient

Public Interface ISalesOrderDetailDataAdapter

	Function Update(ByVal dataSet As DataSet) As Integer
	Function GetRecordCount() As Integer
	''' <summary>
	''' The startRow and maxRows pair sets the page window; the same pair appears in
	''' FillPageBySalesOrderID.
	''' </summary>
	Function FillPage(ByVal dataSet As SalesOrderDetailDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	Function Fill(ByVal dataSet As DataSet) As Integer
	''' <summary>
	''' Counts only the rows for one order, which is the total to page against when calling
	''' FillPageBySalesOrderID.
	''' </summary>
	Function GetRecordCountBySalesOrderID(ByVal salesOrderID As Int64) As Integer
	Function FillPageBySalesOrderID(ByVal dataSet As SalesOrderDetailDataSet, ByVal salesOrderID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	Function FillBySalesOrderID(ByVal dataSet As SalesOrderDetailDataSet, ByVal salesOrderID As Int64) As Integer
	''' <summary>
	''' Looks up by detail ID and returns a Boolean, while the Fill overload below with the same
	''' kind of ID returns an Integer.
	''' </summary>
	Function FillBySalesOrderDetailID(ByVal dataSet As SalesOrderDetailDataSet, ByVal salesOrderDetailID As Int64) As Boolean
	Function Fill(ByVal dataSet As SalesOrderDetailDataSet) As Integer
	Function Fill(ByVal dataSet As SalesOrderDetailDataSet, ByVal salesOrderDetailID As Int64) As Integer

End Interface
