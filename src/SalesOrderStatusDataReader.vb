' Opens forward-only readers over the SalesOrderStatus table, either over every row or over the
' row matching one ID, always ordered by ID. Each open first disposes whatever reader, connection
' and data store an earlier open left, then builds a fresh data store and resolves the
' transaction, and only then runs the query. Dispose and Close release the reader, then the
' connection, then the data store, and nested Finally blocks make each later step run even when an
' earlier one throws.
Imports System
Imports System.Data

Imports Deklarit.Data

''' <summary>
''' DataReader for table SalesOrderStatus
''' </summary>
Public Class SalesOrderStatusDataReader
	Implements System.IDisposable
	Private daCurrentTransaction As IDbTransaction
	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private dsDefault As DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmSalesOrderStatusSelect5 As Deklarit.Data.ReadWriteCommand
	Private SalesOrderStatusSelect5 As IDataReader
	''' <summary>
	''' Main constructor
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub
	Private Sub init_reader()
		' Releases what an earlier Open left open before this one replaces it.
		Dispose()
		Initialize()
		' A new data store is built on every open, bound to SQL Server through the configured
		' connection string and the thread's transaction slot name.
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property
	''' <summary>
	''' Open DataReader query
	''' </summary>
	Public Function Open() As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmSalesOrderStatusSelect5 = connDefault.GetCommand( _
			"SELECT TM1.[SalesOrderStatusID], TM1.[IsGetDataFromDeviceRequired] " & _
			"FROM [SalesOrderStatus] TM1 WITH (NOLOCK)" & _
			" ORDER BY TM1.[SalesOrderStatusID] ", _
			False)
		SalesOrderStatusSelect5 = cmSalesOrderStatusSelect5.ExecuteReader( _
			IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return SalesOrderStatusSelect5
	End Function
	''' <summary>
	''' Open DataReader query filtered by SalesOrderStatusID
	''' </summary>
	Public Function OpenBySalesOrderStatusID( _
		ByVal salesOrderStatusID As Long) _
		As IDataReader

		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmSalesOrderStatusSelect5 = connDefault.GetCommand( _
			"SELECT TM1.[SalesOrderStatusID], TM1.[IsGetDataFromDeviceRequired] " & _
			"FROM [SalesOrderStatus] TM1 WITH (NOLOCK)" & _
			" WHERE TM1.[SalesOrderStatusID] = @SalesOrderStatusID" & _
			" ORDER BY TM1.[SalesOrderStatusID] ", _
			False)
		' The parameter is added only when the command has none, so it is never added twice; its
		' value is then set by position 0.
		If cmSalesOrderStatusSelect5.IDbCommand.Parameters.Count = 0 Then
			cmSalesOrderStatusSelect5.IDbCommand.Parameters.Add( _
				dsDefault.GetDbParameter("@SalesOrderStatusID", DbType.Int64))
		End If
		cmSalesOrderStatusSelect5.SetParameter(0, salesOrderStatusID)

		SalesOrderStatusSelect5 = cmSalesOrderStatusSelect5.ExecuteReader( _
			IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return SalesOrderStatusSelect5
	End Function

	Public Sub Dispose() Implements System.IDisposable.Dispose
		' Later calls do nothing until init_reader clears the flag again, so Close after Dispose,
		' or a second Dispose, is harmless.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If Not m_Closed AndAlso Not SalesOrderStatusSelect5 Is Nothing Then
					m_Closed = True
					SalesOrderStatusSelect5.Close()
				End If
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		Dispose()
	End Sub

	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		' An existing transaction is kept only while it still has a connection; otherwise the
		' value in the thread's named data slot is taken, which may be Nothing.
		If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
		End If
	End Sub

End Class
