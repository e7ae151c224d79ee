' Reads, pages, counts and saves rows of the SalesOrder table in SQL Server for a typed
' SalesOrderDataSet, and also serves callers through the untyped IDataAdapter interface. Each
' public operation builds a fresh DataStore and connection in InitializeMembers, works through the
' shared field rowSalesOrder and the reader fields, and disposes the store in Cleanup. Loading
' opens a reader in a Scan method, then copies each reader row into rowSalesOrder and adds it to
' the table. Update walks the changed rows inside one transaction. For each row it snapshots the
' original values, checks them against a locked copy of the database row, runs the INSERT, UPDATE
' or DELETE, and raises SalesOrderUpdating before and SalesOrderUpdated after the statement.
Imports System.Resources
Imports System.Reflection
Imports System.Threading
Imports System.Globalization
Imports System.Runtime.CompilerServices

Imports Deklarit.Data
Imports Deklarit.Utils
Imports DeklaritString = Deklarit.Utils.StringUtil


''' <summary>
''' Per-call state (working row, reader, mode, original snapshots) lives in instance fields that
''' every public method overwrites, so calls made at the same time on one instance share that state.
''' </summary>
Public Class SalesOrderDataAdapter
    Implements System.Data.IDataAdapter, ISalesOrderDataAdapter
    ''' <summary>
    ''' Points at the caller's dataset during a call, so rows added by the load methods land
    ''' directly in the caller's SalesOrder table.
    ''' </summary>
    Private SalesOrderSet As SalesOrderDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' Working row shared by the scan, load and save methods: the scan methods fill it from the
    ''' reader, AddRowSalesorder adds it, and Update walks the table through it.
    ''' </summary>
    Private rowSalesOrder As SalesOrderDataSet.SalesOrderRow
    ''' <summary>
    ''' Stays Nothing until GetFillParameters runs; once set, Fill(SalesOrderDataSet) loads the
    ''' single row whose key is in its first parameter instead of loading every row.
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()
    ''' <summary>
    ''' Column order here fixes the reader indexes 0 to 10 that ScanLoadSalesorder reads, and the
    ''' paging queries append a ROW_NUMBER column after it, so reordering these columns means
    ''' changing those indexes too.
    ''' </summary>
    Private ReadOnly m_SelectString1 As String = "TM1.[SalesOrderID], TM1.[SalesOrderNo], TM1.[SalesOrderCustomerFullName], TM1.[SalesOrderDueDate], TM1.[SalesOrderShipDate], TM1.[SalesOrderSubTotal], TM1.[SalesOrderModifiedDate], TM1.[SalesOrderCreatedDate], TM1.[SalesOrderTotalAmount], TM1.[SalesOrderTxnID], TM1.[SalesOrderIsOpen]"
    ''' <summary>
    ''' Set to 1 when the current reader row was loaded and 0 when the reader is exhausted; after
    ''' LoadDataSalesorder it is 1 if at least one row was added.
    ''' </summary>
    Private RcdFound1 As Short
    Private IsModified As Short
    Private m_WhereString As String
    Private _Gxremove As Boolean
    Private _Condition As Boolean
    Private connDefault As ReadWriteConnection
    Private cmSalesOrderSelect1 As ReadWriteCommand
    Private SalesOrderSelect1 As IDataReader
    ''' <summary>
    ''' Statement type of the row being processed; CheckOptimisticConcurrencySalesorder does nothing
    ''' when it is Insert, and AfterConfirmSalesorder passes it to the SalesOrderUpdating event.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode1 As StatementType
    ''' <summary>
    ''' Before-edit values of the row being saved, captured by ReadRowSalesorder and compared column
    ''' by column with the locked database row in the concurrency check.
    ''' </summary>
    Private m__SalesOrderNoOriginal As Object
    Private m__SalesOrderCustomerFullNameOriginal As Object
    Private m__SalesOrderDueDateOriginal As Object
    Private m__SalesOrderShipDateOriginal As Object
    Private m__SalesOrderSubTotalOriginal As Object
    Private m__SalesOrderModifiedDateOriginal As Object
    Private m__SalesOrderCreatedDateOriginal As Object
    Private m__SalesOrderTotalAmountOriginal As Object
    Private m__SalesOrderTxnIDOriginal As Object
    Private m__SalesOrderIsOpenOriginal As Object

    Public Sub New()
    End Sub

#Region " Initialization code "
    ''' <summary>
    ''' Every public operation calls this first and Cleanup last. Initialize runs before the
    ''' DataStore is built, so the Transaction property is already resolved from the thread slot
    ''' when the connection is requested.
    ''' </summary>
    Private Sub InitializeMembers()
        SalesOrderSet = New SalesOrderDataSet
        Initialize()
        ' A new DataStore is created on each call; Cleanup disposes it, so no store or connection
        ' is kept between operations.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
#End Region

#Region " IDataAdapter members "

