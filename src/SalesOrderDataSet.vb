''' <summary>
''' Typed data set holding one table, SalesOrder. It carries only what the adapters use: the
''' columns with their types and key, the typed table and row, and the key properties the
''' adapters set.
''' </summary>
<Serializable()> _
Public Class SalesOrderDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned only in the constructor, so SalesOrder returns the same table for the life of the
    ''' set.
    ''' </summary>
    Private tableSalesOrder As SalesOrderDataTable

    Public ReadOnly Property SalesOrder() As SalesOrderDataTable
        Get
            Return tableSalesOrder
        End Get
    End Property

    ''' <summary>
    ''' The table is added between BeginInit and EndInit, so once constructed the set holds exactly
    ''' this one table.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.DataSetName = "SalesOrderDataSet"
        Me.tableSalesOrder = New SalesOrderDataTable()
        Me.Tables.Add(Me.tableSalesOrder)
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Typed table of orders; the NewRowFromBuilder and GetRowType overrides make every row it
    ''' creates a SalesOrderRow.
    ''' </summary>
    <Serializable()> _
    Public Class SalesOrderDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnSalesOrderID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "SalesOrder"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Counts every row in the collection, including rows marked Deleted whose changes are not
        ''' yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' An index outside 0 to Count - 1 throws IndexOutOfRangeException from the row collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As SalesOrderRow
            Get
                Return CType(Me.Rows(index), SalesOrderRow)
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each run over the rows in collection order; each item comes back as Object and
        ''' needs a cast to SalesOrderRow.
        ''' </summary>
        Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Adding a row that is already in a table throws ArgumentException, and a row whose
        ''' SalesOrderID is already present throws ConstraintException because the column is unique.
        ''' </summary>
        Public Sub AddSalesOrderRow(ByVal row As SalesOrderRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The new row is detached but already holds the next key: the first call gives -1, the
        ''' second -2, even if the first row is never added.
        ''' </summary>
        Public Function NewSalesOrderRow() As SalesOrderRow
            Return CType(Me.NewRow, SalesOrderRow)
        End Function

        ''' <summary>
        ''' The cast in NewSalesOrderRow relies on this override.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New SalesOrderRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(SalesOrderRow)
        End Function

        Private Sub InitClass()
            Me.columnSalesOrderID = New DataColumn("SalesOrderID", GetType(System.Int64))
            ' Non-null and unique, so two rows in the table can never share an order key.
            Me.columnSalesOrderID.AllowDBNull = False
            Me.columnSalesOrderID.Unique = True
            ' Rows made in memory are numbered -1, -2 and so on, apart from the keys the
            ' database gives.
            Me.columnSalesOrderID.AutoIncrement = True
            Me.columnSalesOrderID.AutoIncrementSeed = -1
            Me.columnSalesOrderID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnSalesOrderID)
            ' Every column after the key is text except SalesOrderIsOpen, so dates and amounts are
            ' stored as strings with no check of their form.
            Me.Columns.Add(New DataColumn("SalesOrderNo", GetType(System.String)))
            Me.Columns.Add(New DataColumn("SalesOrderCustomerFullName", GetType(System.String)))
            Me.Columns.Add(New DataColumn("SalesOrderDueDate", GetType(System.String)))
            Me.Columns.Add(New DataColumn("SalesOrderShipDate", GetType(System.String)))
            Me.Columns.Add(New DataColumn("SalesOrderSubTotal", GetType(System.String)))
            Me.Columns.Add(New DataColumn("SalesOrderModifiedDate", GetType(System.String)))
            Me.Columns.Add(New DataColumn("SalesOrderCreatedDate", GetType(System.String)))
            Me.Columns.Add(New DataColumn("SalesOrderTotalAmount", GetType(System.String)))
            Me.Columns.Add(New DataColumn("SalesOrderTxnID", GetType(System.String)))
            Me.Columns.Add(New DataColumn("SalesOrderIsOpen", GetType(System.Boolean)))
            ' The key also lets Rows.Find look up an order by its SalesOrderID.
            Me.PrimaryKey = New DataColumn() {Me.columnSalesOrderID}
        End Sub

        ''' <summary>
        ''' Friend, so the row class reaches the key column directly rather than by name.
        ''' </summary>
        Friend ReadOnly Property SalesOrderIDColumn() As DataColumn
            Get
                Return Me.columnSalesOrderID
            End Get
        End Property
    End Class

    Public Class SalesOrderRow
        Inherits DataRow

        Private tableSalesOrder As SalesOrderDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The cast holds because this table's NewRowFromBuilder is what builds the row.
            Me.tableSalesOrder = CType(Me.Table, SalesOrderDataTable)
        End Sub

        Public Property SalesOrderID() As Long
            Get
                ' NewRow fills the key and the column refuses DBNull, so for rows made by the
                ' table the cast has a number to convert.
                Return CLng(Me(Me.tableSalesOrder.SalesOrderIDColumn))
            End Get
            Set(ByVal value As Long)
                ' Setting a key already used by another row in the table throws
                ' ConstraintException.
                Me(Me.tableSalesOrder.SalesOrderIDColumn) = value
            End Set
        End Property
    End Class
End Class
