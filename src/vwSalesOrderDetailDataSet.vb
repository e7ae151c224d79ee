''' <summary>
''' Typed data set holding one table, SalesOrderDetail: the order lines listed with their order
''' number. It carries only what the view adapter uses: the columns with their types and key,
''' and the typed table and row.
''' </summary>
<Serializable()> _
Public Class vwSalesOrderDetailDataSet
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
        Me.DataSetName = "vwSalesOrderDetailDataSet"
        Me.tableSalesOrderDetail = New SalesOrderDetailDataTable()
        Me.Tables.Add(Me.tableSalesOrderDetail)
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Listing table with no Count, indexer or enumerator of its own, so callers reach its rows
    ''' through Rows.
    ''' </summary>
    <Serializable()> _
    Public Class SalesOrderDetailDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New()
            Me.TableName = "SalesOrderDetail"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public Sub AddSalesOrderDetailRow(ByVal row As SalesOrderDetailRow)
            Me.Rows.Add(row)
        End Sub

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
            ' Non-null and unique but not auto-incremented, so a row made here must be given a
            ' SalesOrderDetailID before it is added, or Rows.Add throws NoNullAllowedException.
            Dim columnSalesOrderDetailID As New DataColumn("SalesOrderDetailID", GetType(System.Int64))
            columnSalesOrderDetailID.AllowDBNull = False
            columnSalesOrderDetailID.Unique = True
            Me.Columns.Add(columnSalesOrderDetailID)
            ' A plain nullable column, with no order table in this set to relate it to.
            Me.Columns.Add(New DataColumn("SalesOrderID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("SalesOrderNo", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ItemNo", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ItemDescription", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ItemQty", GetType(System.String)))
            Me.Columns.Add(New DataColumn("ItemActualQty", GetType(System.String)))
            ' Rows are keyed and found by the line ID alone.
            Me.PrimaryKey = New DataColumn() {columnSalesOrderDetailID}
        End Sub
    End Class

    ''' <summary>
    ''' The row has no typed properties, so its values are read by column name.
    ''' </summary>
    Public Class SalesOrderDetailRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class
