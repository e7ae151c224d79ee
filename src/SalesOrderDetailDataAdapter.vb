' Reads and saves rows of the SalesOrderDetail table in SQL Server through a typed
' SalesOrderDetailDataSet, and implements the IDataAdapter contract. The fill, count and update
' methods, directly or through the overload they call, pair InitializeMembers with Cleanup:
' InitializeMembers builds a fresh DataStore and resets shared state, a connection is taken for
' the current transaction, the work runs, and Cleanup disposes the store in a Finally block or
' just before an exception. Reads build a SELECT joined to SalesOrder, and a scan loop copies each
' reader row into the shared rowSalesOrderDetail field and adds it to the table. Update walks the
' changed rows inside one database transaction, applies parent and concurrency checks as each
' statement needs, and raises Updating and Updated events around every statement.
Option Strict Off

Imports System.Resources


''' <summary>
''' A container class for SalesOrderDetail information and methods.
''' </summary>
Public Class SalesOrderDetailDataAdapter

        Implements IDataAdapter, ISalesOrderDetailDataAdapter


    ''' <summary>
    ''' The typed dataset the current operation reads into or saves from. The fill methods point it
    ''' at the caller's dataset, so loaded rows land there directly.
    ''' </summary>
    Private SalesOrderDetailSet As SalesOrderDetailDataSet
    ''' <summary>
    ''' Row cursor shared by most private methods. Scans write reader values into it, Update's loop
    ''' assigns each table row to it, and ReadRowSalesorderdetail may swap it for a detached copy of
    ''' a deleted row.
    ''' </summary>
    Private rowSalesOrderDetail As SalesOrderDetailDataSet.SalesOrderDetailRow
    ''' <summary>
    ''' Column list for the detail scans. Its order fixes the reader indices used by
    ''' ScanLoadSalesorderdetail, where SalesOrderNo from the joined SalesOrder table sits at index
    ''' 5, between ItemActualQty and DateStamp.
    ''' </summary>
    Private ReadOnly m_SelectString2 As String
    ''' <summary>
    ''' Found flag: 1 when the last read produced a row, 0 otherwise. FillBySalesOrderDetailID turns
    ''' it into its Boolean result.
    ''' </summary>
    Private RcdFound2 As Short
    Private IsModified As Short
    ''' <summary>
    ''' Holds the SQL text most recently built by a Scan method before it is handed to GetCommand.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while the row being saved was deleted in the dataset; Update uses it to choose Delete
    ''' over UpdateSalesorderdetail.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Carries the result of the first group of column comparisons into the second group in
    ''' CheckOptimisticConcurrencySalesorderdetail.
    ''' </summary>
    Private _Condition As Boolean
    ''' <summary>
    ''' Data store for the current operation and the source of connections and typed parameters.
    ''' InitializeMembers recreates it and Cleanup disposes it.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmSalesOrderDetailSelect1 As Deklarit.Data.ReadWriteCommand
    Private SalesOrderDetailSelect1 As IDataReader
    Private cmSalesOrderDetailSelect2 As Deklarit.Data.ReadWriteCommand
    Private SalesOrderDetailSelect2 As IDataReader
    Private cmSalesOrderDetailSelect5 As Deklarit.Data.ReadWriteCommand
    Private SalesOrderDetailSelect5 As IDataReader
    ''' <summary>
    ''' Statement kind of the current row (Select, Insert, Update or Delete). It is passed to the
    ''' Updating event and used to skip the concurrency check on inserts.
    ''' </summary>
    Private Gx_mode As StatementType
    ''' <summary>
    ''' Temporary copy of Gx_mode, so a nested step can change the mode and have it restored
    ''' afterwards.
    ''' </summary>
    Private sMode2 As StatementType
    ''' <summary>
    ''' Original column values of the row being saved. ReadRowSalesorderdetail captures them and the
    ''' concurrency check compares them with what the database holds now.
    ''' </summary>
    Private m__ItemNoOriginal As Object
    Private m__ItemDescriptionOriginal As Object
    Private m__ItemQtyOriginal As Object
    Private m__ItemActualQtyOriginal As Object
    Private m__DateStampOriginal As Object
    Private m__ItemTxnIDOriginal As Object
    Private m__ItemInvoicedQtyOriginal As Object
    Private m__SalesOrderIDOriginal As Object

    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''   Initializes the SalesOrderDetail instance of the class
    ''' </summary>
    ''' <remarks></remarks>
    '''-----------------------------------------------------------------------------
    Private Sub InitializeMembers()
        ' A new empty dataset is assigned first so nothing from a previous call remains. Methods
        ' that fill a supplied dataset overwrite this field right after.
        Me.SalesOrderDetailSet = New SalesOrderDetailDataSet()
        Me.Initialize()

        ' A new store per operation lets Cleanup dispose it at the end without affecting later
        ' calls. It is given the SQL Server handler, the SqlClient provider name, the configured
        ' connection string and the transaction slot name.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub

