''' <summary>
''' Typed data set holding one table, SalesOrderDetail, each line with SalesOrderNo read from its
''' order. It carries only what the adapters use: the columns with their types and key, the typed
''' table and row, and the key properties the adapters set.
''' </summary>
<Serializable()> _
Public Class SalesOrderDetailDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned only in the constructor, so SalesOrderDetail returns one table for the life of the
    ''' set.
    ''' </summary>
    Private tableSalesOrderDetail As SalesOrderDetailDataTable

    Public ReadOnly Property SalesOrderDetail() As SalesOrderDetailDataTable
        Get
            Return tableSalesOrderDetail
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.DataSetName = "SalesOrderDetailDataSet"
        Me.tableSalesOrderDetail = New SalesOrderDetailDataTable()
        Me.Tables.Add(Me.tableSalesOrderDetail)
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Typed table of order lines; the NewRowFromBuilder and GetRowType overrides make every row it
    ''' creates a SalesOrderDetailRow.
    ''' </summary>
    <Serializable()> _
    Public Class SalesOrderDetailDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Both key columns are kept in fields so the row's typed properties reach them without a
        ''' lookup by name.
        ''' </summary>
        Private columnSalesOrderDetailID As DataColumn
        Private columnSalesOrderID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "SalesOrderDetail"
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As SalesOrderDetailRow
            Get
                Return CType(Me.Rows(index), SalesOrderDetailRow)
            End Get
        End Property

        ''' <summary>
        ''' For Each gets the rows in collection order, each typed as Object.
        ''' </summary>
        Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' A duplicate SalesOrderDetailID throws ConstraintException; a row that already belongs to
        ''' a table throws ArgumentException.
        ''' </summary>
        Public Sub AddSalesOrderDetailRow(ByVal row As SalesOrderDetailRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Each call takes the next in-memory key, so two lines made in turn get -1 and then -2.
        ''' </summary>
        Public Function NewSalesOrderDetailRow() As SalesOrderDetailRow
            Return CType(Me.NewRow, SalesOrderDetailRow)
        End Function

        ''' <summary>
        ''' The cast in NewSalesOrderDetailRow relies on this override.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New SalesOrderDetailRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(SalesOrderDetailRow)
        End Function

        Private Sub InitClass()
            ' The line key is non-null and unique within the table.
            Me.columnSalesOrderDetailID = New DataColumn("SalesOrderDetailID", GetType(System.Int64))
            Me.columnSalesOrderDetailID.AllowDBNull = False
            Me.columnSalesOrderDetailID.Unique = True
            ' Rows made in memory are numbered -1, -2 and so on, apart from the keys the
            ' database gives.
            Me.columnSalesOrderDetailID.AutoIncrement = True
            Me.columnSalesOrderDetailID.AutoIncrementSeed = -1
            Me.columnSalesOrderDetailID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnSalesOrderDetailID)
            Me.Columns.Add(New DataColumn("ItemNo", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ItemDescription", GetType(System.String)))
            ' ItemQty and ItemActualQty are strings, so a quantity such as 4 is stored as the text
            ' "4" with no numeric check.
            Me.Columns.Add(New DataColumn("ItemQty", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ItemActualQty", GetType(System.String)))
            ' SalesOrderNo is a plain column here; nothing in the table ties it to the
            ' SalesOrderID of the same row.
            Me.Columns.Add(New DataColumn("SalesOrderNo", GetType(System.String)))
            Me.Columns.Add(New DataColumn("DateStamp", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ItemTxnID", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ItemInvoicedQty", GetType(System.String)))
            ' The order key is nullable and has no constraint or relation, so a line may name any
            ' order number or none.
            Me.columnSalesOrderID = New DataColumn("SalesOrderID", GetType(System.Int64))
            Me.Columns.Add(Me.columnSalesOrderID)
            ' Only the line's own ID forms the key, so many lines may share one SalesOrderID.
            Me.PrimaryKey = New DataColumn() {Me.columnSalesOrderDetailID}
        End Sub

        Friend ReadOnly Property SalesOrderDetailIDColumn() As DataColumn
            Get
                Return Me.columnSalesOrderDetailID
            End Get
        End Property

        ''' <summary>
        ''' Friend, so SalesOrderDetailRow reads and writes the order key column directly.
        ''' </summary>
        Friend ReadOnly Property SalesOrderIDColumn() As DataColumn
            Get
                Return Me.columnSalesOrderID
            End Get
        End Property
    End Class

    Public Class SalesOrderDetailRow
        Inherits DataRow

        Private tableSalesOrderDetail As SalesOrderDetailDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The cast holds because only this table's NewRowFromBuilder builds these rows.
            Me.tableSalesOrderDetail = CType(Me.Table, SalesOrderDetailDataTable)
        End Sub

        Public Property SalesOrderDetailID() As Long
            Get
                ' NewRow fills this key, so for rows made by the table the cast has a number to
                ' convert.
                Return CLng(Me(Me.tableSalesOrderDetail.SalesOrderDetailIDColumn))
            End Get
            Set(ByVal value As Long)
                Me(Me.tableSalesOrderDetail.SalesOrderDetailIDColumn) = value
            End Set
        End Property

        Public Property SalesOrderID() As Long
            Get
                ' Unlike the line key, this column may hold DBNull, and reading it then throws
                ' InvalidCastException from CLng, so set it before reading.
                Return CLng(Me(Me.tableSalesOrderDetail.SalesOrderIDColumn))
            End Get
            Set(ByVal value As Long)
                ' Nothing here checks that an order with this key exists.
                Me(Me.tableSalesOrderDetail.SalesOrderIDColumn) = value
            End Set
        End Property
    End Class
End Class
