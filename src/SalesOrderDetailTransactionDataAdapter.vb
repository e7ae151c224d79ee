' Loads and saves rows of the SalesOrderDetailTransaction SQL Server table through a typed
' dataset, behind the ADO.NET IDataAdapter contract. The fill methods build a SELECT, open a
' reader, and a scan loop copies each reader row into a fresh typed row that is appended to the
' table. Update walks the changed rows and sends each to insert, update or delete inside one
' database transaction. Each call that touches the database starts with InitializeMembers, which
' builds a new DataStore and resets per-row state, and ends with Cleanup, which disposes it.
' Updates and deletes first re-read the stored row under an update lock and compare it with the
' row's original values, and every write raises Updating before its SQL and Updated after.
Imports Deklarit.Data
Imports System.Data.SqlClient

''' <summary>
''' All per-call state (current row, reader, command, mode flags, original values) lives in instance
''' fields that each public call resets, so calls on one instance should not overlap.
''' </summary>
Public Class SalesOrderDetailTransactionDataAdapter
    Implements System.Data.IDataAdapter
    Implements ISalesOrderDetailTransactionDataAdapter

    ''' <summary>
    ''' The dataset being filled or saved; each public call replaces it with the caller's dataset
    ''' after InitializeMembers has set it to an empty one.
    ''' </summary>
    Private SalesOrderDetailTransactionSet As SalesOrderDetailTransactionDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' The row the scan and write steps work on. During loading it is the fresh row receiving the
    ''' next reader record; during Update it is the row being saved, or a clone of its original
    ''' values for deletes.
    ''' </summary>
    Private rowSalesOrderDetailTransaction As SalesOrderDetailTransactionDataSet.SalesOrderDetailTransactionRow
    ''' <summary>
    ''' Built lazily by GetFillParameters; once it exists, the parameterless typed Fill switches
    ''' from loading the whole table to loading the single record whose key is in the first
    ''' parameter's Value.
    ''' </summary>
    Dim fillDataParameters() As System.Data.Common.DbParameter
    ''' <summary>
    ''' Statement type of the current operation, taken from the row state in
    ''' ReadRowSalesorderdetailtransaction; it decides whether the concurrency check runs and is
    ''' passed to the Updating event.
    ''' </summary>
    Dim Gx_mode As System.Data.StatementType
    Dim sMode3 As System.Data.StatementType
    ''' <summary>
    ''' Set to 1 when the last scan step produced a record and 0 otherwise;
    ''' FillBySalesOrderDetailTransactionID reads it to decide found or not found.
    ''' </summary>
    Private RcdFound3 As Short
    ''' <summary>
    ''' Column list shared by every scan query. ScanLoadSalesorderdetailtransaction reads the
    ''' results by ordinal 0 to 8, so the order here must match those reads exactly.
    ''' </summary>
    Private readonly m_SelectString3 As String = "TM1.[SalesOrderDetailTransactionID], TM1.[ForSalesOrderID], TM1.[ForSalesOrderNo], TM1.[ItemBarcode], TM1.[ItemDesc], TM1.[OrderedQty], TM1.[ShipQty], TM1.[TransactionDate], TM1.[InvoicedQty]"

    Public Sub New()
        MyBase.New()
    End Sub
    ' Creates the SalesOrderDetailTransactionDataAdapter object used to retrieve and update data 
    Private Sub InitializeMembers()
        ' Placeholder only; every caller assigns its own dataset to this field right after
        ' InitializeMembers returns.
        SalesOrderDetailTransactionSet = New SalesOrderDetailTransactionDataSet
        ' Runs before the DataStore is built because it may replace the Transaction property from
        ' the thread's named data slot, and GetReadWriteConnection later uses that transaction.
        Initialize()
        ' A new DataStore per call, using the SQL Server handler, the SqlClient provider, the
        ' configured connection string and the same thread slot name Initialize reads the ambient
        ' transaction from.
        dsDefault = New Deklarit.Data.DataStore( _
            New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", _
            Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName _
        )
    End Sub

    ''' <summary>
    ''' Lets a caller enlist this adapter in an existing transaction. When left as Nothing, or when
    ''' its Connection is Nothing, Initialize takes the transaction stored in the thread's named
    ''' data slot instead.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; the adapter maps columns by name in its own code, so assigned values
            ' are not kept.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection on every read, so mappings added to it are not kept between
            ' calls.
            Return New System.Data.Common.DataTableMappingCollection()
        End Get
    End Property

    ''' <summary>
    ''' Does not query the database and ignores schemaType; it returns the tables the dataset
    ''' already has. A dataset with zero tables gives an array declared with upper bound -1, which
    ''' is empty.
    ''' </summary>
    Public Overridable Overloads Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function
    ' Fills the specified DataRecord with the returned values from selecting one record
    Public Overridable Overloads Function Fill(ByVal dataSet As SalesOrderDetailTransactionDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
        ' Reads the key column from the record, converts it to Long and loads that one row,
        ' throwing the not-found exception when no stored row has that key.
        Return Fill(dataSet, CType(dataRecord("SalesOrderDetailTransactionID"), Long))
    End Function
    Public Overridable Overloads Function Fill(ByVal dataSet As SalesOrderDetailTransactionDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("SalesOrderDetailTransactionID"), Long))
    End Function
    ''' <summary>
    ''' Returns 0 whether or not a row was loaded; failure to find the key is reported only by the
    ''' exception.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As SalesOrderDetailTransactionDataSet, ByVal salesOrderDetailTransactionID As Long) As Integer Implements ISalesOrderDetailTransactionDataAdapter.Fill
        If Not FillBySalesOrderDetailTransactionID(dataSet, salesOrderDetailTransactionID) Then
            ' The message is the "inex" resource formatted with the table's display name from the
            ' "Tables" resources, using the invariant culture.
            Throw New SalesOrderDetailTransactionNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("SalesOrderDetailTransaction")))
        End If
        Return 0
    End Function
    ' Fills the specified DataSet with the values returned from the execution of the CommandText
    Public Overridable Overloads Function Fill(ByVal dataSet As SalesOrderDetailTransactionDataSet) As Integer Implements ISalesOrderDetailTransactionDataAdapter.Fill
        ' When GetFillParameters has been called, the first parameter's Value must hold text that
        ' Long.Parse accepts, and only that one record is loaded.
        If (Not fillDataParameters Is Nothing) Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                SalesOrderDetailTransactionSet = dataSet
                ' Start row 0 with max rows -1 builds an unpaged SELECT of every row ordered by
                ' key.
                LoadChildSalesorderdetailtransaction(0, -1)
                ' Marks the loaded rows Unchanged, so a later Update sends none of them back to
                ' the database.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function
    ' Fills the specified DataSet with the values returned from the execution of the CommandText
    Public Overridable Function FillBySalesOrderDetailTransactionID(ByVal dataSet As SalesOrderDetailTransactionDataSet, ByVal salesOrderDetailTransactionID As Long) As Boolean Implements ISalesOrderDetailTransactionDataAdapter.FillBySalesOrderDetailTransactionID
        ' Builds the DataStore before the Try, so Cleanup in the Finally below disposes the one
        ' made here.
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        SalesOrderDetailTransactionSet = dataSet
        ' A detached row carrying only the key; the scan reads the key from it as the query
        ' parameter, then overwrites its columns with the stored values and appends it if a record
        ' comes back.
        rowSalesOrderDetailTransaction = SalesOrderDetailTransactionSet.SalesOrderDetailTransaction.NewSalesOrderDetailTransactionRow
        rowSalesOrderDetailTransaction.SalesOrderDetailTransactionID = salesOrderDetailTransactionID
        Try
            LoadBySalesOrderDetailTransactionID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound3 stays 0 when the reader returned nothing, since
        ' LoadDataSalesorderdetailtransaction only raises it to 1 after adding at least one row.
        If RcdFound3 = 0 Then
            Return False
        End If
        Return True
    End Function
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, ISalesOrderDetailTransactionDataAdapter.Fill
        ' A typed dataset is filled directly. Any other DataSet is filled through a temporary
        ' typed dataset whose tables and rows are then merged into it.
        SalesOrderDetailTransactionSet = TryCast(dataSet, SalesOrderDetailTransactionDataSet)
        If (Not SalesOrderDetailTransactionSet Is Nothing) Then
            Return Fill(SalesOrderDetailTransactionSet)
        Else
            SalesOrderDetailTransactionSet = New SalesOrderDetailTransactionDataSet
            Fill(SalesOrderDetailTransactionSet)
            dataSet.Merge(SalesOrderDetailTransactionSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Paging is positional by key order: startRow 0 and maxRows 10 gives the first ten rows;
    ''' startRow 20 and maxRows 10 gives rows 21 to 30. A negative maxRows returns everything from
    ''' the start and ignores startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As SalesOrderDetailTransactionDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements ISalesOrderDetailTransactionDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        SalesOrderDetailTransactionSet = dataSet
        Try
            LoadChildSalesorderdetailtransaction(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Holds the last count read; Initialize resets it to 0.
    ''' </summary>
    Private recordCount As Integer
    Public Overridable Function GetRecordCount() As Integer Implements ISalesOrderDetailTransactionDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            ' Assigning to the function name sets the return value, so the count is returned after
            ' the Finally disposes the DataStore.
            GetRecordCount = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function
    Private Function GetInternalRecordCount() As Integer
        ' Depends on InitializeMembers having run first, since that is where dsDefault is created.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without waiting on writers, so the count can include rows from transactions
        ' that have not committed yet.
        cmSalesOrderDetailTransactionSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [SalesOrderDetailTransaction] WITH (NOLOCK) ", False)
        SalesOrderDetailTransactionSelect1 = cmSalesOrderDetailTransactionSelect1.FetchData()
        ' Guards against a NULL in the first column and reports 0 in that case.
        If SalesOrderDetailTransactionSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = SalesOrderDetailTransactionSelect1.GetInt32(0)
        End If
        SalesOrderDetailTransactionSelect1.Close()
        Return recordCount
    End Function
    ' Retrieves the parameters needed by the Fill command 
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The parameter is created once and reused, so a value a caller writes into it stays in
        ' place for the next parameterless Fill.
        If fillDataParameters Is Nothing Then
            Dim dbFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As System.Data.Common.DbParameter = dbFactory.CreateParameter
            parameter.ParameterName = "SalesOrderDetailTransactionID"
            ' Int64 matches the Long.Parse that Fill applies to this parameter's value.
            parameter.DbType = DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {parameter}
        End If
        Return fillDataParameters
    End Function

    ' Provides the main functionality for updating the changes made to a data set back into the database table
    Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, ISalesOrderDetailTransactionDataAdapter.Update
        InitializeMembers()
        SalesOrderDetailTransactionSet = dataSet
        ' Must run before BeginTransaction below, since the transaction is opened on this
        ' connection.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' A Nothing dataset disposes the DataStore and raises an ArgumentException with the
        ' "nulldset" message, without opening a transaction.
        If Not (SalesOrderDetailTransactionSet Is Nothing) Then
            Try
                ' All row writes share this one transaction: any exception from a check, an event
                ' handler or a statement rolls back every row written so far and is rethrown to
                ' the caller.
                connDefault.BeginTransaction()
                For Each rowSalesOrderDetailTransaction In SalesOrderDetailTransactionSet.SalesOrderDetailTransaction
                    ' Only rows that IsRowChanged reports as changed are written; the others are
                    ' passed over without any database call.
                    If Deklarit.Data.Helpers.IsRowChanged(rowSalesOrderDetailTransaction) Then
                        ReadRowSalesorderdetailtransaction()
                        ' Added rows are inserted first; otherwise the deleted flag set by
                        ' ReadRowSalesorderdetailtransaction chooses delete; every remaining
                        ' changed row is updated.
                        If (rowSalesOrderDetailTransaction.RowState = DataRowState.Added) Then
                            InsertSalesorderdetailtransaction()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateSalesorderdetailtransaction()
                        End If
                    End If
                Next
                ' Clears row states after all writes succeed, so the same changes are not sent
                ' again by a second Update.
                dataSet.AcceptChanges()
                connDefault.Commit()
            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    Private Sub LoadRowSalesorderdetailtransaction()
        AddRowSalesorderdetailtransaction()
    End Sub
    Private Sub ReadRowSalesorderdetailtransaction()
        ' Sets the mode used by the concurrency check and by the Updating event for this row.
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowSalesOrderDetailTransaction.RowState)
        ' Non-added rows keep the values as loaded in their Original version, which the
        ' concurrency check compares with the database.
        If rowSalesOrderDetailTransaction.RowState <> DataRowState.Added Then
            m__ForSalesOrderIDOriginal = rowSalesOrderDetailTransaction("ForSalesOrderID", DataRowVersion.Original)
            m__ForSalesOrderNoOriginal = rowSalesOrderDetailTransaction("ForSalesOrderNo", DataRowVersion.Original)
            m__ItemBarcodeOriginal = rowSalesOrderDetailTransaction("ItemBarcode", DataRowVersion.Original)
            m__ItemDescOriginal = rowSalesOrderDetailTransaction("ItemDesc", DataRowVersion.Original)
            m__OrderedQtyOriginal = rowSalesOrderDetailTransaction("OrderedQty", DataRowVersion.Original)
            m__ShipQtyOriginal = rowSalesOrderDetailTransaction("ShipQty", DataRowVersion.Original)
            m__TransactionDateOriginal = rowSalesOrderDetailTransaction("TransactionDate", DataRowVersion.Original)
            m__InvoicedQtyOriginal = rowSalesOrderDetailTransaction("InvoicedQty", DataRowVersion.Original)
        Else
            ' An added row has no Original version in ADO.NET, so its current values are stored
            ' instead.
            m__ForSalesOrderIDOriginal = rowSalesOrderDetailTransaction("ForSalesOrderID")
            m__ForSalesOrderNoOriginal = rowSalesOrderDetailTransaction("ForSalesOrderNo")
            m__ItemBarcodeOriginal = rowSalesOrderDetailTransaction("ItemBarcode")
            m__ItemDescOriginal = rowSalesOrderDetailTransaction("ItemDesc")
            m__OrderedQtyOriginal = rowSalesOrderDetailTransaction("OrderedQty")
            m__ShipQtyOriginal = rowSalesOrderDetailTransaction("ShipQty")
            m__TransactionDateOriginal = rowSalesOrderDetailTransaction("TransactionDate")
            m__InvoicedQtyOriginal = rowSalesOrderDetailTransaction("InvoicedQty")
        End If
        ' A deleted row's current values cannot be read in ADO.NET, so deletes work on a clone
        ' built from the row's original values, giving the delete statement and event handlers a
        ' readable key and columns.
        _Gxremove = (rowSalesOrderDetailTransaction.RowState = DataRowState.Deleted)
        If _Gxremove Then _
            rowSalesOrderDetailTransaction = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowSalesOrderDetailTransaction), SalesOrderDetailTransactionDataSet.SalesOrderDetailTransactionRow)
    End Sub
    Private Sub GetByPrimaryKey()
        Dim cmCursor As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [SalesOrderDetailTransactionID], [ForSalesOrderID], [ForSalesOrderNo], [ItemBarcode], [ItemDesc], [OrderedQty], [ShipQty], [TransactionDate], [InvoicedQty] FROM [SalesOrderDetailTransaction] WITH (NOLOCK) WHERE [SalesOrderDetailTransactionID] = @SalesOrderDetailTransactionID ", False)
        If (cmCursor.IDbCommand.Parameters.Count = 0) Then
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDetailTransactionID", DbType.Int64))
        End If
        cmCursor.SetParameter(0, rowSalesOrderDetailTransaction("SalesOrderDetailTransactionID"))
        Dim SalesOrderDetailTransactionCursor As System.Data.IDataReader = cmCursor.FetchData()
        If cmCursor.HasMoreRows Then
            RcdFound3 = 1
            rowSalesOrderDetailTransaction("SalesOrderDetailTransactionID") = dsDefault.Db.GetInt64(SalesOrderDetailTransactionCursor, 0)
            rowSalesOrderDetailTransaction("ForSalesOrderID") = dsDefault.Db.GetInt64(SalesOrderDetailTransactionCursor, 1)
            rowSalesOrderDetailTransaction("ForSalesOrderNo") = dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 2)
            rowSalesOrderDetailTransaction("ItemBarcode") = dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 3)
            rowSalesOrderDetailTransaction("ItemDesc") = dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 4)
            rowSalesOrderDetailTransaction("OrderedQty") = dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 5)
            rowSalesOrderDetailTransaction("ShipQty") = dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 6)
            rowSalesOrderDetailTransaction("TransactionDate") = dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 7)
            rowSalesOrderDetailTransaction("InvoicedQty") = dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 8)
            sMode3 = Gx_mode
            Gx_mode = System.Data.StatementType.Select
            Gx_mode = sMode3
        Else
            RcdFound3 = 0
        End If
        SalesOrderDetailTransactionCursor.Close()
    End Sub

    Private Sub CheckOptimisticConcurrencySalesorderdetailtransaction()
        ' Inserts have no stored row to compare against, so the check only runs for other modes.
        If Not (Gx_mode = System.Data.StatementType.Insert) Then
            ' UPDLOCK holds an update lock on the row for the rest of the transaction, so no other
            ' writer can change it between this comparison and the write that follows.
            Dim cmCursor As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [SalesOrderDetailTransactionID], [ForSalesOrderID], [ForSalesOrderNo], [ItemBarcode], [ItemDesc], [OrderedQty], [ShipQty], [TransactionDate], [InvoicedQty] FROM [SalesOrderDetailTransaction] WITH (UPDLOCK) WHERE [SalesOrderDetailTransactionID] = @SalesOrderDetailTransactionID ", False)
            ' The Count check adds the parameter only when the command comes back without one, so
            ' a command that is reused with its parameters does not get duplicates.
            If (cmCursor.IDbCommand.Parameters.Count = 0) Then
                cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDetailTransactionID", DbType.Int64))
            End If
            cmCursor.SetParameter(0, rowSalesOrderDetailTransaction("SalesOrderDetailTransactionID"))
            Dim SalesOrderDetailTransactionCursor As System.Data.IDataReader = cmCursor.FetchData()
            ' When the command reports the row as locked, the reader is closed before throwing so
            ' the connection can still be rolled back.
            If cmCursor.Locked Then
                SalesOrderDetailTransactionCursor.Close()
                Throw New SalesOrderDetailTransactionDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("SalesOrderDetailTransaction")))
            End If
            ' Two-stage comparison: _Condition becomes True when the row is missing or any of the
            ' first five columns differs from its original value; the second test then requires
            ' _Condition False and the last three columns equal. Any difference in the eight
            ' columns, or a vanished row, ends in DataChangedException.
            _Condition = False
            If Not ( _
            (cmCursor.HasMoreRows) AndAlso _
                m__ForSalesOrderIDOriginal.Equals(dsDefault.Db.GetInt64(SalesOrderDetailTransactionCursor, 1)) AndAlso _
                Deklarit.Utils.StringUtil.ObjectStringEquals(m__ForSalesOrderNoOriginal, dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 2)) AndAlso _
                Deklarit.Utils.StringUtil.ObjectStringEquals(m__ItemBarcodeOriginal, dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 3)) AndAlso _
                Deklarit.Utils.StringUtil.ObjectStringEquals(m__ItemDescOriginal, dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 4)) AndAlso _
                Deklarit.Utils.StringUtil.ObjectStringEquals(m__OrderedQtyOriginal, dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 5)) _
            ) Then
                _Condition = True
            End If
            If Not _Condition AndAlso ( _
                Deklarit.Utils.StringUtil.ObjectStringEquals(m__ShipQtyOriginal, dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 6)) AndAlso _
                Deklarit.Utils.StringUtil.ObjectStringEquals(m__TransactionDateOriginal, dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 7)) AndAlso _
                Deklarit.Utils.StringUtil.ObjectStringEquals(m__InvoicedQtyOriginal, dsDefault.Db.GetString(SalesOrderDetailTransactionCursor, 8)) _
            ) Then
                ' OK
            Else
                SalesOrderDetailTransactionCursor.Close()
                ' The message is the "waschg" resource formatted with the table's display name.
                Throw New SalesOrderDetailTransactionDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("SalesOrderDetailTransaction")))
            End If
            SalesOrderDetailTransactionCursor.Close()
        End If
    End Sub

    Private Sub InsertSalesorderdetailtransaction()
        ' Raises Updating before the statement runs, so a handler that throws stops this insert
        ' and rolls back the whole Update.
        CheckOptimisticConcurrencySalesorderdetailtransaction()
        AfterConfirmSalesorderdetailtransaction() 'After Confirm
        ' The identity column is left out of the column list, and SCOPE_IDENTITY in the same batch
        ' returns the key generated by this insert.
        Dim cmCursor As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("INSERT INTO [SalesOrderDetailTransaction] ([ForSalesOrderID], [ForSalesOrderNo], [ItemBarcode], [ItemDesc], [OrderedQty], [ShipQty], [TransactionDate], [InvoicedQty]) VALUES (@ForSalesOrderID, @ForSalesOrderNo, @ItemBarcode, @ItemDesc, @OrderedQty, @ShipQty, @TransactionDate, @InvoicedQty); SELECT SCOPE_IDENTITY()", False)
        If (cmCursor.IDbCommand.Parameters.Count = 0) Then
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ForSalesOrderID", DbType.Int64))
            ' Text parameters are declared as non-Unicode strings with sizes 50 and 250; the same
            ' sizes appear in the update statement below.
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ForSalesOrderNo", DbType.AnsiString, 50))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemBarcode", DbType.AnsiString, 50))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemDesc", DbType.AnsiString, 250))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderedQty", DbType.AnsiString, 50))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ShipQty", DbType.AnsiString, 50))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TransactionDate", DbType.AnsiString, 50))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InvoicedQty", DbType.AnsiString, 50))
        End If
        cmCursor.ErrorMask = cmCursor.ErrorMask Or Deklarit.Data.ErrorMask.ConstraintViolation
        ' Parameter indexes follow the order the parameters were added above, which is the order
        ' of the VALUES list.
        cmCursor.SetParameter(0, rowSalesOrderDetailTransaction("ForSalesOrderID"))
        cmCursor.SetParameter(1, rowSalesOrderDetailTransaction("ForSalesOrderNo"))
        cmCursor.SetParameter(2, rowSalesOrderDetailTransaction("ItemBarcode"))
        cmCursor.SetParameter(3, rowSalesOrderDetailTransaction("ItemDesc"))
        cmCursor.SetParameter(4, rowSalesOrderDetailTransaction("OrderedQty"))
        cmCursor.SetParameter(5, rowSalesOrderDetailTransaction("ShipQty"))
        cmCursor.SetParameter(6, rowSalesOrderDetailTransaction("TransactionDate"))
        cmCursor.SetParameter(7, rowSalesOrderDetailTransaction("InvoicedQty"))
        ' The reader returns the single-value result of SCOPE_IDENTITY from the batch.
        Dim IdCursor As System.Data.IDataReader = cmCursor.FetchData()
        ' SCOPE_IDENTITY returns a numeric value, so it is read as Decimal and converted; for
        ' example 1042D becomes 1042L and is written into the row's key column, so Updated
        ' handlers and the dataset see the key the database assigned.
        rowSalesOrderDetailTransaction.SalesOrderDetailTransactionID = Convert.ToInt64(IdCursor.GetDecimal(0))
        IdCursor.Close()
        OnSalesOrderDetailTransactionUpdated(New SalesOrderDetailTransactionEventArgs(rowSalesOrderDetailTransaction, System.Data.StatementType.Insert))
        EndLevelSalesorderdetailtransaction()
    End Sub
    Private Sub UpdateSalesorderdetailtransaction()
        CheckOptimisticConcurrencySalesorderdetailtransaction()
        AfterConfirmSalesorderdetailtransaction() 'After Confirm
        ' Every column except the key is overwritten with the row's current values; the row is
        ' found by its key, whose parameter is added last and set at index 8.
        Dim cmCursor As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("UPDATE [SalesOrderDetailTransaction] SET [ForSalesOrderID]=@ForSalesOrderID, [ForSalesOrderNo]=@ForSalesOrderNo, [ItemBarcode]=@ItemBarcode, [ItemDesc]=@ItemDesc, [OrderedQty]=@OrderedQty, [ShipQty]=@ShipQty, [TransactionDate]=@TransactionDate, [InvoicedQty]=@InvoicedQty  WHERE [SalesOrderDetailTransactionID] = @SalesOrderDetailTransactionID", False)
        If (cmCursor.IDbCommand.Parameters.Count = 0) Then
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ForSalesOrderID", DbType.Int64))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ForSalesOrderNo", DbType.AnsiString, 50))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemBarcode", DbType.AnsiString, 50))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemDesc", DbType.AnsiString, 250))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderedQty", DbType.AnsiString, 50))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ShipQty", DbType.AnsiString, 50))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TransactionDate", DbType.AnsiString, 50))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InvoicedQty", DbType.AnsiString, 50))
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDetailTransactionID", DbType.Int64))
        End If
        cmCursor.SetParameter(0, rowSalesOrderDetailTransaction("ForSalesOrderID"))
        cmCursor.SetParameter(1, rowSalesOrderDetailTransaction("ForSalesOrderNo"))
        cmCursor.SetParameter(2, rowSalesOrderDetailTransaction("ItemBarcode"))
        cmCursor.SetParameter(3, rowSalesOrderDetailTransaction("ItemDesc"))
        cmCursor.SetParameter(4, rowSalesOrderDetailTransaction("OrderedQty"))
        cmCursor.SetParameter(5, rowSalesOrderDetailTransaction("ShipQty"))
        cmCursor.SetParameter(6, rowSalesOrderDetailTransaction("TransactionDate"))
        cmCursor.SetParameter(7, rowSalesOrderDetailTransaction("InvoicedQty"))
        cmCursor.SetParameter(8, rowSalesOrderDetailTransaction("SalesOrderDetailTransactionID"))
        cmCursor.ExecuteStmt()
        ' Raised only after ExecuteStmt returns, so handlers see a row the database has already
        ' accepted inside the still-open transaction.
        OnSalesOrderDetailTransactionUpdated(New SalesOrderDetailTransactionEventArgs(rowSalesOrderDetailTransaction, System.Data.StatementType.Update))
        EndLevelSalesorderdetailtransaction()
    End Sub
    Private Sub Delete()
        ' Set explicitly so the concurrency check runs and the Updating event reports Delete for
        ' this row.
        Gx_mode = System.Data.StatementType.Delete
        CheckOptimisticConcurrencySalesorderdetailtransaction()
        AfterConfirmSalesorderdetailtransaction() 'After Confirm
        Dim cmCursor As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [SalesOrderDetailTransaction]  WHERE [SalesOrderDetailTransactionID] = @SalesOrderDetailTransactionID", False)
        If (cmCursor.IDbCommand.Parameters.Count = 0) Then
            cmCursor.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDetailTransactionID", DbType.Int64))
        End If
        cmCursor.ErrorMask = cmCursor.ErrorMask Or Deklarit.Data.ErrorMask.NotFound
        ' The key comes from the clone of the original row made in
        ' ReadRowSalesorderdetailtransaction.
        cmCursor.SetParameter(0, rowSalesOrderDetailTransaction("SalesOrderDetailTransactionID"))
        cmCursor.ExecuteStmt()
        OnSalesOrderDetailTransactionUpdated(New SalesOrderDetailTransactionEventArgs(rowSalesOrderDetailTransaction, System.Data.StatementType.Delete))
        ' Runs after the statement and the Updated event, so handlers still see the row's values.
        rowSalesOrderDetailTransaction.Delete()
        ' Gx_mode is saved and written back around EndLevelSalesorderdetailtransaction, so it ends
        ' this method holding Delete.
        sMode3 = Gx_mode
        Gx_mode = System.Data.StatementType.Delete
        EndLevelSalesorderdetailtransaction()
        Gx_mode = sMode3
    End Sub
    Private Sub EndLevelSalesorderdetailtransaction()
        IsModified = 0
    End Sub

    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' Same three query shapes as ScanStartSalesorderdetailtransaction, filtered to one key;
    ''' FillBySalesOrderDetailTransactionID calls it with 0 and -1, so the unpaged form is used.
    ''' </summary>
    Private Sub ScanBySalesOrderDetailTransactionID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[SalesOrderDetailTransactionID] = @SalesOrderDetailTransactionID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString3 + "  " + "FROM [SalesOrderDetailTransaction] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SalesOrderDetailTransactionID]"
            Else
                ' ROW_NUMBER over the key order gives each row its 1-based position; startRow 20
                ' and maxRows 10 keeps DK_PAGENUM 21 through 30.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString3 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalesOrderDetailTransactionID] ) AS DK_PAGENUM " + "  FROM [SalesOrderDetailTransaction] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString3 + " FROM [SalesOrderDetailTransaction] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SalesOrderDetailTransactionID] "
        End If
        cmSalesOrderDetailTransactionSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmSalesOrderDetailTransactionSelect4.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderDetailTransactionSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDetailTransactionID", DbType.Int64))
        End If
        ' The key is read from the detached row FillBySalesOrderDetailTransactionID prepared
        ' before the scan.
        cmSalesOrderDetailTransactionSelect4.SetParameter(0, rowSalesOrderDetailTransaction("SalesOrderDetailTransactionID"))
        SalesOrderDetailTransactionSelect4 = cmSalesOrderDetailTransactionSelect4.FetchData()
        ' Reset before the first load so a reader with no rows leaves it at 0.
        RcdFound3 = 0
        ' Copies the first record, if any, into the current row and sets RcdFound3; the load loop
        ' depends on this having run first.
        ScanLoadSalesorderdetailtransaction()
        LoadDataSalesorderdetailtransaction(maxRows)
    End Sub
    Private Sub ScanStartSalesorderdetailtransaction(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            ' A startRow of 0 uses TOP instead of the ROW_NUMBER form; a maxRows of 0 here yields
            ' TOP 0, which returns no rows.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString3 + "  " + "FROM [SalesOrderDetailTransaction] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SalesOrderDetailTransactionID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString3 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalesOrderDetailTransactionID] ) AS DK_PAGENUM " + "  FROM [SalesOrderDetailTransaction] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            ' A negative maxRows removes the row limit and returns every row in key order.
            scmdbuf = "SELECT " + m_SelectString3 + " FROM [SalesOrderDetailTransaction] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SalesOrderDetailTransactionID] "
        End If
        cmSalesOrderDetailTransactionSelect4 = connDefault.GetCommand(scmdbuf, False)
        SalesOrderDetailTransactionSelect4 = cmSalesOrderDetailTransactionSelect4.FetchData()
        RcdFound3 = 0
        ScanLoadSalesorderdetailtransaction()
        LoadDataSalesorderdetailtransaction(maxRows)
    End Sub

    Private Sub ScanNextSalesorderdetailtransaction()
        ' Read advances the reader and stores whether a record is there, which
        ' ScanLoadSalesorderdetailtransaction then tests.
        cmSalesOrderDetailTransactionSelect4.HasMoreRows = SalesOrderDetailTransactionSelect4.Read()
        RcdFound3 = 0
        ScanLoadSalesorderdetailtransaction()
    End Sub
    Private Sub ScanLoadSalesorderdetailtransaction()
        ' Sets Select mode for every loaded row, whether or not a record is present.
        Gx_mode = System.Data.StatementType.Select
        ' When the reader is past its last record, the current row is left untouched and RcdFound3
        ' stays 0, which ends the load loop.
        If (cmSalesOrderDetailTransactionSelect4.HasMoreRows) Then
            RcdFound3 = 1
            rowSalesOrderDetailTransaction("SalesOrderDetailTransactionID") = dsDefault.Db.GetInt64(SalesOrderDetailTransactionSelect4, 0)
            rowSalesOrderDetailTransaction("ForSalesOrderID") = dsDefault.Db.GetInt64(SalesOrderDetailTransactionSelect4, 1)
            rowSalesOrderDetailTransaction("ForSalesOrderNo") = dsDefault.Db.GetString(SalesOrderDetailTransactionSelect4, 2)
            rowSalesOrderDetailTransaction("ItemBarcode") = dsDefault.Db.GetString(SalesOrderDetailTransactionSelect4, 3)
            rowSalesOrderDetailTransaction("ItemDesc") = dsDefault.Db.GetString(SalesOrderDetailTransactionSelect4, 4)
            rowSalesOrderDetailTransaction("OrderedQty") = dsDefault.Db.GetString(SalesOrderDetailTransactionSelect4, 5)
            rowSalesOrderDetailTransaction("ShipQty") = dsDefault.Db.GetString(SalesOrderDetailTransactionSelect4, 6)
            rowSalesOrderDetailTransaction("TransactionDate") = dsDefault.Db.GetString(SalesOrderDetailTransactionSelect4, 7)
            rowSalesOrderDetailTransaction("InvoicedQty") = dsDefault.Db.GetString(SalesOrderDetailTransactionSelect4, 8)
        End If
    End Sub
    Private Sub ScanEndSalesorderdetailtransaction()
        SalesOrderDetailTransactionSelect4.Close()
    End Sub

    Private Sub AfterConfirmSalesorderdetailtransaction()
        ' Shared by insert, update and delete, and always runs after the concurrency check, so
        ' handlers see only rows that passed it, with Gx_mode telling which statement comes next.
        OnSalesOrderDetailTransactionUpdating(New SalesOrderDetailTransactionEventArgs(rowSalesOrderDetailTransaction, Gx_mode))
    End Sub
    Private Sub CreateNewRowSalesorderdetailtransaction()
        ' Creates a detached row; it joins the table only when AddRowSalesorderdetailtransaction
        ' runs.
        rowSalesOrderDetailTransaction = SalesOrderDetailTransactionSet.SalesOrderDetailTransaction.NewSalesOrderDetailTransactionRow
    End Sub
    Private m__ForSalesOrderIDOriginal As Object
    Private m__ForSalesOrderNoOriginal As Object
    Private m__ItemBarcodeOriginal As Object
    Private m__ItemDescOriginal As Object
    Private m__OrderedQtyOriginal As Object
    Private m__ShipQtyOriginal As Object
    Private m__TransactionDateOriginal As Object
    Private m__InvoicedQtyOriginal As Object
    Private _Gxremove As Boolean
    Private _Condition As Boolean
    Private IsModified As Short

    Private Sub LoadChildSalesorderdetailtransaction(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The first scanned record is copied into this row.
        CreateNewRowSalesorderdetailtransaction()
        ' EnforceConstraints is saved and written back after loading so the dataset keeps the
        ' setting it had before.
        Dim EnforceSave As Boolean = SalesOrderDetailTransactionSet.EnforceConstraints
        ' BeginLoadData suspends notifications, index maintenance and constraints while many rows
        ' are appended; EndLoadData restores them.
        SalesOrderDetailTransactionSet.SalesOrderDetailTransaction.BeginLoadData()
        ScanStartSalesorderdetailtransaction(startRow, maxRows)
        SalesOrderDetailTransactionSet.SalesOrderDetailTransaction.EndLoadData()
        SalesOrderDetailTransactionSet.EnforceConstraints = EnforceSave
    End Sub

    ''' <summary>
    ''' The reader is already on its first row when this runs. Each pass adds the filled row, starts
    ''' a fresh one and advances the reader. It stops when rows run out or counter reaches maxRows.
    ''' With maxRows -1 the count never matches, so all rows are read.
    ''' </summary>
    Private Sub LoadDataSalesorderdetailtransaction(ByVal maxRows As Integer)
        Dim counter As Integer = 0
        If RcdFound3 <> 0 Then
            ' Copies the reader's current record again into the current row; the reader has not
            ' moved since the scan method's first load, so the values are the same.
            ScanLoadSalesorderdetailtransaction()
            While (RcdFound3 <> 0 AndAlso counter <> maxRows)
                counter = (counter + 1)
                LoadRowSalesorderdetailtransaction()
                ' The row just added now belongs to the table, so a new detached row is needed for
                ' the next record; after the last record this row is left unused.
                CreateNewRowSalesorderdetailtransaction()
                ScanNextSalesorderdetailtransaction()
            End While
        End If
        If counter > 0 Then
            RcdFound3 = 1
        End If
        ' Closes the reader on every path, including when no record was found.
        ScanEndSalesorderdetailtransaction()
        ' Leaves the current row pointing at the last row in the table, which is the row just
        ' loaded in the single-key case.
        If SalesOrderDetailTransactionSet.SalesOrderDetailTransaction.Count > 0 Then
            rowSalesOrderDetailTransaction = SalesOrderDetailTransactionSet.SalesOrderDetailTransaction(SalesOrderDetailTransactionSet.SalesOrderDetailTransaction.Count - 1)
        End If
    End Sub
    Private Sub LoadBySalesOrderDetailTransactionID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim EnforceSave As Boolean = SalesOrderDetailTransactionSet.EnforceConstraints
        SalesOrderDetailTransactionSet.SalesOrderDetailTransaction.BeginLoadData()
        ScanBySalesOrderDetailTransactionID(startRow, maxRows)
        SalesOrderDetailTransactionSet.SalesOrderDetailTransaction.EndLoadData()
        SalesOrderDetailTransactionSet.EnforceConstraints = EnforceSave
        If SalesOrderDetailTransactionSet.SalesOrderDetailTransaction.Count > 0 Then
            rowSalesOrderDetailTransaction = SalesOrderDetailTransactionSet.SalesOrderDetailTransaction(SalesOrderDetailTransactionSet.SalesOrderDetailTransaction.Count - 1)
        End If
    End Sub
    Private Sub AddRowSalesorderdetailtransaction()
        ' Appends the current detached row; the typed table method adds it with state Added, which
        ' the following AcceptChanges in the fill methods sets to Unchanged.
        SalesOrderDetailTransactionSet.SalesOrderDetailTransaction.AddSalesOrderDetailTransactionRow(rowSalesOrderDetailTransaction)
    End Sub


    ' Raised after a row of the SalesOrderDetailTransaction table has been written to the database. 
    Public Event SalesOrderDetailTransactionUpdated As SalesOrderDetailTransactionUpdateEventHandler
    Private Sub OnSalesOrderDetailTransactionUpdated(ByVal e As SalesOrderDetailTransactionEventArgs)
        ' The VB-generated backing field is Nothing when no handler is attached, so the event is
        ' raised only when someone listens.
        If (Not (SalesOrderDetailTransactionUpdatedEvent) Is Nothing) Then
            RaiseEvent SalesOrderDetailTransactionUpdated(Me, e)
        End If
    End Sub
    ' Raised before a row of the SalesOrderDetailTransaction table is written to the database. 
    Public Event SalesOrderDetailTransactionUpdating As SalesOrderDetailTransactionUpdateEventHandler
    Private Sub OnSalesOrderDetailTransactionUpdating(ByVal e As SalesOrderDetailTransactionEventArgs)
        If (Not (SalesOrderDetailTransactionUpdatingEvent) Is Nothing) Then
            RaiseEvent SalesOrderDetailTransactionUpdating(Me, e)
        End If
    End Sub
    ' Provides data for the SalesOrderDetailTransaction table events. 
    Public Class SalesOrderDetailTransactionEventArgs
        Inherits System.EventArgs
        Public Sub New(ByVal row As SalesOrderDetailTransactionDataSet.SalesOrderDetailTransactionRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub
        ''' <summary>
        ''' Insert, Update or Delete for writes, matching the statement that runs or has just run.
        ''' </summary>
        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property
        Public Property Row() As SalesOrderDetailTransactionDataSet.SalesOrderDetailTransactionRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal value As SalesOrderDetailTransactionDataSet.SalesOrderDetailTransactionRow)
                m_dataRow = value
            End Set
        End Property
        Private m_statementType As System.Data.StatementType
        Private m_dataRow As SalesOrderDetailTransactionDataSet.SalesOrderDetailTransactionRow
    End Class
    Public Delegate Sub SalesOrderDetailTransactionUpdateEventHandler(ByVal sender As Object, ByVal e As SalesOrderDetailTransactionEventArgs)

    Protected Sub Cleanup()
        ' Disposes the per-call DataStore; the next call creates a new one in InitializeMembers,
        ' so dsDefault is not usable between calls.
        dsDefault.Dispose()
    End Sub

    ' Defines Data Store object for the Data Adapter
    Dim dsDefault As Deklarit.Data.DataStore
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Private Sub Initialize()
        ' Messages come from the shared resource manager, while table display names come from the
        ' "Tables" resources of the executing assembly.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound3 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Each original-value field starts as a plain new Object, which matches no value read from
        ' the database until ReadRowSalesorderdetailtransaction fills it.
        m__ForSalesOrderIDOriginal = New Object
        m__ForSalesOrderNoOriginal = New Object
        m__ItemBarcodeOriginal = New Object
        m__ItemDescOriginal = New Object
        m__OrderedQtyOriginal = New Object
        m__ShipQtyOriginal = New Object
        m__TransactionDateOriginal = New Object
        m__InvoicedQtyOriginal = New Object
        _Condition = False
        IsModified = 0
        m_WhereString = ""
        ' In ADO.NET a transaction's Connection becomes Nothing once it has been committed or
        ' rolled back, so a finished transaction is replaced by the one held in the thread's named
        ' data slot.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub

    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader for the record count query.
    ''' </summary>
    Private cmSalesOrderDetailTransactionSelect1 As ReadWriteCommand
    Private SalesOrderDetailTransactionSelect1 As System.Data.IDataReader
    ''' <summary>
    ''' Command and reader shared by all scan methods; the scan start method opens the reader and
    ''' ScanEndSalesorderdetailtransaction closes it.
    ''' </summary>
    Private cmSalesOrderDetailTransactionSelect4 As ReadWriteCommand
    Private SalesOrderDetailTransactionSelect4 As System.Data.IDataReader

#Region "Database Error Exceptions"

    ''' <summary>
    ''' Thrown by Fill when no stored row has the requested key.
    ''' </summary>
    <Serializable()> _
    Public Class SalesOrderDetailTransactionNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' The protected serialization constructor lets the exception be rebuilt when it is
        ''' deserialized.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by the concurrency check when the command reports the stored row as locked.
    ''' </summary>
    <Serializable()> _
    Public Class SalesOrderDetailTransactionDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
            MyBase.New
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
    ''' Thrown by the concurrency check when the stored row is missing or any column differs from
    ''' the row's original value.
    ''' </summary>
    <Serializable()> _
    Public Class SalesOrderDetailTransactionDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
            MyBase.New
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
#End Region
End Class