#Region "Required IDataAdapter Implementations"

    ''' <summary>
    ''' A transaction to apply to commands executed by the IDataAdapter.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction

    ''' <summary>
    ''' Passed to GetReadWriteConnection by every operation, so reads and writes join the caller's
    ''' transaction when one is set.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)

            Me.daCurrentTransaction = Value
        End Set

    End Property

    ''' <summary>
    ''' Always reports Passthrough and discards assignments. Columns are copied by this adapter's
    ''' own code, not through table mappings.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            'do nothing.
        End Set

    End Property

    ''' <summary>
    ''' Always reports Ignore; assignments are discarded.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            'do nothing.
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on each call, so mappings added to it are not kept and have
    ''' no effect on filling.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New System.Data.Common.DataTableMappingCollection()
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the dataset as an array, adds or changes no schema, and does
    ''' not consult schemaType. An empty dataset gives an empty array, because the bound
    ''' Tables.Count - 1 is then -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function
#End Region

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Fills the specified SalesOrderDetailDataSet using the salesOrderDetailID
    ''' available in the supplied datarecord.
    ''' </summary>
    '''
    ''' <param name="dataSet">The SalesOrderDetailDataSet to be filled.</param>
    ''' <param name="dataRecord">A datarecord containing the criteria to select SalesOrderDetail rows</param>
    '''
    ''' <remarks></remarks>
    '''-----------------------------------------------------------------------------
    Public Overridable Function Fill(ByVal dataSet As SalesOrderDetailDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
        ' Reads the SalesOrderDetailID column from the record and converts it to Long. A missing
        ' column or a DBNull value fails here, before any database work.
        Return Fill(dataSet, CType(dataRecord.Item("SalesOrderDetailID"), Long))
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Fills the specified SalesOrderDetailDataSet using the salesOrderDetailID
    ''' available in the supplied datarow.
    ''' </summary>
    '''
    ''' <param name="dataSet">The SalesOrderDetailDataSet to be filled.</param>
    ''' <param name="dataRecord">A dataRow containing the criteria to select SalesOrderDetail rows</param>
    '''
    ''' <remarks></remarks>
    '''-----------------------------------------------------------------------------
    Public Overridable Function Fill(ByVal dataSet As SalesOrderDetailDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
        ' Works like the IDataRecord overload, taking the key from the current version of the
        ' row's SalesOrderDetailID column.
        Return Fill(dataSet, CType(dataRecord.Item("SalesOrderDetailID"), Long))
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Fills the specified SalesOrderDetail using the provided salesOrderDetailID
    ''' </summary>
    '''
    ''' <param name="dataSet">The SalesOrderDetailDataSet to be filled.</param>
    ''' <param name="salesOrderDetailID">SalesOrderDetailID value to utilize as
    ''' selection criteria.</param>
    '''
    ''' <remarks>If the a record with the provided salesOrderDetailID is not found 
    ''' in the database, a SalesOrderDetailNotFoundException will be thrown.</remarks>
    '''-----------------------------------------------------------------------------
    Public Overridable Function Fill(ByVal dataSet As SalesOrderDetailDataSet, ByVal salesOrderDetailID As Long) As Integer Implements ISalesOrderDetailDataAdapter.Fill
        ' A missing row becomes an exception whose message is the "inex" resource text formatted
        ' with the localized table name from the Tables resources. The result 0 carries no row
        ' count.
        If Not Me.FillBySalesOrderDetailID(dataSet, salesOrderDetailID) Then
            Throw New SalesOrderDetailNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("SalesOrderDetail")))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Set by Initialize: the shared message resources, and this assembly's Tables resources that
    ''' supply localized table names for exception messages.
    ''' </summary>
    Private resourceManager As ResourceManager
    Private resourceManagerTables As ResourceManager


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Performs the actual fill operation.
    ''' </summary>
    '''
    ''' <param name="dataSet">The SalesOrderDetailDataSet to be filled.</param>
    '''
    ''' <remarks></remarks>
    '''-----------------------------------------------------------------------------
    Public Overridable Function Fill(ByVal dataSet As SalesOrderDetailDataSet) As Integer Implements ISalesOrderDetailDataAdapter.Fill
        ' Once GetFillParameters has been called, the first parameter's Value is parsed as a Long
        ' key and a single-record fill runs instead of a load of the whole table. That path throws
        ' SalesOrderDetailNotFoundException when no row has the key.
        If Not Me.fillDataParameters Is Nothing Then
	        Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString()))
        Else
            Try
                Me.InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
                Me.SalesOrderDetailSet = dataSet
                ' Loads every row: startRow 0 with maxRows -1 makes ScanStartSalesorderdetail
                ' build an unpaged SELECT with neither TOP nor row numbering.
                LoadChildSalesorderdetail(0, -1)

                ' Marks the loaded rows as Unchanged, so a later Update call does not treat them
                ' as inserts.
                dataSet.AcceptChanges()

             Finally
                Me.Cleanup()
            End Try
        End If


        Return 0

    End Function


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Fills an SalesOrderDetailDataSet with all of the SalesOrderDetail
    ''' related to the provided salesOrderDetailID.
    ''' </summary>
    ''' <param name="dataSet">DataSet to fill</param>
    ''' <param name="salesOrderDetailID">System.Int64</param>
    ''' <returns>A boolean representing a returned record</returns>
    ''' <remarks>TIMESTAMP: 2/5/2007 8:26:05 AM</remarks>
    '''-----------------------------------------------------------------------------
    Public Overridable Function FillBySalesOrderDetailID(ByVal dataSet As SalesOrderDetailDataSet, ByVal salesOrderDetailID As Long) As Boolean Implements ISalesOrderDetailDataAdapter.FillBySalesOrderDetailID
        ' The store and connection are created before the Try, while Cleanup in the Finally
        ' disposes the store whatever the load does.
        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        Me.SalesOrderDetailSet = dataSet
	    ' A detached row carries the key into the scan. ScanBySalesOrderDetailID reads its
	    ' SalesOrderDetailID for the parameter, and the load loop then overwrites it with the
	    ' fetched values and adds it to the table as the first loaded row.
	    rowSalesOrderDetail = Me.SalesOrderDetailSet.SalesOrderDetail.NewSalesOrderDetailRow()

         rowSalesOrderDetail.SalesOrderDetailID = salesOrderDetailID

	        Try
                LoadBySalesOrderDetailID(0, -1)
                dataSet.AcceptChanges()
        Finally
                Me.Cleanup()
  		    End Try
        ' RcdFound2 ends as 1 whenever LoadDataSalesorderdetail added at least one row, so false
        ' means the key matched nothing in the database.
        If RcdFound2 = 0 Then 
        return false
        End If
        return true
    End Function


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Fills an SalesOrderDetailDataSet with all of the SalesOrderDetail
    ''' related to the provided salesOrderID.
    ''' </summary>
    ''' <param name="dataSet">DataSet to fill</param>
    ''' <param name="salesOrderID">System.Int64</param>
    ''' <returns>A 32-bit integer indicating the number of rows filled into the data set.</returns>
    ''' <remarks>TIMESTAMP: 2/5/2007 8:26:05 AM</remarks>
    '''-----------------------------------------------------------------------------
    Public Overridable Function FillBySalesOrderID(ByVal dataSet As SalesOrderDetailDataSet, ByVal salesOrderID As Long) As Integer Implements ISalesOrderDetailDataAdapter.FillBySalesOrderID
        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        Me.SalesOrderDetailSet = dataSet
	    ' As in FillBySalesOrderDetailID, a detached row only supplies SalesOrderID to the scan,
	    ' and is then reused for the first fetched row.
	    rowSalesOrderDetail = Me.SalesOrderDetailSet.SalesOrderDetail.NewSalesOrderDetailRow()

         rowSalesOrderDetail.SalesOrderID = salesOrderID

	        Try
                ' A maxRows of -1 loads every matching detail. The returned 0 is fixed, so a
                ' caller that needs the number of rows uses GetRecordCountBySalesOrderID.
                LoadBySalesOrderID(0, -1)
                dataSet.AcceptChanges()
        Finally
                Me.Cleanup()
  		    End Try
        Return 0


    End Function


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Fills the dataset with the specified page of rows
    ''' </summary>
    ''' <param name="dataSet">DataSet to fill</param>
    ''' <param name="salesOrderID">System.Int64</param>
    ''' <param name="startRow">Record no. for the start of the page (0 = first row)</param>
    ''' <param name="maxRows">Maximum number of rows per page</param>
    ''' <returns>A 32-bit integer.</returns>
    ''' <remarks>TIMESTAMP: 2/5/2007 8:26:05 AM</remarks>
    '''-----------------------------------------------------------------------------
    Public Overridable Function FillPageBySalesOrderID(ByVal dataSet As SalesOrderDetailDataSet, ByVal salesOrderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements ISalesOrderDetailDataAdapter.FillPageBySalesOrderID
        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        Me.SalesOrderDetailSet = dataSet
	    rowSalesOrderDetail = Me.SalesOrderDetailSet.SalesOrderDetail.NewSalesOrderDetailRow()

         rowSalesOrderDetail.SalesOrderID = salesOrderID

	        Try
                ' Paging example: startRow 20 with maxRows 10 builds a ROW_NUMBER query returning
                ' rows numbered 21 to 30 in SalesOrderDetailID order, while startRow 0 with
                ' maxRows 10 uses SELECT TOP 10 instead.
                LoadBySalesOrderID(startRow, maxRows)
                dataSet.AcceptChanges()
        Finally
                Me.Cleanup()
  		    End Try
        Return 0

    End Function


    '''-----------------------------------------------------------------------------
    ''' <summary>Counts all records matching the specified selection criteria. </summary>
    ''' <param name="salesOrderID">System.Int64</param>
    ''' <returns>A System.Int32 representing the number of records matching the specified
    ''' criteria.</returns>
    ''' <remarks>TIMESTAMP: 2/5/2007 8:26:05 AM</remarks>
    '''-----------------------------------------------------------------------------
    Public Overridable Function GetRecordCountBySalesOrderID(ByVal salesOrderID As Long) As Integer Implements ISalesOrderDetailDataAdapter.GetRecordCountBySalesOrderID
        ' The count runs between InitializeMembers and Cleanup, so the temporary store is disposed
        ' even when the query throws.
        Try
            Me.InitializeMembers()
            GetRecordCountBySalesOrderID = Me.GetInternalRecordCountBySalesOrderID(salesOrderID)
        Finally
            Me.Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Runs a parameterized COUNT(*) for one order on the connection of the current transaction and
    ''' leaves the result in recordCount too.
    ''' </summary>
    Private Function GetInternalRecordCountBySalesOrderID(ByVal salesOrderID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' NOLOCK reads without shared locks, so the count can include rows written by transactions
        ' that have not yet committed.
        cmSalesOrderDetailSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [SalesOrderDetail] WITH (NOLOCK) WHERE [SalesOrderID] = @SalesOrderID ", False)
        ' The parameter is added only when the command has none, so a command that comes back with
        ' its parameter already present does not get a duplicate. The value is then set by
        ' position 0.
        If cmSalesOrderDetailSelect1.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderDetailSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
        End If
        cmSalesOrderDetailSelect1.SetParameter(0, salesOrderID)
        SalesOrderDetailSelect1 = cmSalesOrderDetailSelect1.FetchData()
        ' A DBNull result is read as 0, which keeps GetInt32 from being called on a null column.
        If SalesOrderDetailSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = SalesOrderDetailSelect1.GetInt32(0)
        End If
        ' The reader is closed before returning, so it is not left open on the connection.
        SalesOrderDetailSelect1.Close()
        Return recordCount
    End Function


    ''' <summary>
    ''' Last value produced by either count query; Initialize resets it to 0.
    ''' </summary>
    Private recordCount As Integer

    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, ISalesOrderDetailDataAdapter.Fill
    ' A dataset that is not a SalesOrderDetailDataSet yields Nothing here and takes the Else
    ' branch. That branch fills a fresh typed dataset and merges its tables and rows into the
    ' caller's dataset.
    SalesOrderDetailSet = TryCast(dataSet, SalesOrderDetailDataSet)
        If Not SalesOrderDetailSet Is Nothing Then
            Return Fill(SalesOrderDetailSet)

        Else
            SalesOrderDetailSet = New SalesOrderDetailDataSet()
            Fill(SalesOrderDetailSet)
            dataSet.Merge(SalesOrderDetailSet)


        End If
        Return 0

    End Function


    '''-----------------------------------------------------------------------------
    ''' <summary>Fills the dataset with the specified page of records</summary>
    ''' <param name="dataSet">DataSet to fill</param>
    ''' <param name="startRow">Record no. for the start of the page (0 = first row)</param>
    ''' <param name="maxRows">Maximum number of rows per page</param>
    ''' <remarks>TIMESTAMP: 2/5/2007 8:26:05 AM</remarks>
    '''-----------------------------------------------------------------------------
    Public Overridable Function FillPage(ByVal dataSet As SalesOrderDetailDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements ISalesOrderDetailDataAdapter.FillPage
        ' Loads a page of the whole table. startRow and maxRows follow the same rules as in
        ' FillPageBySalesOrderID, and a maxRows below 0 means no limit.
        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        Me.SalesOrderDetailSet = dataSet

        Try
            LoadChildSalesorderdetail(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
  		End Try
        Return 0
    End Function


    '''-----------------------------------------------------------------------------
    ''' <summary>Counts all of the records in the SalesOrderDetail table.</summary>
    ''' <returns>A System.Int32 representing the number of records in the SalesOrderDetail
    ''' table</returns>
    ''' <remarks>TIMESTAMP: 2/5/2007 8:26:05 AM</remarks>
    '''-----------------------------------------------------------------------------
    Public Overridable Function GetRecordCount() As Integer Implements ISalesOrderDetailDataAdapter.GetRecordCount
        ' The store is disposed in the Finally, whether the count succeeds or throws.
        Try
            Me.InitializeMembers()
            GetRecordCount = Me.GetInternalRecordCount()
        Finally
            Me.Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' Counts the whole table, so the command needs no parameters. NOLOCK applies as in the
        ' per-order count.
        cmSalesOrderDetailSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [SalesOrderDetail] WITH (NOLOCK) ", False)
        SalesOrderDetailSelect2 = cmSalesOrderDetailSelect2.FetchData()
        If SalesOrderDetailSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = SalesOrderDetailSelect2.GetInt32(0)
        End If
        SalesOrderDetailSelect2.Close()
        Return recordCount
    End Function


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the parameters used to fill the SalesOrderDetailDataSet.
    ''' </summary>
    ''' <returns>An array of DbParameter</returns>
    ''' <remarks>TIMESTAMP: 2/5/2007 8:26:05 AM</remarks>
    '''-----------------------------------------------------------------------------

    Private fillDataParameters() As System.Data.Common.DbParameter
    ''' <summary>
    ''' The parameter is created on the first call and cached, so every call returns the same single
    ''' SalesOrderDetailID parameter. Once it exists, Fill(dataSet) uses its Value as the key of the
    ''' one record to load.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then

            ' Uses the registered SqlClient provider factory so that the parameter matches the SQL
            ' Server provider, and types it Int64 to match the key.
            Dim providerFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parameter As System.Data.Common.DbParameter

            parameter = providerFactory.CreateParameter()
            parameter.ParameterName = "SalesOrderDetailID"
            parameter.DbType = DbType.Int64

            fillDataParameters = New System.Data.Common.DbParameter() {parameter}
        End If

        Return fillDataParameters

    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Saves the inserted, changed and deleted rows of the SalesOrderDetailDataSet.
    ''' </summary>
    ''' <param name="dataSet">DataSet to save</param>
    '''-----------------------------------------------------------------------------
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, ISalesOrderDetailDataAdapter.Update
        Me.InitializeMembers()
        ' DirectCast throws InvalidCastException for a dataset of any other type. A Nothing
        ' argument passes through and reaches the ArgumentException branch below.
        Me.SalesOrderDetailSet = DirectCast(dataSet, SalesOrderDetailDataSet)
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        If Not Me.SalesOrderDetailSet Is Nothing Then
            Try
                ' All changes are written inside one transaction on this connection, so a failure
                ' on any row also undoes the rows already saved in this call.
                connDefault.BeginTransaction()
                ' The loop variable is the shared row field, so every helper called below works on
                ' the current row without it being passed. For deleted rows,
                ' ReadRowSalesorderdetail replaces the field with a detached copy.
                For Each rowSalesOrderDetail In Me.SalesOrderDetailSet.SalesOrderDetail
                    ' Unchanged rows are skipped. Added rows are inserted, deleted rows are
                    ' removed, and modified rows are updated.
                    If Deklarit.Data.Helpers.IsRowChanged(rowSalesOrderDetail) Then
                        ReadRowSalesorderdetail()
                        If rowSalesOrderDetail.RowState = DataRowState.Added Then
                            InsertSalesorderdetail()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateSalesorderdetail()
                            End If
                        End If
                    End If
                Next
                ' After every row is written, the dataset's changes are accepted, so saved rows
                ' become Unchanged and deleted rows leave the table, and then the transaction
                ' commits.
                dataSet.AcceptChanges()
                connDefault.Commit()
            Catch ex As Exception
                ' Any failure, including a concurrency, lock or missing-parent exception from the
                ' checks, rolls back the whole batch and is rethrown to the caller.
                connDefault.Rollback()
                Throw ex
            Finally
                Me.Cleanup()
            End Try
        Else
            ' With no dataset, the store is still disposed before the ArgumentException carrying
            ' the "nulldset" message is thrown.
            Me.Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds the row just filled from the reader to the table; LoadDataSalesorderdetail calls it
    ''' once per fetched row.
    ''' </summary>
    Private Sub LoadRowSalesorderdetail()
        AddRowSalesorderdetail()
    End Sub

    ''' <summary>
    ''' Prepares the current row for saving: sets Gx_mode from its row state and captures the values
    ''' the concurrency check compares against.
    ''' </summary>
    Private Sub ReadRowSalesorderdetail()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowSalesOrderDetail.RowState)
        ' Only rows that were loaded or accepted earlier have an original version. Added rows have
        ' none, so their current values are taken, and inserts skip the comparison anyway.
        If rowSalesOrderDetail.RowState <> DataRowState.Added Then
            m__ItemNoOriginal = rowSalesOrderDetail("ItemNo", DataRowVersion.Original)
            m__ItemDescriptionOriginal = rowSalesOrderDetail("ItemDescription", DataRowVersion.Original)
            m__ItemQtyOriginal = rowSalesOrderDetail("ItemQty", DataRowVersion.Original)
            m__ItemActualQtyOriginal = rowSalesOrderDetail("ItemActualQty", DataRowVersion.Original)
            m__DateStampOriginal = rowSalesOrderDetail("DateStamp", DataRowVersion.Original)
            m__ItemTxnIDOriginal = rowSalesOrderDetail("ItemTxnID", DataRowVersion.Original)
            m__ItemInvoicedQtyOriginal = rowSalesOrderDetail("ItemInvoicedQty", DataRowVersion.Original)
            m__SalesOrderIDOriginal = rowSalesOrderDetail("SalesOrderID", DataRowVersion.Original)
        Else
            m__ItemNoOriginal = rowSalesOrderDetail("ItemNo")
            m__ItemDescriptionOriginal = rowSalesOrderDetail("ItemDescription")
            m__ItemQtyOriginal = rowSalesOrderDetail("ItemQty")
            m__ItemActualQtyOriginal = rowSalesOrderDetail("ItemActualQty")
            m__DateStampOriginal = rowSalesOrderDetail("DateStamp")
            m__ItemTxnIDOriginal = rowSalesOrderDetail("ItemTxnID")
            m__ItemInvoicedQtyOriginal = rowSalesOrderDetail("ItemInvoicedQty")
            m__SalesOrderIDOriginal = rowSalesOrderDetail("SalesOrderID")
        End If
        ' Deleted rows are routed to Delete by Update through this flag.
        _Gxremove = rowSalesOrderDetail.RowState = DataRowState.Deleted
        If _Gxremove Then
            ' The current values of a deleted row cannot be read, so a detached copy built from
            ' its original values becomes the row from which the delete step reads its key and
            ' SalesOrderID.
            rowSalesOrderDetail = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowSalesOrderDetail), SalesOrderDetailDataSet.SalesOrderDetailRow)
        End If
    End Sub

    ''' <summary>
    ''' Looks up the parent order's SalesOrderNo and copies it into the row. When the parent is
    ''' missing, the row is left unchanged, unlike in CheckExtendedTableSalesorderdetail, which
    ''' throws.
    ''' </summary>
    Private Sub LoadSalesorderdetail()
        Dim cmSalesOrderSelect As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [SalesOrderNo] FROM [SalesOrder] WITH (NOLOCK) WHERE [SalesOrderID] = @SalesOrderID ", False)
        Dim salesOrderReader As IDataReader
        If cmSalesOrderSelect.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
        End If
        cmSalesOrderSelect.SetParameter(0, rowSalesOrderDetail("SalesOrderID"))
        salesOrderReader = cmSalesOrderSelect.FetchData()
        ' HasMoreRows is what this code checks after FetchData to learn whether a row came back.
        If cmSalesOrderSelect.HasMoreRows Then
            rowSalesOrderDetail("SalesOrderNo") = dsDefault.Db.GetString(salesOrderReader, 0)
        End If
        salesOrderReader.Close()
    End Sub

    ''' <summary>
    ''' Before an insert or update, checks that the row's SalesOrderID names an existing SalesOrder
    ''' and refreshes SalesOrderNo from that order.
    ''' </summary>
    Private Sub CheckExtendedTableSalesorderdetail()
        Dim cmSalesOrderSelect As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [SalesOrderNo] FROM [SalesOrder] WITH (NOLOCK) WHERE [SalesOrderID] = @SalesOrderID ", False)
        Dim salesOrderReader As IDataReader
        If cmSalesOrderSelect.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
        End If
        cmSalesOrderSelect.SetParameter(0, rowSalesOrderDetail("SalesOrderID"))
        salesOrderReader = cmSalesOrderSelect.FetchData()
        ' The reader is closed before the exception is thrown, so it is not left open on the
        ' connection during the rollback in Update.
        If Not cmSalesOrderSelect.HasMoreRows Then
            salesOrderReader.Close()
            Throw New SalesOrderForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("SalesOrder")))
        End If
        rowSalesOrderDetail("SalesOrderNo") = dsDefault.Db.GetString(salesOrderReader, 0)
        salesOrderReader.Close()
    End Sub

    ''' <summary>
    ''' Reads one detail row by its key into the current row and sets RcdFound2 to 1 or 0, then
    ''' fetches the parent's SalesOrderNo.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmSalesOrderDetailSelect As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [SalesOrderDetailID], [ItemNo], [ItemDescription], [ItemQty], [ItemActualQty], [DateStamp], [ItemTxnID], [ItemInvoicedQty], [SalesOrderID] FROM [SalesOrderDetail] WITH (NOLOCK) WHERE [SalesOrderDetailID] = @SalesOrderDetailID ", False)
        Dim detailReader As IDataReader
        If cmSalesOrderDetailSelect.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderDetailSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDetailID", DbType.Int64))
        End If
        cmSalesOrderDetailSelect.SetParameter(0, rowSalesOrderDetail("SalesOrderDetailID"))
        detailReader = cmSalesOrderDetailSelect.FetchData()
        If cmSalesOrderDetailSelect.HasMoreRows Then
            RcdFound2 = 1
            rowSalesOrderDetail("SalesOrderDetailID") = dsDefault.Db.GetInt64(detailReader, 0)
            rowSalesOrderDetail("ItemNo") = dsDefault.Db.GetString(detailReader, 1)
            rowSalesOrderDetail("ItemDescription") = dsDefault.Db.GetString(detailReader, 2)
            rowSalesOrderDetail("ItemQty") = dsDefault.Db.GetString(detailReader, 3)
            rowSalesOrderDetail("ItemActualQty") = dsDefault.Db.GetString(detailReader, 4)
            rowSalesOrderDetail("DateStamp") = dsDefault.Db.GetString(detailReader, 5)
            rowSalesOrderDetail("ItemTxnID") = dsDefault.Db.GetString(detailReader, 6)
            rowSalesOrderDetail("ItemInvoicedQty") = dsDefault.Db.GetString(detailReader, 7)
            rowSalesOrderDetail("SalesOrderID") = dsDefault.Db.GetInt64(detailReader, 8)
            ' Gx_mode switches to Select only for the parent lookup and is then restored, so the
            ' caller's statement kind is kept.
            sMode2 = Gx_mode
            Gx_mode = StatementType.Select
            LoadSalesorderdetail()
            Gx_mode = sMode2
        Else
            RcdFound2 = 0
        End If
        detailReader.Close()
    End Sub

    ''' <summary>
    ''' Before an update or delete, rereads the row with UPDLOCK inside the save transaction, so
    ''' other writers cannot change it until the transaction ends. Every stored column is then
    ''' compared with the captured originals.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencySalesorderdetail()
        Dim cmSalesOrderDetailSelect As Deklarit.Data.ReadWriteCommand
        Dim detailReader As IDataReader
        If Gx_mode <> StatementType.Insert Then
            cmSalesOrderDetailSelect = connDefault.GetCommand("SELECT [SalesOrderDetailID], [ItemNo], [ItemDescription], [ItemQty], [ItemActualQty], [DateStamp], [ItemTxnID], [ItemInvoicedQty], [SalesOrderID] FROM [SalesOrderDetail] WITH (UPDLOCK) WHERE [SalesOrderDetailID] = @SalesOrderDetailID ", False)
            If cmSalesOrderDetailSelect.IDbCommand.Parameters.Count = 0 Then
                cmSalesOrderDetailSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDetailID", DbType.Int64))
            End If
            cmSalesOrderDetailSelect.SetParameter(0, rowSalesOrderDetail("SalesOrderDetailID"))
            detailReader = cmSalesOrderDetailSelect.FetchData()
            ' Locked means the row could not be read because another session holds it; this
            ' becomes SalesOrderDetailDataLockedException with the "lock" message.
            If cmSalesOrderDetailSelect.Locked Then
                detailReader.Close()
                Throw New SalesOrderDetailDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("SalesOrderDetail")))
            End If
            _Condition = False
            ' The row counts as changed if it no longer exists or if any column differs from its
            ' original, and the tests are split into two conditions joined through _Condition.
            ' Example: if ItemQty was "5" when loaded and another user has since saved "6", the
            ' first test sets _Condition and the save throws SalesOrderDetailDataChangedException.
            If Not cmSalesOrderDetailSelect.HasMoreRows _
                OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__ItemNoOriginal, dsDefault.Db.GetString(detailReader, 1)) _
                OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__ItemDescriptionOriginal, dsDefault.Db.GetString(detailReader, 2)) _
                OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__ItemQtyOriginal, dsDefault.Db.GetString(detailReader, 3)) _
                OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__ItemActualQtyOriginal, dsDefault.Db.GetString(detailReader, 4)) _
                OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__DateStampOriginal, dsDefault.Db.GetString(detailReader, 5)) Then
                _Condition = True
            End If
            ' SalesOrderID is compared with Equals against the Int64 read back, while the text
            ' columns are compared through ObjectStringEquals.
            If _Condition _
                OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__ItemTxnIDOriginal, dsDefault.Db.GetString(detailReader, 6)) _
                OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__ItemInvoicedQtyOriginal, dsDefault.Db.GetString(detailReader, 7)) _
                OrElse Not m__SalesOrderIDOriginal.Equals(dsDefault.Db.GetInt64(detailReader, 8)) Then
                detailReader.Close()
                Throw New SalesOrderDetailDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("SalesOrderDetail")))
            End If
            detailReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Steps run in this order: the concurrency check, which does nothing while Gx_mode is Insert,
    ''' then the parent check, the Updating event, the INSERT and the Updated event.
    ''' </summary>
    Private Sub InsertSalesorderdetail()
        CheckOptimisticConcurrencySalesorderdetail()
        CheckExtendedTableSalesorderdetail()
        AfterConfirmSalesorderdetail()
        ' The same batch returns the new key through SELECT SCOPE_IDENTITY(), which gives the
        ' identity generated in this scope rather than one made by a trigger.
        Dim cmSalesOrderDetailInsert As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("INSERT INTO [SalesOrderDetail] ([ItemNo], [ItemDescription], [ItemQty], [ItemActualQty], [DateStamp], [ItemTxnID], [ItemInvoicedQty], [SalesOrderID]) VALUES (@ItemNo, @ItemDescription, @ItemQty, @ItemActualQty, @DateStamp, @ItemTxnID, @ItemInvoicedQty, @SalesOrderID); SELECT SCOPE_IDENTITY()", False)
        If cmSalesOrderDetailInsert.IDbCommand.Parameters.Count = 0 Then
            ' Text parameters are AnsiString, sized 250 for ItemDescription and 50 for the rest.
            ' Values are set by position, so their order must match these Add calls.
            cmSalesOrderDetailInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemNo", DbType.AnsiString, 50))
            cmSalesOrderDetailInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemDescription", DbType.AnsiString, 250))
            cmSalesOrderDetailInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemQty", DbType.AnsiString, 50))
            cmSalesOrderDetailInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemActualQty", DbType.AnsiString, 50))
            cmSalesOrderDetailInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateStamp", DbType.AnsiString, 50))
            cmSalesOrderDetailInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTxnID", DbType.AnsiString, 50))
            cmSalesOrderDetailInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemInvoicedQty", DbType.AnsiString, 50))
            cmSalesOrderDetailInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
        End If
        cmSalesOrderDetailInsert.ErrorMask = cmSalesOrderDetailInsert.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateKeyError
        cmSalesOrderDetailInsert.SetParameter(0, rowSalesOrderDetail("ItemNo"))
        cmSalesOrderDetailInsert.SetParameter(1, rowSalesOrderDetail("ItemDescription"))
        cmSalesOrderDetailInsert.SetParameter(2, rowSalesOrderDetail("ItemQty"))
        cmSalesOrderDetailInsert.SetParameter(3, rowSalesOrderDetail("ItemActualQty"))
        cmSalesOrderDetailInsert.SetParameter(4, rowSalesOrderDetail("DateStamp"))
        cmSalesOrderDetailInsert.SetParameter(5, rowSalesOrderDetail("ItemTxnID"))
        cmSalesOrderDetailInsert.SetParameter(6, rowSalesOrderDetail("ItemInvoicedQty"))
        cmSalesOrderDetailInsert.SetParameter(7, rowSalesOrderDetail("SalesOrderID"))
        ' SCOPE_IDENTITY() returns a decimal, so the value is read with GetDecimal and converted.
        ' The new key is written back to the row before the Updated event, so handlers see it.
        Dim identityReader As IDataReader = cmSalesOrderDetailInsert.FetchData()
        rowSalesOrderDetail.SalesOrderDetailID = Convert.ToInt64(identityReader.GetDecimal(0))
        identityReader.Close()
        OnSalesOrderDetailUpdated(New SalesOrderDetailEventArgs(rowSalesOrderDetail, StatementType.Insert))
        EndLevelSalesorderdetail()
    End Sub

    ''' <summary>
    ''' Uses the same check order as an insert, but here the concurrency check runs, so a row
    ''' changed or removed in the database since loading stops the update before any write.
    ''' </summary>
    Private Sub UpdateSalesorderdetail()
        CheckOptimisticConcurrencySalesorderdetail()
        CheckExtendedTableSalesorderdetail()
        AfterConfirmSalesorderdetail()
        ' Writes every column and filters on the key only, because the UPDLOCK read in the
        ' concurrency check has already confirmed the stored values.
        Dim cmSalesOrderDetailUpdate As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("UPDATE [SalesOrderDetail] SET [ItemNo]=@ItemNo, [ItemDescription]=@ItemDescription, [ItemQty]=@ItemQty, [ItemActualQty]=@ItemActualQty, [DateStamp]=@DateStamp, [ItemTxnID]=@ItemTxnID, [ItemInvoicedQty]=@ItemInvoicedQty, [SalesOrderID]=@SalesOrderID  WHERE [SalesOrderDetailID] = @SalesOrderDetailID", False)
        If cmSalesOrderDetailUpdate.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderDetailUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemNo", DbType.AnsiString, 50))
            cmSalesOrderDetailUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemDescription", DbType.AnsiString, 250))
            cmSalesOrderDetailUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemQty", DbType.AnsiString, 50))
            cmSalesOrderDetailUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemActualQty", DbType.AnsiString, 50))
            cmSalesOrderDetailUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateStamp", DbType.AnsiString, 50))
            cmSalesOrderDetailUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTxnID", DbType.AnsiString, 50))
            cmSalesOrderDetailUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemInvoicedQty", DbType.AnsiString, 50))
            cmSalesOrderDetailUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
            cmSalesOrderDetailUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDetailID", DbType.Int64))
        End If
        cmSalesOrderDetailUpdate.SetParameter(0, rowSalesOrderDetail("ItemNo"))
        cmSalesOrderDetailUpdate.SetParameter(1, rowSalesOrderDetail("ItemDescription"))
        cmSalesOrderDetailUpdate.SetParameter(2, rowSalesOrderDetail("ItemQty"))
        cmSalesOrderDetailUpdate.SetParameter(3, rowSalesOrderDetail("ItemActualQty"))
        cmSalesOrderDetailUpdate.SetParameter(4, rowSalesOrderDetail("DateStamp"))
        cmSalesOrderDetailUpdate.SetParameter(5, rowSalesOrderDetail("ItemTxnID"))
        cmSalesOrderDetailUpdate.SetParameter(6, rowSalesOrderDetail("ItemInvoicedQty"))
        cmSalesOrderDetailUpdate.SetParameter(7, rowSalesOrderDetail("SalesOrderID"))
        cmSalesOrderDetailUpdate.SetParameter(8, rowSalesOrderDetail("SalesOrderDetailID"))
        cmSalesOrderDetailUpdate.ExecuteStmt()
        OnSalesOrderDetailUpdated(New SalesOrderDetailEventArgs(rowSalesOrderDetail, StatementType.Update))
        EndLevelSalesorderdetail()
    End Sub

    ''' <summary>
    ''' Gx_mode is forced to Delete, so the concurrency check runs and the Updating event reports a
    ''' delete.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencySalesorderdetail()
        ' Refreshes SalesOrderNo from the parent when it exists; a missing parent does not block
        ' the delete.
        OnDeleteControlsSalesorderdetail()
        AfterConfirmSalesorderdetail()
        Dim cmSalesOrderDetailDelete As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [SalesOrderDetail]  WHERE [SalesOrderDetailID] = @SalesOrderDetailID", False)
        If cmSalesOrderDetailDelete.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderDetailDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDetailID", DbType.Int64))
        End If
        cmSalesOrderDetailDelete.ErrorMask = cmSalesOrderDetailDelete.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmSalesOrderDetailDelete.SetParameter(0, rowSalesOrderDetail("SalesOrderDetailID"))
        cmSalesOrderDetailDelete.ExecuteStmt()
        ' The Updated event fires before the row object is marked deleted, so handlers can still
        ' read its values.
        OnSalesOrderDetailUpdated(New SalesOrderDetailEventArgs(rowSalesOrderDetail, StatementType.Delete))
        rowSalesOrderDetail.Delete()
        sMode2 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelSalesorderdetail()
        Gx_mode = sMode2
    End Sub

    Private Sub OnDeleteControlsSalesorderdetail()
        Dim cmSalesOrderSelect As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [SalesOrderNo] FROM [SalesOrder] WITH (NOLOCK) WHERE [SalesOrderID] = @SalesOrderID ", False)
        Dim salesOrderReader As IDataReader
        If cmSalesOrderSelect.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
        End If
        cmSalesOrderSelect.SetParameter(0, rowSalesOrderDetail("SalesOrderID"))
        salesOrderReader = cmSalesOrderSelect.FetchData()
        If cmSalesOrderSelect.HasMoreRows Then
            rowSalesOrderDetail("SalesOrderNo") = dsDefault.Db.GetString(salesOrderReader, 0)
        End If
        salesOrderReader.Close()
    End Sub

    ''' <summary>
    ''' Resets IsModified after each saved row.
    ''' </summary>
    Private Sub EndLevelSalesorderdetail()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds one of three queries from startRow and maxRows. A maxRows below 0 gives an unpaged
    ''' SELECT, startRow 0 gives SELECT TOP maxRows, and any other start gives a ROW_NUMBER subquery
    ''' filtered BETWEEN startRow + 1 AND startRow + maxRows. The INNER JOIN to SalesOrder supplies
    ''' SalesOrderNo and drops details whose SalesOrderID has no matching order.
    ''' </summary>
    Private Sub ScanBySalesOrderDetailID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[SalesOrderDetailID] = @SalesOrderDetailID"
        If Not maxRows < 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString2 & "  FROM ([SalesOrderDetail] TM1 WITH (NOLOCK) INNER JOIN [SalesOrder] T2 WITH (NOLOCK) ON T2.[SalesOrderID] = TM1.[SalesOrderID])" & m_WhereString & " ORDER BY TM1.[SalesOrderDetailID]"
            Else
                ' Example: startRow 5 with maxRows 3 gives DK_PAGENUM BETWEEN 6 AND 8, that is the
                ' sixth to eighth rows by SalesOrderDetailID.
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString2 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalesOrderDetailID] ) AS DK_PAGENUM   FROM ([SalesOrderDetail] TM1 WITH (NOLOCK) INNER JOIN [SalesOrder] T2 WITH (NOLOCK) ON T2.[SalesOrderID] = TM1.[SalesOrderID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " & m_SelectString2 & " FROM ([SalesOrderDetail] TM1 WITH (NOLOCK) INNER JOIN [SalesOrder] T2 WITH (NOLOCK) ON T2.[SalesOrderID] = TM1.[SalesOrderID])" & m_WhereString & " ORDER BY TM1.[SalesOrderDetailID] "
        End If
        cmSalesOrderDetailSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmSalesOrderDetailSelect5.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderDetailSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDetailID", DbType.Int64))
        End If
        cmSalesOrderDetailSelect5.SetParameter(0, rowSalesOrderDetail("SalesOrderDetailID"))
        SalesOrderDetailSelect5 = cmSalesOrderDetailSelect5.FetchData()
        ' RcdFound2 is cleared here and then set from the first fetched row by
        ' ScanLoadSalesorderdetail. LoadDataSalesorderdetail reads it to decide whether its loop
        ' starts.
        RcdFound2 = 0
        ScanLoadSalesorderdetail()
        LoadDataSalesorderdetail(maxRows)
    End Sub

    ''' <summary>
    ''' Builds the same three query shapes as ScanBySalesOrderDetailID, filtered on SalesOrderID
    ''' from the key row.
    ''' </summary>
    Private Sub ScanBySalesOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[SalesOrderID] = @SalesOrderID"
        If Not maxRows < 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString2 & "  FROM ([SalesOrderDetail] TM1 WITH (NOLOCK) INNER JOIN [SalesOrder] T2 WITH (NOLOCK) ON T2.[SalesOrderID] = TM1.[SalesOrderID])" & m_WhereString & " ORDER BY TM1.[SalesOrderDetailID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString2 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalesOrderDetailID] ) AS DK_PAGENUM   FROM ([SalesOrderDetail] TM1 WITH (NOLOCK) INNER JOIN [SalesOrder] T2 WITH (NOLOCK) ON T2.[SalesOrderID] = TM1.[SalesOrderID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " & m_SelectString2 & " FROM ([SalesOrderDetail] TM1 WITH (NOLOCK) INNER JOIN [SalesOrder] T2 WITH (NOLOCK) ON T2.[SalesOrderID] = TM1.[SalesOrderID])" & m_WhereString & " ORDER BY TM1.[SalesOrderDetailID] "
        End If
        cmSalesOrderDetailSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmSalesOrderDetailSelect5.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderDetailSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
        End If
        cmSalesOrderDetailSelect5.SetParameter(0, rowSalesOrderDetail("SalesOrderID"))
        SalesOrderDetailSelect5 = cmSalesOrderDetailSelect5.FetchData()
        RcdFound2 = 0
        ScanLoadSalesorderdetail()
        LoadDataSalesorderdetail(maxRows)
    End Sub

    ''' <summary>
    ''' Builds the same query shapes with no WHERE clause, covering the whole table, so no parameter
    ''' is bound.
    ''' </summary>
    Private Sub ScanStartSalesorderdetail(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If Not maxRows < 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString2 & "  FROM ([SalesOrderDetail] TM1 WITH (NOLOCK) INNER JOIN [SalesOrder] T2 WITH (NOLOCK) ON T2.[SalesOrderID] = TM1.[SalesOrderID])" & m_WhereString & " ORDER BY TM1.[SalesOrderDetailID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString2 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalesOrderDetailID] ) AS DK_PAGENUM   FROM ([SalesOrderDetail] TM1 WITH (NOLOCK) INNER JOIN [SalesOrder] T2 WITH (NOLOCK) ON T2.[SalesOrderID] = TM1.[SalesOrderID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " & m_SelectString2 & " FROM ([SalesOrderDetail] TM1 WITH (NOLOCK) INNER JOIN [SalesOrder] T2 WITH (NOLOCK) ON T2.[SalesOrderID] = TM1.[SalesOrderID])" & m_WhereString & " ORDER BY TM1.[SalesOrderDetailID] "
        End If
        cmSalesOrderDetailSelect5 = connDefault.GetCommand(scmdbuf, False)
        SalesOrderDetailSelect5 = cmSalesOrderDetailSelect5.FetchData()
        RcdFound2 = 0
        ScanLoadSalesorderdetail()
        LoadDataSalesorderdetail(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader and stores the result in HasMoreRows, which ScanLoadSalesorderdetail
    ''' tests before copying.
    ''' </summary>
    Private Sub ScanNextSalesorderdetail()
        cmSalesOrderDetailSelect5.HasMoreRows = SalesOrderDetailSelect5.Read()
        RcdFound2 = 0
        ScanLoadSalesorderdetail()
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into the row field by index, in the column order of
    ''' m_SelectString2. When the reader is exhausted, nothing is copied and RcdFound2 keeps the 0
    ''' set by the caller, which ends the load loop.
    ''' </summary>
    Private Sub ScanLoadSalesorderdetail()
        Gx_mode = StatementType.Select
        If cmSalesOrderDetailSelect5.HasMoreRows Then
            RcdFound2 = 1
            rowSalesOrderDetail("SalesOrderDetailID") = dsDefault.Db.GetInt64(SalesOrderDetailSelect5, 0)
            rowSalesOrderDetail("ItemNo") = dsDefault.Db.GetString(SalesOrderDetailSelect5, 1)
            rowSalesOrderDetail("ItemDescription") = dsDefault.Db.GetString(SalesOrderDetailSelect5, 2)
            rowSalesOrderDetail("ItemQty") = dsDefault.Db.GetString(SalesOrderDetailSelect5, 3)
            rowSalesOrderDetail("ItemActualQty") = dsDefault.Db.GetString(SalesOrderDetailSelect5, 4)
            rowSalesOrderDetail("SalesOrderNo") = dsDefault.Db.GetString(SalesOrderDetailSelect5, 5)
            rowSalesOrderDetail("DateStamp") = dsDefault.Db.GetString(SalesOrderDetailSelect5, 6)
            rowSalesOrderDetail("ItemTxnID") = dsDefault.Db.GetString(SalesOrderDetailSelect5, 7)
            rowSalesOrderDetail("ItemInvoicedQty") = dsDefault.Db.GetString(SalesOrderDetailSelect5, 8)
            rowSalesOrderDetail("SalesOrderID") = dsDefault.Db.GetInt64(SalesOrderDetailSelect5, 9)
        End If
    End Sub

    ''' <summary>
    ''' Closes the scan reader once loading ends, so the connection is free for later commands.
    ''' </summary>
    Private Sub ScanEndSalesorderdetail()
        SalesOrderDetailSelect5.Close()
    End Sub

    ''' <summary>
    ''' Raises SalesOrderDetailUpdating after the checks pass and before the SQL statement runs. For
    ''' inserts and updates the parameters are read from the row afterwards, so a handler's changes
    ''' to the row are written, and a handler that throws aborts the whole Update.
    ''' </summary>
    Private Sub AfterConfirmSalesorderdetail()
        OnSalesOrderDetailUpdating(New SalesOrderDetailEventArgs(rowSalesOrderDetail, Gx_mode))
    End Sub

    ''' <summary>
    ''' Creates a fresh detached row for the next reader row. Without it, the next fetch would
    ''' overwrite the row just added to the table.
    ''' </summary>
    Private Sub CreateNewRowSalesorderdetail()
        rowSalesOrderDetail = SalesOrderDetailSet.SalesOrderDetail.NewSalesOrderDetailRow()
    End Sub

    ''' <summary>
    ''' Loads the whole table or one page of it. BeginLoadData suspends constraint checks and index
    ''' upkeep until EndLoadData, and the dataset's EnforceConstraints setting is then restored.
    ''' </summary>
    Private Sub LoadChildSalesorderdetail(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowSalesorderdetail()
        Dim enforceConstraints As Boolean = SalesOrderDetailSet.EnforceConstraints
        SalesOrderDetailSet.SalesOrderDetail.BeginLoadData()
        ScanStartSalesorderdetail(startRow, maxRows)
        SalesOrderDetailSet.SalesOrderDetail.EndLoadData()
        SalesOrderDetailSet.EnforceConstraints = enforceConstraints
    End Sub

    ''' <summary>
    ''' Each pass adds the filled row to the table, makes a fresh row, advances the reader and
    ''' copies the next row in. The pass stops when the reader ends or loadedRows reaches maxRows.
    ''' </summary>
    Private Sub LoadDataSalesorderdetail(ByVal maxRows As Integer)
        Dim loadedRows As Integer = 0
        If RcdFound2 <> 0 Then
            ScanLoadSalesorderdetail()
            ' A maxRows of -1 never equals a count, so unpaged loads run until the reader ends.
            ' When the reader holds more rows than maxRows, the count stops the loop with the rest
            ' unread.
            Do While RcdFound2 <> 0 AndAlso loadedRows <> maxRows
                loadedRows = loadedRows + 1
                LoadRowSalesorderdetail()
                CreateNewRowSalesorderdetail()
                ScanNextSalesorderdetail()
            Loop
        End If
        ' An unpaged loop ends only when RcdFound2 is 0, so this sets it back to 1 when anything
        ' was added; FillBySalesOrderDetailID relies on that.
        If loadedRows > 0 Then
            RcdFound2 = 1
        End If
        ScanEndSalesorderdetail()
        ' Leaves the row field on the last table row instead of on the unused detached row created
        ' after the final fetch.
        If SalesOrderDetailSet.SalesOrderDetail.Count > 0 Then
            rowSalesOrderDetail = SalesOrderDetailSet.SalesOrderDetail(SalesOrderDetailSet.SalesOrderDetail.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same load wrapper as LoadChildSalesorderdetail, but keeps the key row the caller
    ''' prepared instead of creating a new one.
    ''' </summary>
    Private Sub LoadBySalesOrderDetailID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstraints As Boolean = SalesOrderDetailSet.EnforceConstraints
        SalesOrderDetailSet.SalesOrderDetail.BeginLoadData()
        ScanBySalesOrderDetailID(startRow, maxRows)
        SalesOrderDetailSet.SalesOrderDetail.EndLoadData()
        SalesOrderDetailSet.EnforceConstraints = enforceConstraints
        If SalesOrderDetailSet.SalesOrderDetail.Count > 0 Then
            rowSalesOrderDetail = SalesOrderDetailSet.SalesOrderDetail(SalesOrderDetailSet.SalesOrderDetail.Count - 1)
        End If
    End Sub

    Private Sub LoadBySalesOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstraints As Boolean = SalesOrderDetailSet.EnforceConstraints
        SalesOrderDetailSet.SalesOrderDetail.BeginLoadData()
        ScanBySalesOrderID(startRow, maxRows)
        SalesOrderDetailSet.SalesOrderDetail.EndLoadData()
        SalesOrderDetailSet.EnforceConstraints = enforceConstraints
        If SalesOrderDetailSet.SalesOrderDetail.Count > 0 Then
            rowSalesOrderDetail = SalesOrderDetailSet.SalesOrderDetail(SalesOrderDetailSet.SalesOrderDetail.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Attaches the current row to the table through the typed add method.
    ''' </summary>
    Private Sub AddRowSalesorderdetail()
        SalesOrderDetailSet.SalesOrderDetail.AddSalesOrderDetailRow(rowSalesOrderDetail)
    End Sub


    ''' <summary>
    ''' Event data for SalesOrderDetailUpdating and SalesOrderDetailUpdated: the row being saved and
    ''' the statement kind. Row is the same object the adapter writes from, so changes an Updating
    ''' handler makes to it reach the SQL parameters of an insert or update.
    ''' </summary>
    Public Class SalesOrderDetailEventArgs
        Inherits System.EventArgs
        
        Public Sub New(ByVal row As SalesOrderDetailDataSet.SalesOrderDetailRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

		Private m_statementType As System.Data.StatementType
		Public ReadOnly Property StatementType() As System.Data.StatementType
			Get
                Return m_statementType
            End Get
        End Property

        Private m_dataRow As SalesOrderDetailDataSet.SalesOrderDetailRow        
		Public Property Row() As SalesOrderDetailDataSet.SalesOrderDetailRow
			Get
                Return m_dataRow
            End Get
			Set
				m_dataRow = Value
			End Set
        End Property


     End Class

    ''' <summary>
    ''' Thrown by Fill(dataSet, id) when no row has the requested key. The protected constructor
    ''' taking SerializationInfo is used when the exception is deserialized.
    ''' </summary>
    <Serializable()> _
    Public Class SalesOrderDetailNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub


		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

    End Class

    ''' <summary>
    ''' Thrown before an insert or update when the row's SalesOrderID matches no SalesOrder row.
    ''' </summary>
    <Serializable()> _
    Public Class SalesOrderForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub


		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

    End Class


    ''' <summary>
    ''' Thrown by the concurrency check when another session holds a lock on the row being saved.
    ''' </summary>
    <Serializable()> _
    Public Class SalesOrderDetailDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
            MyBase.New()
        End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub


		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

    End Class

    ''' <summary>
    ''' Thrown when the stored row differs from the values captured at load time, or no longer
    ''' exists.
    ''' </summary>
    <Serializable()> _
    Public Class SalesOrderDetailDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
            MyBase.New()
        End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub


		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

    End Class

    ''' <summary>
    ''' Signature shared by both events; e carries the row and the statement kind.
    ''' </summary>
    Public Delegate Sub SalesOrderDetailUpdateEventHandler(ByVal sender As Object, ByVal e As SalesOrderDetailEventArgs)
   
    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE succeeds, while the transaction is still open and
    ''' before Commit.
    ''' </summary>
    Public Event SalesOrderDetailUpdated As SalesOrderDetailUpdateEventHandler

    Private Sub OnSalesOrderDetailUpdated(ByVal e As SalesOrderDetailEventArgs)
        RaiseEvent SalesOrderDetailUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Raised before each statement runs. An exception thrown from a handler propagates out of
    ''' Update, which rolls back the whole batch.
    ''' </summary>
    Public Event SalesOrderDetailUpdating As SalesOrderDetailUpdateEventHandler

    Private Sub OnSalesOrderDetailUpdating(ByVal e As SalesOrderDetailEventArgs)
        RaiseEvent SalesOrderDetailUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the data store made by InitializeMembers. Callers reach it from Finally blocks, so
    ''' it runs even when a query throws.
    ''' </summary>
    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub

    ''' <summary>
    ''' Resets the shared per-operation state before each call and loads the resource managers used
    ''' for messages.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound2 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Each original-value holder starts as a new, distinct Object rather than Nothing.
        ' ReadRowSalesorderdetail replaces it before any comparison.
        m__ItemNoOriginal = New Object 
			m__ItemDescriptionOriginal = New Object 
			m__ItemQtyOriginal = New Object 
			m__ItemActualQtyOriginal = New Object 
			m__DateStampOriginal = New Object 
			m__ItemTxnIDOriginal = New Object 
			m__ItemInvoicedQtyOriginal = New Object 
			m__SalesOrderIDOriginal = New Object 
			_Condition = False
    IsModified = 0
	m_WhereString = ""

      
        ' When no transaction has been set, the one stored in the thread's named data slot is
        ' used. Once picked up, it stays set for later calls on this instance until it has ended.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub

    ''' <summary>
    ''' Only sets the column list used by the scans. The store and the rest of the state are created
    ''' per operation by InitializeMembers.
    ''' </summary>
    Public Sub New()
        m_SelectString2 = "TM1.[SalesOrderDetailID], TM1.[ItemNo], TM1.[ItemDescription], TM1.[ItemQty], TM1.[ItemActualQty], T2.[SalesOrderNo], TM1.[DateStamp], TM1.[ItemTxnID], TM1.[ItemInvoicedQty], TM1.[SalesOrderID]"
    End Sub

End Class
