' Opens a reader over sales order detail rows joined to their parent sales order and selected by
' sales order number, with an optional filter fragment and column ordering. Each Open call
' releases earlier resources, then builds a new data store. It takes a connection tied to the
' current transaction, assembles the SELECT text from the stored filter and order strings, binds
' the number as a parameter and returns the live reader. Dispose and Close release the reader,
' then the connection, then the data store. Order and Filter must be set before Open to take
' effect.
Option Strict Off
Imports System
Imports System.Data
Imports Deklarit.Data

Public Class vwSalesOrderDetailDataReader : Implements IDisposable

    Public Sub New()
        Init_order_Salesorderdetail()
        ' The order list is empty here, so both strings are empty. init_reader recomputes them, so
        ' an Order set after construction still counts at Open.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        ' Releases what an earlier Open left open before this one replaces it.
        Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Each Open gets its own SQL Server data store, which Cleanup disposes.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True

    End Sub

    Private daCurrentTransaction As IDbTransaction

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    Public Function Open( _
            ByVal strSalesOrderNo As String _
    ) As IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' If Filter was never set, filterString is Nothing, which VB concatenation treats as
        ' empty. That leaves only the sales order number condition.
        m_WhereString = " WHERE " + filterString + "  T2.[SalesOrderNo] = @strSalesOrderNo"

        scmdbuf = "SELECT TM1.[SalesOrderDetailID], TM1.[SalesOrderID], T2.[SalesOrderNo], TM1.[ItemNo], TM1.[ItemDescription], TM1.[ItemQty], TM1.[ItemActualQty] " & _
            "FROM ([SalesOrderDetail] TM1 INNER JOIN [SalesOrder] T2 ON T2.[SalesOrderID] = TM1.[SalesOrderID])" & m_WhereString + " " + orderString + "  "

        cmSalesOrderDetailSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so it is never added twice.
        If cmSalesOrderDetailSelect3.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderDetailSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSalesOrderNo", DbType.AnsiString, 50))
        End If
        ' Index 0 is the @strSalesOrderNo parameter added above.
        cmSalesOrderDetailSelect3.SetParameter(0, strSalesOrderNo)
        cmSalesOrderDetailSelect3.ErrorMask = cmSalesOrderDetailSelect3.ErrorMask Or ErrorMask.Lock
        ' Outside a transaction the configured reader behavior is used. Inside one,
        ' CommandBehavior.Default is used.
        SalesOrderDetailSelect3 = cmSalesOrderDetailSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return SalesOrderDetailSelect3

    End Function

#Region "IDisposable Code"
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes repeated calls harmless. The nested Finally blocks still close the
        ' connection and run Cleanup if closing the reader throws. On the first Open nothing is
        ' set yet, so only the flag changes.
        If (Not m_Disposed) Then
            m_Disposed = True
            Try
                If SalesOrderDetailSelect3 IsNot Nothing Then SalesOrderDetailSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally

                    Cleanup()
                End Try
            End Try
        End If
    End Sub
#End Region

#Region "Close"
    Public Sub Close()
        Dispose()
    End Sub
#End Region

#Region "Order Attribute Class"
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New( _
                        ByVal orderAttributeName As Attribute, _
                        ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The enum value indexes attributeNames, so it must be within 0 to 6.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New( _
            ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
#End Region

#Region "Get Order String"
    ''' <summary>
    ''' For [ItemNo ascending, ItemQty descending] with AscendingOrder True, this yields " ORDER BY
    ''' TM1.[ItemNo],  TM1.[ItemQty] DESC". With False, the DESC marks swap. An empty list yields
    ''' "". Every item must be an OrderAttribute, or the loop's cast fails.
    ''' </summary>
    Public Shared Function GetOrderString( _
            ByVal ListOrder As ArrayList, _
            ByVal AscendingOrder As Boolean _
        ) As String

        Dim orderItem As OrderAttribute
        Dim strOrderBy As String = ""
        Dim strOrderDelimiter As String = ""
        If ListOrder.Count > 0 Then
            strOrderDelimiter = " ORDER BY "
        End If
        For Each orderItem In ListOrder
            If (orderItem.OrderAttributeAscending = AscendingOrder) Then
                strOrderBy = strOrderBy + strOrderDelimiter + " " + orderItem.OrderAttributeString
            Else
                strOrderBy = strOrderBy + strOrderDelimiter + " " + orderItem.OrderAttributeString + " DESC"
            End If
            strOrderDelimiter = ", "
        Next
        Return strOrderBy
    End Function
#End Region

#Region "Datareader Attributes"
    ''' <summary>
    ''' Positions here must match the Attribute enum values.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[SalesOrderDetailID]", "TM1.[SalesOrderID]", "T2.[SalesOrderNo]", "TM1.[ItemNo]", "TM1.[ItemDescription]", "TM1.[ItemQty]", "TM1.[ItemActualQty]"}

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Public Enum Attribute
        SalesOrderDetailID = 0
        SalesOrderID = 1
        SalesOrderNo = 2
        ItemNo = 3
        ItemDescription = 4
        ItemQty = 5
        ItemActualQty = 6
    End Enum
#End Region

    Protected Sub Cleanup()
        ' dsDefault is not cleared, but the next Open replaces it.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        ' Initialize all the class variables.
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' When no transaction is set, or the set one has no connection, the one stored in the
        ' thread's named data slot is used instead. That may be Nothing.
        If (Transaction Is Nothing OrElse Transaction.Connection Is Nothing) Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

#Region "Filter and Order"
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
#End Region

#Region "Order Property"
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
#End Region

#Region "Filter Property"
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The raw condition is kept for the getter, and the derived fragment is what Open puts
            ' into the WHERE clause.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
#End Region

#Region "Default Order Specification"
    Private Sub Init_order_Salesorderdetail()
        ' An empty list means no ORDER BY clause is generated.
        Order = New ArrayList()
    End Sub
#End Region

    Private scmdbuf As String
    Private m_WhereString As String

#Region "Implementation"
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmSalesOrderDetailSelect3 As ReadWriteCommand
    Private SalesOrderDetailSelect3 As IDataReader
#End Region

End Class