#Region " IDbTransaction "
    ''' <summary>
    ''' An explicitly set transaction is passed to GetReadWriteConnection, so every statement of a
    ''' Fill or Update call joins it.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property
#End Region

#Region " IDataAdapter "
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The setter ignores its value, so the mapping action is always reported as
            ' Passthrough.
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

    ''' <summary>
    ''' A new, empty collection is returned on every call, so nothing added to it is kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New System.Data.Common.DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the tables already in the dataset without adding schema. With 0 tables the array
        ' bound is -1, which gives an empty array.
        Dim dataTables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function
#End Region 'IDataAdapter
#End Region 'IDataAdapter members

#Region " Fill typed member "
    Public Overridable Function Fill(ByVal dataSet As SalesOrderDataSet, ByVal dataRecord As IDataRecord) As Integer
        ' The SalesOrderID column is converted to Long and the record is loaded through the key
        ' overload, which throws when no row matches.
        Return Me.Fill(dataSet, CType(dataRecord.Item("SalesOrderID"), Long))
    End Function

    Public Overridable Function Fill(ByVal dataSet As SalesOrderDataSet, ByVal dataRecord As DataRow) As Integer
        Return Me.Fill(dataSet, CType(dataRecord.Item("SalesOrderID"), Long))
    End Function

    Public Overridable Function Fill(ByVal dataSet As SalesOrderDataSet, ByVal salesOrderID As Long) As Integer Implements ISalesOrderDataAdapter.Fill
        ' FillBySalesOrderID returns False when no row matched; the message is built from the
        ' invariant-culture "inex" format and the table name held in the Tables resources.
        If Not FillBySalesOrderID(dataSet, salesOrderID) Then
            Throw New SalesOrderNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("SalesOrder")))
        End If
    End Function

    '* Fill SalesorderSet
    Public Overridable Function Fill(ByVal dataSet As SalesOrderDataSet) As Integer Implements ISalesOrderDataAdapter.Fill
        ' Value is turned into text and parsed back, so a parameter value of 42 becomes "42" and
        ' then key 42.
        If fillDataParameters IsNot Nothing Then
            'Filling via Retrieve
            Me.Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            'Standard filling.
            Try
                InitializeMembers()

                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                SalesOrderSet = dataSet
                ' A maxRows value of -1 selects every row with no TOP and no paging, and the load
                ' loop never reaches that count.
                LoadChildSalesorder(0, -1)
                ' Marks the loaded rows Unchanged, so a later Update on the same dataset does not
                ' write them back.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
    End Function

    '* Retrieve records in p_rowCollection
    Public Overridable Function FillBySalesOrderID(ByVal dataSet As SalesOrderDataSet, ByVal salesOrderID As Long) As Boolean Implements ISalesOrderDataAdapter.FillBySalesOrderID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        '* Add new rows
        SalesOrderSet = dataSet
        ' The new row is detached. Only its key is set here, and ScanBySalesOrderID reads that key
        ' as the query parameter, so this assignment has to come before LoadBySalesOrderID.
        rowSalesOrder = SalesOrderSet.SalesOrder.NewSalesOrderRow
        '* Set key attributes
        rowSalesOrder.SalesOrderID = salesOrderID
        Try
            LoadBySalesOrderID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' Example: for an unknown key the reader is empty, nRows stays 0 and RcdFound1 stays 0, so
        ' the method returns False; for a matching key one row is added and RcdFound1 ends at 1.
        If RcdFound1 = 0 Then
            Return False
        End If
        Return True
    End Function
#End Region 'Fill

#Region " IDataAdapter.Fill "
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, ISalesOrderDataAdapter.Fill
        ' A typed dataset is filled in place. Any other DataSet gets a temporary typed set that is
        ' filled and then merged into the caller's dataset.
        SalesOrderSet = TryCast(dataSet, SalesOrderDataSet)
        If SalesOrderSet IsNot Nothing Then
            'Retrieving current transaction (if using).
            Return Me.Fill(SalesOrderSet)
        Else
            SalesOrderSet = New SalesOrderDataSet
            Me.Fill(SalesOrderSet)
            'Add data to the in-params dataset
            dataSet.Merge(SalesOrderSet)
        End If
    End Function
#End Region

#Region " Fill by page "
    '* Retrieve a range of records
    Public Overridable Function FillPage(ByVal dataSet As SalesOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements ISalesOrderDataAdapter.FillPage
        ' Example: startRow 20 with maxRows 10 builds a ROW_NUMBER query for rows 21 to 30 in
        ' SalesOrderID order, while startRow 0 with maxRows 10 uses SELECT TOP 10.
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        SalesOrderSet = dataSet
        Try
            LoadChildSalesorder(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
    End Function

#End Region

#Region " GetRecordCount "
    ''' <summary>
    ''' The DataStore is built and disposed around the count, so each call opens its own connection
    ''' or joins the thread's transaction.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements ISalesOrderDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Reads column 0 right after FetchData without calling Read, relying on FetchData to leave the
    ''' reader on the single COUNT row.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        '* Select statement
        cmSalesOrderSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [SalesOrder] WITH (NOLOCK) ", False)

        SalesOrderSelect1 = cmSalesOrderSelect1.FetchData

        ' A NULL count is reported as 0.
        If SalesOrderSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = SalesOrderSelect1.GetInt32(0)
        End If
        SalesOrderSelect1.Close()
        Return recordCount
    End Function
#End Region

#Region " GetFillParameters "
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            ' Built once and cached. Callers set Value on the returned parameter, and that same
            ' array object is later read by Fill(SalesOrderDataSet).
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            'SalesOrderID
            Dim sparamSalesOrderID As System.Data.Common.DbParameter = factory.CreateParameter
            sparamSalesOrderID.ParameterName = "SalesOrderID"
            sparamSalesOrderID.DbType = System.Data.DbType.Int64

            fillDataParameters = New System.Data.Common.DbParameter() {sparamSalesOrderID}
        End If

        Return fillDataParameters
    End Function
#End Region

#Region " Update "
    '* Save SalesorderSet and its children
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, ISalesOrderDataAdapter.Update
        InitializeMembers()
        ' CType throws InvalidCastException for a dataset of another type, while Nothing passes
        ' through and reaches the ArgumentException branch below.
        SalesOrderSet = CType(dataSet, SalesOrderDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not SalesOrderSet Is Nothing Then
            Try
                ' All inserts, updates and deletes of this call share one transaction, so a
                ' failure on any row undoes the earlier rows.
                connDefault.BeginTransaction() '* BEGIN ROOT BLOCK

                ' The loop assigns each row to the rowSalesOrder field itself, because the save
                ' methods read the current row from that field rather than taking it as an
                ' argument.
                For Each rowSalesOrder In SalesOrderSet.SalesOrder
                    If Helpers.IsRowChanged(Me.rowSalesOrder) Then
                        ReadRowSalesorder()
                        ' Added rows are inserted. Deleted rows, which ReadRowSalesorder reports
                        ' through _Gxremove, are deleted. Every other changed row is updated.
                        If Me.rowSalesOrder.RowState = DataRowState.Added Then
                            '* Process INSERT record
                            InsertSalesorder()
                        ElseIf _Gxremove Then 'Record marked for deletion
                            Delete()
                        Else
                            UpdateSalesorder()
                        End If
                    End If
                Next
                ' Changes are accepted before the commit, so the dataset rows become Unchanged and
                ' lose their Original versions as soon as every statement has succeeded.
                dataSet.AcceptChanges()
                connDefault.Commit() '* END ROOT BLOCK
            Catch e As System.Exception
                ' Any failure, including a concurrency or lock exception or an exception thrown by
                ' an event handler, rolls back the whole transaction and is rethrown to the
                ' caller.
                connDefault.Rollback()
                Throw e
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If
    End Function
#End Region 'Update

#Region " Create select/insert/update/delete commands "
    Private Sub LoadRowSalesorder()
        AddRowSalesorder()
    End Sub

    Private Sub ReadRowSalesorder()
        ' The statement type follows the row state and is later handed to the concurrency check
        ' and the Updating event.
        Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowSalesOrder.RowState)
        ' An Added row has no Original version in ADO.NET, so the else branch snapshots its
        ' current values instead.
        If Not Me.rowSalesOrder.RowState = DataRowState.Added Then

            m__SalesOrderNoOriginal = Me.rowSalesOrder("SalesOrderNo", DataRowVersion.Original)

            m__SalesOrderCustomerFullNameOriginal = Me.rowSalesOrder("SalesOrderCustomerFullName", DataRowVersion.Original)

            m__SalesOrderDueDateOriginal = Me.rowSalesOrder("SalesOrderDueDate", DataRowVersion.Original)

            m__SalesOrderShipDateOriginal = Me.rowSalesOrder("SalesOrderShipDate", DataRowVersion.Original)

            m__SalesOrderSubTotalOriginal = Me.rowSalesOrder("SalesOrderSubTotal", DataRowVersion.Original)

            m__SalesOrderModifiedDateOriginal = Me.rowSalesOrder("SalesOrderModifiedDate", DataRowVersion.Original)

            m__SalesOrderCreatedDateOriginal = Me.rowSalesOrder("SalesOrderCreatedDate", DataRowVersion.Original)

            m__SalesOrderTotalAmountOriginal = Me.rowSalesOrder("SalesOrderTotalAmount", DataRowVersion.Original)

            m__SalesOrderTxnIDOriginal = Me.rowSalesOrder("SalesOrderTxnID", DataRowVersion.Original)

            m__SalesOrderIsOpenOriginal = Me.rowSalesOrder("SalesOrderIsOpen", DataRowVersion.Original)

        Else
            m__SalesOrderNoOriginal = Me.rowSalesOrder("SalesOrderNo")

            m__SalesOrderCustomerFullNameOriginal = Me.rowSalesOrder("SalesOrderCustomerFullName")

            m__SalesOrderDueDateOriginal = Me.rowSalesOrder("SalesOrderDueDate")

            m__SalesOrderShipDateOriginal = Me.rowSalesOrder("SalesOrderShipDate")

            m__SalesOrderSubTotalOriginal = Me.rowSalesOrder("SalesOrderSubTotal")

            m__SalesOrderModifiedDateOriginal = Me.rowSalesOrder("SalesOrderModifiedDate")

            m__SalesOrderCreatedDateOriginal = Me.rowSalesOrder("SalesOrderCreatedDate")

            m__SalesOrderTotalAmountOriginal = Me.rowSalesOrder("SalesOrderTotalAmount")

            m__SalesOrderTxnIDOriginal = Me.rowSalesOrder("SalesOrderTxnID")

            m__SalesOrderIsOpenOriginal = Me.rowSalesOrder("SalesOrderIsOpen")

        End If
        ' Columns of a Deleted row cannot be read through its current version, so a clone holding
        ' the original values replaces the working row for the delete path.
        _Gxremove = (Me.rowSalesOrder.RowState = DataRowState.Deleted)
        If _Gxremove Then
            Me.rowSalesOrder = CType(DataSetUtil.CloneOriginalDataRow(Me.rowSalesOrder), SalesOrderDataSet.SalesOrderRow)
        End If

    End Sub

    ''' <summary>
    ''' Loads one row by key into rowSalesOrder and sets RcdFound1 to 1 when found or 0 when not
    ''' found.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        '* Select for get
        Dim rcmdSalesorder As ReadWriteCommand = connDefault.GetCommand("SELECT [SalesOrderID], [SalesOrderNo], [SalesOrderCustomerFullName], [SalesOrderDueDate], [SalesOrderShipDate], [SalesOrderSubTotal], [SalesOrderModifiedDate], [SalesOrderCreatedDate], [SalesOrderTotalAmount], [SalesOrderTxnID], [SalesOrderIsOpen] FROM [SalesOrder] WITH (NOLOCK) WHERE [SalesOrderID] = @SalesOrderID ", False)
        Dim SalesOrderSelect As IDataReader
        ' Parameters are added only when the command has none, so a command object that already
        ' carries them is reused as is; SetParameter then fills the parameters by position.
        If rcmdSalesorder.IDbCommand.Parameters.Count = 0 Then
            rcmdSalesorder.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
        End If
        rcmdSalesorder.SetParameter(0, Me.rowSalesOrder("SalesOrderID"))
        SalesOrderSelect = rcmdSalesorder.FetchData
        If rcmdSalesorder.HasMoreRows Then
            RcdFound1 = 1
            Me.rowSalesOrder("SalesOrderID") = dsDefault.Db.GetInt64(SalesOrderSelect, 0)

            Me.rowSalesOrder("SalesOrderNo") = dsDefault.Db.GetString(SalesOrderSelect, 1)

            Me.rowSalesOrder("SalesOrderCustomerFullName") = dsDefault.Db.GetString(SalesOrderSelect, 2)

            Me.rowSalesOrder("SalesOrderDueDate") = dsDefault.Db.GetString(SalesOrderSelect, 3)

            Me.rowSalesOrder("SalesOrderShipDate") = dsDefault.Db.GetString(SalesOrderSelect, 4)

            Me.rowSalesOrder("SalesOrderSubTotal") = dsDefault.Db.GetString(SalesOrderSelect, 5)

            Me.rowSalesOrder("SalesOrderModifiedDate") = dsDefault.Db.GetString(SalesOrderSelect, 6)

            Me.rowSalesOrder("SalesOrderCreatedDate") = dsDefault.Db.GetString(SalesOrderSelect, 7)

            Me.rowSalesOrder("SalesOrderTotalAmount") = dsDefault.Db.GetString(SalesOrderSelect, 8)

            Me.rowSalesOrder("SalesOrderTxnID") = dsDefault.Db.GetString(SalesOrderSelect, 9)

            Me.rowSalesOrder("SalesOrderIsOpen") = dsDefault.Db.GetBoolean(SalesOrderSelect, 10)

            sMode1 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode1
        Else
            RcdFound1 = 0
        End If
        SalesOrderSelect.Close()
    End Sub

    Private Sub CheckOptimisticConcurrencySalesorder()
        Dim scmdCheck As ReadWriteCommand
        Dim SalesOrderSelect As IDataReader
        ' Inserts have no database row to compare with, so the check only runs for updates and
        ' deletes.
        If Gx_mode <> StatementType.Insert Then
            '* Select for lock CONCURRENCY_VALUE
            scmdCheck = connDefault.GetCommand("SELECT [SalesOrderID], [SalesOrderNo], [SalesOrderCustomerFullName], [SalesOrderDueDate], [SalesOrderShipDate], [SalesOrderSubTotal], [SalesOrderModifiedDate], [SalesOrderCreatedDate], [SalesOrderTotalAmount], [SalesOrderTxnID], [SalesOrderIsOpen] FROM [SalesOrder] WITH (UPDLOCK) WHERE [SalesOrderID] = @SalesOrderID ", False)

            If scmdCheck.IDbCommand.Parameters.Count = 0 Then
                scmdCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
            End If
            scmdCheck.SetParameter(0, Me.rowSalesOrder("SalesOrderID"))
            SalesOrderSelect = scmdCheck.FetchData
            ' UPDLOCK keeps the row locked until the surrounding transaction ends; when the
            ' command reports a lock, the reader is closed before the locked exception is thrown.
            If scmdCheck.Locked Then
                SalesOrderSelect.Close()
                Throw New SalesOrderDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("SalesOrder")))
            End If

            _Condition = False
            ' HasMoreRows is tested first so that, for a row no longer in the table, the OrElse
            ' short-circuit skips reading columns from an empty reader and _Condition becomes
            ' True.
            If Not scmdCheck.HasMoreRows OrElse _
               Not DeklaritString.ObjectStringEquals(m__SalesOrderNoOriginal, dsDefault.Db.GetString(SalesOrderSelect, 1)) OrElse _
               Not DeklaritString.ObjectStringEquals(m__SalesOrderCustomerFullNameOriginal, dsDefault.Db.GetString(SalesOrderSelect, 2)) OrElse _
               Not DeklaritString.ObjectStringEquals(m__SalesOrderDueDateOriginal, dsDefault.Db.GetString(SalesOrderSelect, 3)) OrElse _
               Not DeklaritString.ObjectStringEquals(m__SalesOrderShipDateOriginal, dsDefault.Db.GetString(SalesOrderSelect, 4)) OrElse _
               Not DeklaritString.ObjectStringEquals(m__SalesOrderSubTotalOriginal, dsDefault.Db.GetString(SalesOrderSelect, 5)) Then
                _Condition = True
            End If
            '* Optimistic concurrency control (DataTimeStamp)
            If _Condition OrElse _
               Not DeklaritString.ObjectStringEquals(m__SalesOrderModifiedDateOriginal, dsDefault.Db.GetString(SalesOrderSelect, 6)) OrElse _
               Not DeklaritString.ObjectStringEquals(m__SalesOrderCreatedDateOriginal, dsDefault.Db.GetString(SalesOrderSelect, 7)) OrElse _
               Not DeklaritString.ObjectStringEquals(m__SalesOrderTotalAmountOriginal, dsDefault.Db.GetString(SalesOrderSelect, 8)) OrElse _
               Not DeklaritString.ObjectStringEquals(m__SalesOrderTxnIDOriginal, dsDefault.Db.GetString(SalesOrderSelect, 9)) OrElse _
               (Not m__SalesOrderIsOpenOriginal.Equals(dsDefault.Db.GetBoolean(SalesOrderSelect, 10))) Then
                ' Reached when the row has vanished or any of the eleven columns differs from the
                ' snapshot taken by ReadRowSalesorder; the reader is closed before the change
                ' exception is thrown.
                SalesOrderSelect.Close()
                Throw New SalesOrderDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("SalesOrder")))
            End If

            SalesOrderSelect.Close()
        End If
    End Sub

    Private Sub InsertSalesorder()
        ' For an Added row the mode is expected to be Insert, so this check returns at once and
        ' the Updating event is raised next, before the INSERT runs.
        CheckOptimisticConcurrencySalesorder()

        AfterConfirmSalesorder()
        '* Insert record
        Dim cmdSalesorderIns As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [SalesOrder] ([SalesOrderNo], [SalesOrderCustomerFullName], [SalesOrderDueDate], [SalesOrderShipDate], [SalesOrderSubTotal], [SalesOrderModifiedDate], [SalesOrderCreatedDate], [SalesOrderTotalAmount], [SalesOrderTxnID], [SalesOrderIsOpen]) VALUES (@SalesOrderNo, @SalesOrderCustomerFullName, @SalesOrderDueDate, @SalesOrderShipDate, @SalesOrderSubTotal, @SalesOrderModifiedDate, @SalesOrderCreatedDate, @SalesOrderTotalAmount, @SalesOrderTxnID, @SalesOrderIsOpen); SELECT SCOPE_IDENTITY()", False)
        ' The order of these Add calls must match the indexes 0 to 9 used by SetParameter below;
        ' the lengths give the ANSI text size of each parameter.
        If cmdSalesorderIns.IDbCommand.Parameters.Count = 0 Then
            cmdSalesorderIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderNo", DbType.AnsiString, 50))
            cmdSalesorderIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderCustomerFullName", DbType.AnsiString, 250))
            cmdSalesorderIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDueDate", DbType.AnsiString, 500))
            cmdSalesorderIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderShipDate", DbType.AnsiString, 500))
            cmdSalesorderIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderSubTotal", DbType.AnsiString, 50))
            cmdSalesorderIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderModifiedDate", DbType.AnsiString, 500))
            cmdSalesorderIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderCreatedDate", DbType.AnsiString, 500))
            cmdSalesorderIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderTotalAmount", DbType.AnsiString, 50))
            cmdSalesorderIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderTxnID", DbType.AnsiString, 50))
            cmdSalesorderIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderIsOpen", DbType.Boolean))
        End If
        ' Adds the UniqueKey flag to the command's error mask before the statement runs.
        cmdSalesorderIns.ErrorMask = cmdSalesorderIns.ErrorMask Or ErrorMask.UniqueKey
        cmdSalesorderIns.SetParameter(0, Me.rowSalesOrder("SalesOrderNo"))
        cmdSalesorderIns.SetParameter(1, Me.rowSalesOrder("SalesOrderCustomerFullName"))
        cmdSalesorderIns.SetParameter(2, Me.rowSalesOrder("SalesOrderDueDate"))
        cmdSalesorderIns.SetParameter(3, Me.rowSalesOrder("SalesOrderShipDate"))
        cmdSalesorderIns.SetParameter(4, Me.rowSalesOrder("SalesOrderSubTotal"))
        cmdSalesorderIns.SetParameter(5, Me.rowSalesOrder("SalesOrderModifiedDate"))
        cmdSalesorderIns.SetParameter(6, Me.rowSalesOrder("SalesOrderCreatedDate"))
        cmdSalesorderIns.SetParameter(7, Me.rowSalesOrder("SalesOrderTotalAmount"))
        cmdSalesorderIns.SetParameter(8, Me.rowSalesOrder("SalesOrderTxnID"))
        cmdSalesorderIns.SetParameter(9, Me.rowSalesOrder("SalesOrderIsOpen"))
        Dim SalesOrderSelect As IDataReader = cmdSalesorderIns.FetchData
        ' SCOPE_IDENTITY returns a decimal in SQL Server, so it is read as Decimal and converted;
        ' the new identity is written into the row before the Updated event sees it.
        Me.rowSalesOrder.SalesOrderID = Convert.ToInt64(SalesOrderSelect.GetDecimal(0))

        SalesOrderSelect.Close()
        OnSalesOrderUpdated(New SalesOrderEventArgs(Me.rowSalesOrder, StatementType.Insert))
        EndLevelSalesorder()
    End Sub

    Private Sub UpdateSalesorder()
        ' The concurrency check runs under UPDLOCK before the UPDATE, so the row cannot change
        ' between the comparison and the write within this transaction.
        CheckOptimisticConcurrencySalesorder()

        AfterConfirmSalesorder()
        '* Update record 
        Dim cmdSalesorderUpd As ReadWriteCommand = connDefault.GetCommand("UPDATE [SalesOrder] SET [SalesOrderNo]=@SalesOrderNo, [SalesOrderCustomerFullName]=@SalesOrderCustomerFullName, [SalesOrderDueDate]=@SalesOrderDueDate, [SalesOrderShipDate]=@SalesOrderShipDate, [SalesOrderSubTotal]=@SalesOrderSubTotal, [SalesOrderModifiedDate]=@SalesOrderModifiedDate, [SalesOrderCreatedDate]=@SalesOrderCreatedDate, [SalesOrderTotalAmount]=@SalesOrderTotalAmount, [SalesOrderTxnID]=@SalesOrderTxnID, [SalesOrderIsOpen]=@SalesOrderIsOpen  WHERE [SalesOrderID] = @SalesOrderID", False)
        If cmdSalesorderUpd.IDbCommand.Parameters.Count = 0 Then
            cmdSalesorderUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderNo", DbType.AnsiString, 50))
            cmdSalesorderUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderCustomerFullName", DbType.AnsiString, 250))
            cmdSalesorderUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderDueDate", DbType.AnsiString, 500))
            cmdSalesorderUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderShipDate", DbType.AnsiString, 500))
            cmdSalesorderUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderSubTotal", DbType.AnsiString, 50))
            cmdSalesorderUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderModifiedDate", DbType.AnsiString, 500))
            cmdSalesorderUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderCreatedDate", DbType.AnsiString, 500))
            cmdSalesorderUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderTotalAmount", DbType.AnsiString, 50))
            cmdSalesorderUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderTxnID", DbType.AnsiString, 50))
            cmdSalesorderUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderIsOpen", DbType.Boolean))
            cmdSalesorderUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
        End If
        cmdSalesorderUpd.SetParameter(0, Me.rowSalesOrder("SalesOrderNo"))
        cmdSalesorderUpd.SetParameter(1, Me.rowSalesOrder("SalesOrderCustomerFullName"))
        cmdSalesorderUpd.SetParameter(2, Me.rowSalesOrder("SalesOrderDueDate"))
        cmdSalesorderUpd.SetParameter(3, Me.rowSalesOrder("SalesOrderShipDate"))
        cmdSalesorderUpd.SetParameter(4, Me.rowSalesOrder("SalesOrderSubTotal"))
        cmdSalesorderUpd.SetParameter(5, Me.rowSalesOrder("SalesOrderModifiedDate"))
        cmdSalesorderUpd.SetParameter(6, Me.rowSalesOrder("SalesOrderCreatedDate"))
        cmdSalesorderUpd.SetParameter(7, Me.rowSalesOrder("SalesOrderTotalAmount"))
        cmdSalesorderUpd.SetParameter(8, Me.rowSalesOrder("SalesOrderTxnID"))
        cmdSalesorderUpd.SetParameter(9, Me.rowSalesOrder("SalesOrderIsOpen"))
        ' Index 10 is the key used in the WHERE clause; it is the last parameter added above,
        ' after the ten SET values.
        cmdSalesorderUpd.SetParameter(10, Me.rowSalesOrder("SalesOrderID"))
        cmdSalesorderUpd.ExecuteStmt()
        OnSalesOrderUpdated(New SalesOrderEventArgs(Me.rowSalesOrder, StatementType.Update))
        EndLevelSalesorder()
    End Sub

    Private Sub Delete()
        ' The mode is forced to Delete so that the concurrency check runs and the Updating event
        ' reports a delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencySalesorder()

        AfterConfirmSalesorder()
        '* Delete record
        Dim cmdSalesorderDel As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [SalesOrder]  WHERE [SalesOrderID] = @SalesOrderID", False)

        If cmdSalesorderDel.IDbCommand.Parameters.Count = 0 Then
            cmdSalesorderDel.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
        End If
        ' Adds the ForeignKey flag to the command's error mask so that a reference violation can
        ' be read from ForeignKeyError after the statement.
        cmdSalesorderDel.ErrorMask = cmdSalesorderDel.ErrorMask Or ErrorMask.ForeignKey
        cmdSalesorderDel.SetParameter(0, Me.rowSalesOrder("SalesOrderID"))
        cmdSalesorderDel.ExecuteStmt()
        ' On a foreign-key error the detail table is queried; if a detail row references this
        ' order, a specific invalid-delete exception is thrown instead.
        If cmdSalesorderDel.ForeignKeyError Then
            CheckDeleteErrorsSalesorder()
        End If
        OnSalesOrderUpdated(New SalesOrderEventArgs(Me.rowSalesOrder, StatementType.Delete))
        ' Deletes the cloned working row made by ReadRowSalesorder, after the Updated event has
        ' seen its values.
        Me.rowSalesOrder.Delete()

        sMode1 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelSalesorder()
        Gx_mode = sMode1
    End Sub

    ''' <summary>
    ''' Looks up one SalesOrderDetail row that still points at this order and throws
    ''' SalesOrderDetailInvalidDeleteException if one exists; otherwise it returns quietly.
    ''' </summary>
    Private Sub CheckDeleteErrorsSalesorder()
        '* Using cursor CSALESORDER_D
        Dim scmdChecks As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [SalesOrderDetailID] FROM [SalesOrderDetail] WITH (NOLOCK) WHERE [SalesOrderID] = @SalesOrderID ", False)
        Dim SalesOrderSelect As IDataReader
        If scmdChecks.IDbCommand.Parameters.Count = 0 Then
            scmdChecks.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
        End If
        scmdChecks.SetParameter(0, Me.rowSalesOrder("SalesOrderID"))
        SalesOrderSelect = scmdChecks.FetchData
        If scmdChecks.HasMoreRows Then
            SalesOrderSelect.Close()
            Throw New SalesOrderDetailInvalidDeleteException(String.Format(resourceManager.GetString("del"), "SalesOrderDetail"))
        End If
        SalesOrderSelect.Close()
    End Sub

    ''' <summary>
    ''' Clears the modified flag after each row is saved.
    ''' </summary>
    Private Sub EndLevelSalesorder()
        IsModified = 0
    End Sub

    Private cmSalesOrderSelect4 As ReadWriteCommand
    Private SalesOrderSelect4 As IDataReader
    ''' <summary>
    ''' Same query shapes as ScanStartSalesorder but filtered to one key, taken from rowSalesOrder,
    ''' which FillBySalesOrderID set before the call.
    ''' </summary>
    Private Sub ScanBySalesOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        '* Using cursor CSALESORDER_BYSalesOrderID
        m_WhereString = " WHERE TM1.[SalesOrderID] = @SalesOrderID"

        ' A negative maxRows means no limit. Otherwise startRow 0 uses TOP and any other start
        ' uses ROW_NUMBER paging in key order.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString1 + "  FROM [SalesOrder] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SalesOrderID]"
            Else
                ' Example: startRow 5 with maxRows 3 gives DK_PAGENUM BETWEEN 6 AND 8. Only the
                ' integers are joined into the text; the key value travels as a parameter.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString1 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalesOrderID] ) AS DK_PAGENUM   FROM [SalesOrder] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString1 + " FROM [SalesOrder] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SalesOrderID] "
        End If
        cmSalesOrderSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmSalesOrderSelect4.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderID", DbType.Int64))
        End If
        ' The key is read from the working row, so that row must hold the wanted SalesOrderID
        ' before this runs.
        cmSalesOrderSelect4.SetParameter(0, Me.rowSalesOrder("SalesOrderID"))
        SalesOrderSelect4 = cmSalesOrderSelect4.FetchData
        RcdFound1 = 0
        ScanLoadSalesorder()
        LoadDataSalesorder(maxRows)
    End Sub

    ''' <summary>
    ''' Opens the shared reader over the whole table, or over one page of it, and loads its first
    ''' row into rowSalesOrder before LoadDataSalesorder adds the rows.
    ''' </summary>
    Private Sub ScanStartSalesorder(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString1 + "  FROM [SalesOrder] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SalesOrderID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString1 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalesOrderID] ) AS DK_PAGENUM   FROM [SalesOrder] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString1 + " FROM [SalesOrder] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SalesOrderID] "
        End If
        cmSalesOrderSelect4 = connDefault.GetCommand(scmdbuf, False)
        SalesOrderSelect4 = cmSalesOrderSelect4.FetchData
        RcdFound1 = 0
        ScanLoadSalesorder()
        LoadDataSalesorder(maxRows)
    End Sub

    Private Sub ScanNextSalesorder()
        ' Advances the shared reader and stores the result in HasMoreRows, which
        ' ScanLoadSalesorder checks before copying columns.
        cmSalesOrderSelect4.HasMoreRows = SalesOrderSelect4.Read()
        RcdFound1 = 0
        ScanLoadSalesorder()
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into rowSalesOrder by column index and sets RcdFound1 to 1;
    ''' when the reader is exhausted, RcdFound1 keeps the 0 its caller set.
    ''' </summary>
    Private Sub ScanLoadSalesorder()
        Gx_mode = StatementType.Select
        If cmSalesOrderSelect4.HasMoreRows Then
            RcdFound1 = 1
            Me.rowSalesOrder("SalesOrderID") = dsDefault.Db.GetInt64(SalesOrderSelect4, 0)

            Me.rowSalesOrder("SalesOrderNo") = dsDefault.Db.GetString(SalesOrderSelect4, 1)

            Me.rowSalesOrder("SalesOrderCustomerFullName") = dsDefault.Db.GetString(SalesOrderSelect4, 2)

            Me.rowSalesOrder("SalesOrderDueDate") = dsDefault.Db.GetString(SalesOrderSelect4, 3)

            Me.rowSalesOrder("SalesOrderShipDate") = dsDefault.Db.GetString(SalesOrderSelect4, 4)

            Me.rowSalesOrder("SalesOrderSubTotal") = dsDefault.Db.GetString(SalesOrderSelect4, 5)

            Me.rowSalesOrder("SalesOrderModifiedDate") = dsDefault.Db.GetString(SalesOrderSelect4, 6)

            Me.rowSalesOrder("SalesOrderCreatedDate") = dsDefault.Db.GetString(SalesOrderSelect4, 7)

            Me.rowSalesOrder("SalesOrderTotalAmount") = dsDefault.Db.GetString(SalesOrderSelect4, 8)

            Me.rowSalesOrder("SalesOrderTxnID") = dsDefault.Db.GetString(SalesOrderSelect4, 9)

            Me.rowSalesOrder("SalesOrderIsOpen") = dsDefault.Db.GetBoolean(SalesOrderSelect4, 10)

        End If
    End Sub

    Private Sub ScanEndSalesorder()
        SalesOrderSelect4.Close()
    End Sub

    ''' <summary>
    ''' Raises SalesOrderUpdating just before the SQL statement, after the concurrency check; a
    ''' handler that throws aborts the Update call and rolls back its transaction.
    ''' </summary>
    Private Sub AfterConfirmSalesorder()
        OnSalesOrderUpdating(New SalesOrderEventArgs(Me.rowSalesOrder, Gx_mode))
    End Sub

    Private Sub CreateNewRowSalesorder()
        Me.rowSalesOrder = SalesOrderSet.SalesOrder.NewSalesOrderRow
    End Sub

    ''' <summary>
    ''' A detached row must exist before the scan, because ScanLoadSalesorder writes into
    ''' rowSalesOrder. BeginLoadData and EndLoadData suspend notifications and constraint checks
    ''' while rows are added.
    ''' </summary>
    Private Sub LoadChildSalesorder(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowSalesorder()
        Dim OldEnforceConstraints As Boolean = SalesOrderSet.EnforceConstraints
        SalesOrderSet.SalesOrder.BeginLoadData()
        ScanStartSalesorder(startRow, maxRows)
        SalesOrderSet.SalesOrder.EndLoadData()
        SalesOrderSet.EnforceConstraints = OldEnforceConstraints
    End Sub

    ''' <summary>
    ''' Example with maxRows 2 and three rows: the first row is loaded and added (nRows 1), the
    ''' reader moves on, the second row is added (nRows 2), and the loop stops with nRows equal to
    ''' maxRows.
    ''' </summary>
    Private Sub LoadDataSalesorder(ByVal maxRows As Integer)
        Dim nRows As Integer = 0
        If RcdFound1 <> 0 Then
            ScanLoadSalesorder()
            ' With maxRows -1, nRows never equals it, so the loop runs until ScanNextSalesorder
            ' finds no more rows and leaves RcdFound1 at 0.
            Do While (RcdFound1 <> 0) AndAlso (nRows <> maxRows)
                nRows = nRows + 1
                LoadRowSalesorder()
                CreateNewRowSalesorder()
                ScanNextSalesorder()
            Loop
        End If

        ' RcdFound1 ends at 0 after the last ScanNext, so it is set back to 1 here to tell
        ' FillBySalesOrderID that something was loaded.
        If nRows > 0 Then
            RcdFound1 = 1
        End If
        ScanEndSalesorder()

        ' The loop leaves a fresh detached row in rowSalesOrder, so the working row is reset to
        ' the last row added to the table.
        If SalesOrderSet.SalesOrder.Count > 0 Then
            Me.rowSalesOrder = SalesOrderSet.SalesOrder(SalesOrderSet.SalesOrder.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Unlike LoadChildSalesorder it creates no row first; the detached row that FillBySalesOrderID
    ''' keyed is filled and added when the key matches.
    ''' </summary>
    Private Sub LoadBySalesOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim OldEnforceConstraints As Boolean = SalesOrderSet.EnforceConstraints

        SalesOrderSet.SalesOrder.BeginLoadData()

        ScanBySalesOrderID(startRow, maxRows)

        SalesOrderSet.SalesOrder.EndLoadData()
        SalesOrderSet.EnforceConstraints = OldEnforceConstraints

        '* Initialize row variables
        If SalesOrderSet.SalesOrder.Count > 0 Then
            Me.rowSalesOrder = SalesOrderSet.SalesOrder(SalesOrderSet.SalesOrder.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Adds the filled working row to the caller's SalesOrder table; CreateNewRowSalesorder must
    ''' then supply a new row before the next reader row is copied.
    ''' </summary>
    Private Sub AddRowSalesorder()
        SalesOrderSet.SalesOrder.AddSalesOrderRow(Me.rowSalesOrder)
    End Sub
#End Region

#Region " Events "

#Region " Updated "
    ''' <summary>
    ''' Carries the row being saved and its statement type to SalesOrderUpdating and
    ''' SalesOrderUpdated handlers; for deletes the row is the clone holding the original values.
    ''' </summary>
    Public Class SalesOrderEventArgs
        Inherits System.EventArgs

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As SalesOrderDataSet.SalesOrderRow

        Public Sub New(ByVal row As SalesOrderDataSet.SalesOrderRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As SalesOrderDataSet.SalesOrderRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As SalesOrderDataSet.SalesOrderRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Both events share one handler type: SalesOrderUpdating is raised before each statement and
    ''' SalesOrderUpdated after it, both inside the Update transaction.
    ''' </summary>
    Public Event SalesOrderUpdated As SalesOrderUpdateEventHandler
    Public Delegate Sub SalesOrderUpdateEventHandler(ByVal sender As Object, ByVal e As SalesOrderEventArgs)

    Private Sub OnSalesOrderUpdated(ByVal e As SalesOrderEventArgs)
        ' SalesOrderUpdatedEvent is the backing field Visual Basic creates for the event; it is
        ' Nothing while no handler is attached.
        If Not SalesOrderUpdatedEvent Is Nothing Then
            RaiseEvent SalesOrderUpdated(Me, e)
        End If
    End Sub

    Public Event SalesOrderUpdating As SalesOrderUpdateEventHandler

    Private Sub OnSalesOrderUpdating(ByVal e As SalesOrderEventArgs)
        If Not SalesOrderUpdatingEvent Is Nothing Then
            RaiseEvent SalesOrderUpdating(Me, e)
        End If
    End Sub

#End Region

#End Region

#Region " Exceptions "
    ''' <summary>
    ''' The four exception types below differ only in their base class, which lets callers tell
    ''' not-found, locked, changed and invalid-delete failures apart.
    ''' </summary>
    <Serializable()> _
    Public Class SalesOrderNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Serialization constructor, needed so the exception can be rebuilt when it is
        ''' deserialized.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <Serializable()> _
    Public Class SalesOrderDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <Serializable()> _
    Public Class SalesOrderDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <Serializable()> _
    Public Class SalesOrderDetailInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
#End Region

#Region " Cleanup "
    ''' <summary>
    ''' Disposes the DataStore made by InitializeMembers; each public operation calls it on exit,
    ''' including after a failure.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
#End Region

#Region " Initialization "
    ''' <summary>
    ''' Resets every per-call field, so nothing from a previous call on the same instance reaches
    ''' the next one.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound1 = 0
        scmdbuf = ""
        recordCount = 0

        '* Initialize SalesorderVariables
        _Gxremove = False
        ' Each snapshot starts as a new object and is overwritten by ReadRowSalesorder before the
        ' concurrency check reads it.
        m__SalesOrderNoOriginal = New System.Object()
        m__SalesOrderCustomerFullNameOriginal = New System.Object()
        m__SalesOrderDueDateOriginal = New System.Object()
        m__SalesOrderShipDateOriginal = New System.Object()
        m__SalesOrderSubTotalOriginal = New System.Object()
        m__SalesOrderModifiedDateOriginal = New System.Object()
        m__SalesOrderCreatedDateOriginal = New System.Object()
        m__SalesOrderTotalAmountOriginal = New System.Object()
        m__SalesOrderTxnIDOriginal = New System.Object()
        m__SalesOrderIsOpenOriginal = New System.Object()

        _Condition = False
        IsModified = 0
        m_WhereString = ""

        ' An explicitly set Transaction is kept until it has ended. Otherwise the transaction
        ' stored in the thread's named data slot is used, so work on the same thread joins it.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

    ''' <summary>
    ''' Replaced on every InitializeMembers call and disposed by Cleanup, so it is only valid
    ''' between those two calls.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private recordCount As Integer
    ''' <summary>
    ''' Text of the last SELECT built by a Scan method, kept so the shared reader command can be
    ''' created from it.
    ''' </summary>
    Private scmdbuf As String

#End Region


End Class
