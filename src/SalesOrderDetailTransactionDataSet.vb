''' <summary>
''' Typed data set holding one table, SalesOrderDetailTransaction. It carries only what the
''' adapters use: the columns with their types and key, the typed table and row, and the key
''' properties the adapters set.
''' </summary>
<Serializable()> _
Public Class SalesOrderDetailTransactionDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned only in the constructor, so SalesOrderDetailTransaction returns one table for the
    ''' life of the set.
    ''' </summary>
    Private tableSalesOrderDetailTransaction As SalesOrderDetailTransactionDataTable

    Public ReadOnly Property SalesOrderDetailTransaction() As SalesOrderDetailTransactionDataTable
        Get
            Return tableSalesOrderDetailTransaction
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.DataSetName = "SalesOrderDetailTransactionDataSet"
        Me.tableSalesOrderDetailTransaction = New SalesOrderDetailTransactionDataTable()
        Me.Tables.Add(Me.tableSalesOrderDetailTransaction)
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Typed table of picking transactions; the overrides below make every row it creates a
    ''' SalesOrderDetailTransactionRow.
    ''' </summary>
    <Serializable()> _
    Public Class SalesOrderDetailTransactionDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnSalesOrderDetailTransactionID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "SalesOrderDetailTransaction"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Includes rows marked Deleted until their changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' An index outside 0 to Count - 1 throws IndexOutOfRangeException.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As SalesOrderDetailTransactionRow
            Get
                Return CType(Me.Rows(index), SalesOrderDetailTransactionRow)
            End Get
        End Property

        ''' <summary>
        ''' For Each gets the rows in collection order, each typed as Object.
        ''' </summary>
        Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' A duplicate SalesOrderDetailTransactionID throws ConstraintException; a row already in a
        ''' table throws ArgumentException.
        ''' </summary>
        Public Sub AddSalesOrderDetailTransactionRow(ByVal row As SalesOrderDetailTransactionRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Each call takes the next in-memory key, so a single new transaction gets -1 and a second
        ''' one -2.
        ''' </summary>
        Public Function NewSalesOrderDetailTransactionRow() As SalesOrderDetailTransactionRow
            Return CType(Me.NewRow, SalesOrderDetailTransactionRow)
        End Function

        ''' <summary>
        ''' The cast in NewSalesOrderDetailTransactionRow relies on this override.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New SalesOrderDetailTransactionRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(SalesOrderDetailTransactionRow)
        End Function

        Private Sub InitClass()
            Me.columnSalesOrderDetailTransactionID = New DataColumn("SalesOrderDetailTransactionID", GetType(System.Int64))
            ' The key is non-null and unique within the table.
            Me.columnSalesOrderDetailTransactionID.AllowDBNull = False
            Me.columnSalesOrderDetailTransactionID.Unique = True
            ' Rows made in memory are numbered -1, -2 and so on, apart from the keys the
            ' database gives.
            Me.columnSalesOrderDetailTransactionID.AutoIncrement = True
            Me.columnSalesOrderDetailTransactionID.AutoIncrementSeed = -1
            Me.columnSalesOrderDetailTransactionID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnSalesOrderDetailTransactionID)
            ' ForSalesOrderID and ForSalesOrderNo have no typed property, key or relation, so they
            ' are set by column name and hold whatever order the caller writes.
            Me.Columns.Add(New DataColumn("ForSalesOrderID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("ForSalesOrderNo", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ItemBarcode", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ItemDesc", GetType(System.String)))
            ' Quantities and TransactionDate are text, so a shipped quantity of 4 is stored as the
            ' string "4".
            Me.Columns.Add(New DataColumn("OrderedQty", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ShipQty", GetType(System.String)))
            Me.Columns.Add(New DataColumn("TransactionDate", GetType(System.String)))
            Me.Columns.Add(New DataColumn("InvoicedQty", GetType(System.String)))
            ' Only the transaction's own ID forms the key, so many transactions may name the same
            ' order and item.
            Me.PrimaryKey = New DataColumn() {Me.columnSalesOrderDetailTransactionID}
        End Sub

        ''' <summary>
        ''' Friend, so the row's typed property uses the key column directly.
        ''' </summary>
        Friend ReadOnly Property SalesOrderDetailTransactionIDColumn() As DataColumn
            Get
                Return Me.columnSalesOrderDetailTransactionID
            End Get
        End Property
    End Class

    Public Class SalesOrderDetailTransactionRow
        Inherits DataRow

        Private tableSalesOrderDetailTransaction As SalesOrderDetailTransactionDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The cast holds because only this table's NewRowFromBuilder builds these rows.
            Me.tableSalesOrderDetailTransaction = CType(Me.Table, SalesOrderDetailTransactionDataTable)
        End Sub

        Public Property SalesOrderDetailTransactionID() As Long
            Get
                ' NewRow fills the key, so for rows made by the table the cast has a number to
                ' convert.
                Return CLng(Me(Me.tableSalesOrderDetailTransaction.SalesOrderDetailTransactionIDColumn))
            End Get
            Set(ByVal value As Long)
                ' Setting a key already used by another row in the table throws
                ' ConstraintException.
                Me(Me.tableSalesOrderDetailTransaction.SalesOrderDetailTransactionIDColumn) = value
            End Set
        End Property
    End Class
End Class
