' Declares how sales orders are loaded into DataSets (all rows, a page, or one ID), counted, and
' saved back with Update.
Imports System.Data.SqlClient

Public Interface ISalesOrderDataAdapter

	Function Update(ByVal dataSet As DataSet) As Integer
	Function GetRecordCount() As Integer
	Function FillPage(ByVal dataSet As SalesOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	Function Fill(ByVal dataSet As DataSet) As Integer
	''' <summary>
	''' Takes the same arguments as the ID overload of Fill below but returns a Boolean rather than
	''' an Integer.
	''' </summary>
	Function FillBySalesOrderID(ByVal dataSet As SalesOrderDataSet, ByVal salesOrderID As Int64) As Boolean
	Function Fill(ByVal dataSet As SalesOrderDataSet) As Integer
	Function Fill(ByVal dataSet As SalesOrderDataSet, ByVal salesOrderID As Int64) As Integer

End Interface
