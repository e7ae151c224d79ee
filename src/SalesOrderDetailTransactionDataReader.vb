' Reads rows of the SalesOrderDetailTransaction table, ordered by ID, either all of them or the
' one matching a given ID, and hands the caller a live IDataReader. Each open first releases the
' previous reader, connection and DataStore, then builds a new DataStore, settles on a transaction
' and opens a connection bound to it before running the query. Close and Dispose release the
' reader, then the connection, then the DataStore. A transaction picked up once stays on the
' object for later opens.
Imports Deklarit
Imports Deklarit.Data
Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Class SalesOrderDetailTransactionDataReader
  'Store the current transaction in a member variable, to pass it to the DataStore
  Implements IDisposable

  Private daCurrentTransaction As IDbTransaction

  Dim scmdbuf As String
  Dim m_Disposed As Boolean
  Dim m_Closed As Boolean
  Dim dsDefault As DataStore
  Dim connDefault As ReadWriteConnection
  Dim cmSalesOrderDetailTransactionSelect5 As ReadWriteCommand
  ''' <summary>
  ''' The reader handed back by Open, kept here so that Dispose can close it even if the caller does
  ''' not.
  ''' </summary>
  Dim SalesOrderDetailTransactionSelect5 As IDataReader

  Sub New()
  End Sub

  Private Sub init_reader()
    ' Releases what an earlier Open left open before this one replaces it.
    Dispose()
    Initialize()
    dsDefault = New DataStore(New SqlServer2005Handler(), _
    "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    m_Disposed = False
    m_Closed = True

  End Sub

  Public Property Transaction() As IDbTransaction
    Get
      Transaction = Me.daCurrentTransaction
    End Get
    Set(ByVal value As IDbTransaction)
      Me.daCurrentTransaction = value
    End Set
  End Property

  Public Function Open() As IDataReader
    init_reader()
    ' Marked open before the query runs so that a later Dispose tries to close the reader.
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmSalesOrderDetailTransactionSelect5 = connDefault.GetCommand("SELECT TM1.[SalesOrderDetailTransactionID], TM1.[ForSalesOrderID], TM1.[ForSalesOrderNo], TM1.[ItemBarcode], TM1.[ItemDesc], TM1.[OrderedQty], TM1.[ShipQty], TM1.[TransactionDate], TM1.[InvoicedQty] FROM [SalesOrderDetailTransaction] TM1 WITH (NOLOCK) ORDER BY TM1.[SalesOrderDetailTransactionID] ", False)
    ' With no transaction, the configured behavior applies. Inside a transaction, Default is used,
    ' so closing the reader leaves the transaction's connection open.
    SalesOrderDetailTransactionSelect5 = _
    cmSalesOrderDetailTransactionSelect5.ExecuteReader( _
    IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Open = SalesOrderDetailTransactionSelect5

  End Function

  Public Function OpenBySalesOrderDetailTransactionID(ByVal salesOrderDetailTransactionID As Long) As IDataReader
    init_reader()
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmSalesOrderDetailTransactionSelect5 = connDefault.GetCommand("SELECT TM1.[SalesOrderDetailTransactionID], TM1.[ForSalesOrderID], TM1.[ForSalesOrderNo], TM1.[ItemBarcode], TM1.[ItemDesc], TM1.[OrderedQty], TM1.[ShipQty], TM1.[TransactionDate], TM1.[InvoicedQty] FROM [SalesOrderDetailTransaction] TM1 WITH (NOLOCK) WHERE TM1.[SalesOrderDetailTransactionID] = @SalesOrderDetailTransactionID ORDER BY TM1.[SalesOrderDetailTransactionID] ", False)
    ' The Int64 parameter is added only when the command has none, so a command that already
    ' carries it gets no duplicate. SetParameter(0) then fills that first slot.
    If cmSalesOrderDetailTransactionSelect5.IDbCommand.Parameters.Count = 0 Then cmSalesOrderDetailTransactionSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDetailTransactionID", DbType.Int64))
    cmSalesOrderDetailTransactionSelect5.SetParameter(0, salesOrderDetailTransactionID)
    SalesOrderDetailTransactionSelect5 = _
    cmSalesOrderDetailTransactionSelect5.ExecuteReader( _
    IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    OpenBySalesOrderDetailTransactionID = SalesOrderDetailTransactionSelect5

  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    ' This guard makes repeated Close or Dispose calls do nothing. init_reader clears the flag so
    ' the next open can release its own resources again.
    If Not m_Disposed Then
      m_Disposed = True
      Try
        If Not (m_Closed) Then
          If Not SalesOrderDetailTransactionSelect5 Is Nothing Then
            m_Closed = True
            SalesOrderDetailTransactionSelect5.Close()
          End If
        End If
      Finally
        ' The nested Finally blocks make sure the connection is closed and the DataStore disposed
        ' even if closing the reader throws.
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
    ' A transaction set explicitly wins. Otherwise the one stored in the thread's named slot is
    ' joined, and it stays set for later opens until it has ended.
    If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
      Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
    End If
  End Sub

End Class
