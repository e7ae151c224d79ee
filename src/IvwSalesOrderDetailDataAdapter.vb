' Declares the detail-view contract, which has Fill, FillPage and a count but no Update, so it
' only reads. Each read can be narrowed by a sales order number string.
Imports System.Data.SqlClient

Public Interface IvwSalesOrderDetailDataAdapter

	Function FillPage(ByVal dataSet As vwSalesOrderDetailDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	Function Fill(ByVal dataSet As vwSalesOrderDetailDataSet) As Integer
	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	Function Fill(ByVal dataSet As DataSet) As Integer
	''' <summary>
	''' Unlike the table adapters, the count always takes the order number string; there is no
	''' parameterless overload.
	''' </summary>
	Function GetRecordCount(ByVal strSalesOrderNo As String) As Integer
	Function FillPage(ByVal dataSet As vwSalesOrderDetailDataSet, ByVal strSalesOrderNo As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	Function Fill(ByVal dataSet As vwSalesOrderDetailDataSet, ByVal strSalesOrderNo As String) As Integer

	''' <summary>
	''' Settable string property; the interface states no link between it and the strSalesOrderNo
	''' arguments.
	''' </summary>
	Property Filter As String

End Interface
