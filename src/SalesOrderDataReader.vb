Imports Deklarit.Data


''' <summary>
''' Each Open call builds a new data store and connection. The caller reads from the returned reader
''' and then calls Close or Dispose on this class, not only on the reader.
''' </summary>
Public Class SalesOrderDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' True means the reader is closed or not yet opened, so Dispose skips closing it.
    ''' </summary>
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmSalesOrderSelect5 As ReadWriteCommand
    ''' <summary>
    ''' This is the same reader handed to the caller, and Dispose closes it.
    ''' </summary>
    Private SalesOrderSelect5 As IDataReader

    'Default constructor. Does nothing.
    Public Sub New()
    End Sub

    'Private subroutine. Cannot be called from outside the SalesOrderDataReader class.
    'Instantiates the DataStore and initializes it before the SalesOrderDataReader class
    'can loop through the table.
    Private Sub init_reader()

        ' Releases what an earlier Open left open before this one replaces it.
        Dispose()

        'Initialize the reader state and the transaction
        Initialize()

        'Instantiate a new data store and set its connection string
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        'Initialize m_Disposed to false
        m_Disposed = False

        'Initialize m_Closed to true
        m_Closed = True

    End Sub

    'Public property. Sets or returns the current transaction.
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            ' Set this before Open to read inside that transaction. Otherwise Open falls back to
            ' the thread's slot.
            daCurrentTransaction = Value
        End Set
    End Property

    'Public function. Opens the SalesOrderDataReader class for reading.
    Public Function Open() As IDataReader

        'Call the init_reader subroutine
        init_reader()

        'Set m_Closed to false
        m_Closed = False

        'Instantiate a new connection object with the current transaction
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        'Instantiate a new command object to be executed
        cmSalesOrderSelect5 = connDefault.GetCommand("SELECT TM1.[SalesOrderID], TM1.[SalesOrderNo], TM1.[SalesOrderCustomerFullName], TM1.[SalesOrderDueDate], TM1.[SalesOrderShipDate], TM1.[SalesOrderSubTotal], TM1.[SalesOrderModifiedDate], TM1.[SalesOrderCreatedDate], TM1.[SalesOrderTotalAmount], TM1.[SalesOrderTxnID], TM1.[SalesOrderIsOpen] FROM [SalesOrder] TM1 WITH (NOLOCK) ORDER BY TM1.[SalesOrderID] ", False)

        'Execute the statement
        SalesOrderSelect5 = cmSalesOrderSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        'Return the IDataReader object
        Return SalesOrderSelect5

    End Function

    'Public function. Opens the SalesOrderDataReader class for reading by one or more key columns.
    Public Function OpenBySalesOrderID(ByVal salesOrderID As Int64) As IDataReader

        'Call the init_reader subroutine
        init_reader()

        'Set m_Closed to false
        m_Closed = False

        'Instantiate a new connection object with the current transaction
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        'Instantiate a new command object to be executed
        cmSalesOrderSelect5 = connDefault.GetCommand("SELECT TM1.[SalesOrderID], TM1.[SalesOrderNo], TM1.[SalesOrderCustomerFullName], TM1.[SalesOrderDueDate], TM1.[SalesOrderShipDate], TM1.[SalesOrderSubTotal], TM1.[SalesOrderModifiedDate], TM1.[SalesOrderCreatedDate], TM1.[SalesOrderTotalAmount], TM1.[SalesOrderTxnID], TM1.[SalesOrderIsOpen] FROM [SalesOrder] TM1 WITH (NOLOCK) WHERE TM1.[SalesOrderID] = @SalesOrderID ORDER BY TM1.[SalesOrderID] ", False)

        'Add query parameters
        If cmSalesOrderSelect5.IDbCommand.Parameters.Count = 0 Then
            ' The parameter is added only when the command has none, so it holds exactly one
            ' @SalesOrderID and SetParameter(0) below targets it.
            cmSalesOrderSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", System.Data.DbType.Int64))
        End If

        'Sets query parameters
        cmSalesOrderSelect5.SetParameter(0, salesOrderID)

        'Execute the statement
        SalesOrderSelect5 = cmSalesOrderSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        'Return the IDataReader object
        Return SalesOrderSelect5

    End Function

    'Call Disposed when you have completed using the object to free the appropriate resources
    'Public subroutine. Releases resources used to read SalesOrder and closes the open IDataReader object.
    Public Sub Dispose() Implements IDisposable.Dispose

        'If m_Disposed is false, initialize it to true and proceed
        If Not m_Disposed Then
            ' The flag is set before any closing work, so a second Close or Dispose does nothing
            ' even if this pass throws.
            m_Disposed = True

            Try

                'If m_Closed is true or SalesOrderSelect5 has not been instantiated, do not proceed
                If Not (m_Closed = True OrElse SalesOrderSelect5 Is Nothing) Then

                    'Set m_Closed to true and close the open IDataReader object.
                    m_Closed = True
                    ' The reader is closed before the connection it reads from.
                    SalesOrderSelect5.Close()

                End If
            Finally
                ' The nested Try makes sure the data store is still disposed when closing the
                ' connection throws.
                Try
                    'Close the connection.
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    'Breaks the circular reference involved in garbage collection and frees resources.
                    Cleanup()
                End Try

            End Try

        End If

    End Sub

    'Place this method in the Finally block of a Try statement to free the appropriate resources
    Public Sub Close()

        ' Close and Dispose are the same. Because init_reader clears the flags, Open may be called
        ' again afterwards.
        Call Dispose()

    End Sub

    'Call Cleanup when you have completed using the object to free the appropriate resources
    'Protected subroutine. Breaks the circular reference involved in garbage collection.
    Protected Sub Cleanup()

        'Dispose of the data store to break the circular reference
        If dsDefault IsNot Nothing Then dsDefault.Dispose()

    End Sub

    'Private subroutine. Cannot be called from outside the SalesOrderDataReader class.
    'Initializes the current transaction.
    Private Sub Initialize()

        'Initialize m_Disposed and m_Closed to false
        m_Disposed = False
        m_Closed = False

        'Initialize scmdbuf to an empty String
        scmdbuf = ""

        'Initialize the transaction
        If (Transaction Is Nothing OrElse Transaction.Connection Is Nothing) Then
            ' When no transaction was set, the one stored in the thread's named data slot is
            ' joined, so a transaction started elsewhere on the same thread is picked up here. An
            ' explicitly set transaction wins until it has ended.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If

    End Sub

End Class
