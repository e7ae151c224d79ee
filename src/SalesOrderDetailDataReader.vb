' Reads SalesOrderDetail rows, each joined to its order's SalesOrderNo, as a forward-only
' IDataReader, and deletes every detail row of one order. Each public call first runs init_reader,
' which releases what the previous call left open, picks up a transaction from the thread slot
' when none usable is set, and builds a new DataStore. The call then takes a connection bound to
' that transaction and runs one command. A returned reader stays usable until Close, Dispose or
' the next call on the same instance.
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Deklarit.Data


Public Class SalesOrderDetailDataReader : Implements IDisposable
  Private daCurrentTransaction As System.Data.IDbTransaction
  Private scmdbuf As String

  Private m_Disposed As Boolean
  ''' <summary>
  ''' True means there is no open reader to close; Dispose closes SalesOrderDetailSelect6 only while
  ''' this is False.
  ''' </summary>
  Private m_Closed As Boolean
 
  Private dsDefault As DataStore
   
  Private connDefault As ReadWriteConnection

  Private cmSalesOrderDetailSelect6 As ReadWriteCommand
  Private SalesOrderDetailSelect6 As IDataReader

  Private cmSalesOrderDetailDelete2 As ReadWriteCommand

  Public Sub New()
     
  End Sub

  Private Sub init_reader()
    ' Releases what an earlier Open left open before this one replaces it.
    Dispose()
    Initialize()
    ' A new DataStore is built on every call and disposed by Cleanup, so no store outlives the
    ' reader or statement it served.
    dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    m_Disposed = False
    ' The Open methods set this back to False after init_reader returns; DeleteBySalesOrderID
    ' leaves it True because it opens no reader.
    m_Closed = True
  End Sub

  Public Property Transaction() As System.Data.IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal value As System.Data.IDbTransaction)
      daCurrentTransaction = value
    End Set
  End Property

  Public Function Open() As IDataReader
    init_reader() 
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' The LEFT JOIN keeps detail rows whose SalesOrderID matches no order, and SalesOrderNo is
    ' DBNull for those rows. NOLOCK lets the read see uncommitted rows.
    cmSalesOrderDetailSelect6 = connDefault.GetCommand("SELECT TM1.[SalesOrderDetailID], TM1.[ItemNo], TM1.[ItemDescription], TM1.[ItemQty], TM1.[ItemActualQty], T2.[SalesOrderNo], TM1.[DateStamp], TM1.[ItemTxnID], TM1.[ItemInvoicedQty], TM1.[SalesOrderID] FROM ([SalesOrderDetail] TM1 WITH (NOLOCK) LEFT JOIN [SalesOrder] T2 WITH (NOLOCK) ON T2.[SalesOrderID] = TM1.[SalesOrderID]) ORDER BY TM1.[SalesOrderDetailID] ", False)

    ' Outside a transaction the configured reader behavior applies; inside one,
    ' CommandBehavior.Default is used.
    SalesOrderDetailSelect6 = cmSalesOrderDetailSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

    Return SalesOrderDetailSelect6
  End Function

  Public Function OpenBySalesOrderDetailID(ByVal salesOrderDetailID As Long) As IDataReader
    init_reader() 
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmSalesOrderDetailSelect6 = connDefault.GetCommand("SELECT TM1.[SalesOrderDetailID], TM1.[ItemNo], TM1.[ItemDescription], TM1.[ItemQty], TM1.[ItemActualQty], T2.[SalesOrderNo], TM1.[DateStamp], TM1.[ItemTxnID], TM1.[ItemInvoicedQty], TM1.[SalesOrderID] FROM ([SalesOrderDetail] TM1 WITH (NOLOCK) LEFT JOIN [SalesOrder] T2 WITH (NOLOCK) ON T2.[SalesOrderID] = TM1.[SalesOrderID]) WHERE TM1.[SalesOrderDetailID] = @SalesOrderDetailID ORDER BY TM1.[SalesOrderDetailID] ", False)

    ' The parameter is added only when the command has none, so it is never added twice.
    ' SetParameter then fills index 0.
    If cmSalesOrderDetailSelect6.IDbCommand.Parameters.Count = 0 Then
      cmSalesOrderDetailSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDetailID", DbType.Int64))

    End If
    cmSalesOrderDetailSelect6.SetParameter(0, salesOrderDetailID)

    SalesOrderDetailSelect6 = cmSalesOrderDetailSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

    Return SalesOrderDetailSelect6
  End Function


  Public Function OpenBySalesOrderID(ByVal salesOrderID As Long) As IDataReader
    init_reader() 
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmSalesOrderDetailSelect6 = connDefault.GetCommand("SELECT TM1.[SalesOrderDetailID], TM1.[ItemNo], TM1.[ItemDescription], TM1.[ItemQty], TM1.[ItemActualQty], T2.[SalesOrderNo], TM1.[DateStamp], TM1.[ItemTxnID], TM1.[ItemInvoicedQty], TM1.[SalesOrderID] FROM ([SalesOrderDetail] TM1 WITH (NOLOCK) LEFT JOIN [SalesOrder] T2 WITH (NOLOCK) ON T2.[SalesOrderID] = TM1.[SalesOrderID]) WHERE TM1.[SalesOrderID] = @SalesOrderID ORDER BY TM1.[SalesOrderDetailID] ", False)

    If cmSalesOrderDetailSelect6.IDbCommand.Parameters.Count = 0 Then
      cmSalesOrderDetailSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))

    End If
    cmSalesOrderDetailSelect6.SetParameter(0, salesOrderID)

    SalesOrderDetailSelect6 = cmSalesOrderDetailSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

    Return SalesOrderDetailSelect6
  End Function


  ''' <summary>
  ''' No reader is opened, so m_Closed stays True. The return value is whatever ExecuteStmt reports,
  ''' for example 0 when the order has no detail rows.
  ''' </summary>
  Public Function DeleteBySalesOrderID(ByVal salesOrderID As Long) As Integer
    init_reader() 
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


    cmSalesOrderDetailDelete2 = connDefault.GetCommand("DELETE FROM [SalesOrderDetail]  WHERE [SalesOrderID] = @SalesOrderID", False)

    If cmSalesOrderDetailDelete2.IDbCommand.Parameters.Count = 0 Then
      cmSalesOrderDetailDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))

    End If
    cmSalesOrderDetailDelete2.SetParameter(0, salesOrderID)

    Return cmSalesOrderDetailDelete2.ExecuteStmt()
  End Function


  ''' <summary>
  ''' m_Disposed is set first, so a second call does nothing. The nested Finally blocks make sure
  ''' the connection is closed and the DataStore is disposed even if closing the reader throws.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    If Not m_Disposed Then
      m_Disposed = True
      Try
        'Close the DataReader
        If Not m_Closed AndAlso Not SalesOrderDetailSelect6 Is Nothing Then
          m_Closed = True
          SalesOrderDetailSelect6.Close()
        End If
      Finally
        Try
          'Close the connection
          If connDefault IsNot Nothing Then connDefault.Close()
        Finally
          'Dispose the whole dataStore
          Cleanup()
        End Try
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Close is the same as Dispose. The instance can still be opened again, because each call resets
  ''' its state through init_reader.
  ''' </summary>
  Public Sub Close()
    Me.Dispose()
  End Sub

  Protected Sub Cleanup()
    If dsDefault IsNot Nothing Then dsDefault.Dispose()
     
  End Sub

  Private Sub Initialize()
    ' Clearing m_Disposed re-arms Dispose, so the resources this call creates are released by the
    ' next Dispose or Close.
    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
      ' An explicitly set Transaction takes precedence; the thread's slot is consulted only when
      ' none was set or the one set has ended.
      Me.Transaction = DirectCast(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
    End If
  End Sub

End Class
