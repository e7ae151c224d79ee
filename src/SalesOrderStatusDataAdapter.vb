' Reads and writes rows of the SalesOrderStatus table for a typed SalesOrderStatusDataSet, and
' exposes this through the IDataAdapter interface. Each public fill, count or update call builds a
' fresh DataStore and connection, and joins an ambient transaction from a thread data slot when
' none is set. Reads run a SELECT whose reader rows are copied one by one into new typed rows,
' then AcceptChanges and dispose the store. Update walks the changed rows inside one transaction
' and picks insert, update or delete from each row state. For updates and deletes it re-checks the
' stored flag against the original value under UPDLOCK, and it raises Updating and Updated events
' around each write. The fields rowSalesOrderStatus, Gx_mode and RcdFound4 carry the current row,
' its statement type and a found flag between the private steps, so those steps depend on the
' order in which the public methods call them.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Globalization
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class SalesOrderStatusDataAdapter
    Implements System.Data.IDataAdapter, ISalesOrderStatusDataAdapter

    ''' <summary>
    ''' Typed dataset that the current public call reads into or writes from; each Fill or Update
    ''' replaces it with the caller's dataset.
    ''' </summary>
    Private SalesOrderStatusSet As SalesOrderStatusDataSet
    ''' <summary>
    ''' Caller-supplied transaction; when it is Nothing or has no connection, Initialize replaces it
    ''' with the one stored in the named thread data slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Current row shared by the scan, load and write steps; during Update it is the For Each
    ''' variable, and for a deleted row it is swapped for a clone holding the original values.
    ''' </summary>
    Private rowSalesOrderStatus As SalesOrderStatusDataSet.SalesOrderStatusRow
    ''' <summary>
    ''' Created lazily by GetFillParameters; once it exists, parameterless Fill treats its first
    ''' value as an ID and loads only that row.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Column list shared by both scan queries; reader ordinal 0 is the ID and ordinal 1 is the
    ''' flag, matching the reads in ScanLoadSalesorderstatus.
    ''' </summary>
    Private ReadOnly m_SelectString4 As String = "TM1.[SalesOrderStatusID], TM1.[IsGetDataFromDeviceRequired]"
    ''' <summary>
    ''' 1 when the last read step produced a row, 0 otherwise; FillBySalesOrderStatusID turns it
    ''' into its Boolean result.
    ''' </summary>
    Private RcdFound4 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True when the row being written is in the Deleted state; Update uses it to route the row to
    ''' Delete.
    ''' </summary>
    Private _Gxremove As Boolean
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmSalesOrderStatusSelect1 As ReadWriteCommand
    Private SalesOrderStatusSelect1 As IDataReader
    Private cmSalesOrderStatusSelect4 As ReadWriteCommand
    Private SalesOrderStatusSelect4 As IDataReader
    ''' <summary>
    ''' Statement type of the current row; it is passed in the Updating event and makes the
    ''' concurrency check skip inserts.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode4 As StatementType
    ''' <summary>
    ''' Flag value the row held when it was loaded; the concurrency check compares it with the
    ''' database value. For Added rows it holds the current value instead.
    ''' </summary>
    Private m__IsGetDataFromDeviceRequiredOriginal As Object

    ''' <summary>
    ''' Must run before any data access: it resets per-call state and builds a new DataStore on the
    ''' configured SQL Server connection string. Cleanup disposes that store, so each public call
    ''' pairs the two.
    ''' </summary>
    Private Sub InitializeMembers()
        SalesOrderStatusSet = New SalesOrderStatusDataSet
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub


    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property


    ''' <summary>
    ''' Assignments are discarded; reads always return Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Assignments are discarded; reads always return Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Each read returns a new empty collection, so nothing added to it is kept between reads.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Touches neither the database nor schemaType; it returns the tables already in the dataset,
    ''' in their current order.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim t(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(t, 0)

        Return t
    End Function


    ''' <summary>
    ''' Reads the SalesOrderStatusID column, converts it to Long and delegates to the key-based
    ''' Fill, so a missing row raises the not-found exception.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As SalesOrderStatusDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("SalesOrderStatusID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As SalesOrderStatusDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("SalesOrderStatusID")))

    End Function

    ''' <summary>
    ''' Returns 0 on success rather than a row count. When no row matches, the message is built from
    ''' the "inex" format resource and the localized table name.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As SalesOrderStatusDataSet, ByVal salesOrderStatusID As Long) As Integer Implements ISalesOrderStatusDataAdapter.Fill
        If Not FillBySalesOrderStatusID(dataSet, salesOrderStatusID) Then
            Throw New SalesOrderStatusNotFoundException( _
                String.Format(CultureInfo.InvariantCulture, _
                resourceManager.GetString("inex"), resourceManagerTables.GetString("SalesOrderStatus")))
        End If
        Return 0
    End Function


    ''' <summary>
    ''' When GetFillParameters has been called, loads only the row whose ID is the first parameter's
    ''' value, parsed as Long; that value must be set to a number before this call.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As SalesOrderStatusDataSet) As Integer Implements ISalesOrderStatusDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try

                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                SalesOrderStatusSet = dataSet

                ' Start row 0 with maxRows -1 selects the unpaged query, so every row of the table
                ' is loaded.
                LoadChildSalesorderstatus(0, -1)

                ' transfer the data into the dataset
                dataSet.AcceptChanges()

            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Seeds a detached row with the requested ID because ScanBySalesOrderStatusID reads its
    ''' parameter from rowSalesOrderStatus. That same row object is then filled from the reader and
    ''' added to the table.
    ''' </summary>
    Public Overridable Function FillBySalesOrderStatusID(ByVal dataSet As SalesOrderStatusDataSet, ByVal salesOrderStatusID As Long) As Boolean Implements ISalesOrderStatusDataAdapter.FillBySalesOrderStatusID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        SalesOrderStatusSet = dataSet
        rowSalesOrderStatus = SalesOrderStatusSet.SalesOrderStatus.NewSalesOrderStatusRow()
        ' we need to be sure that the related attribute of this
        ' row are filled before doing the Select
        rowSalesOrderStatus.SalesOrderStatusID = salesOrderStatusID

        Try

            LoadBySalesOrderStatusID(0, -1)

            ' transfer the data into the dataset
            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try
        ' LoadDataSalesorderstatus leaves the flag at 1 when at least one row was added, and the
        ' scan leaves it at 0 when the query returned nothing.
        If RcdFound4 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' An untyped dataset is filled through a temporary typed set whose rows Merge copies into the
    ''' caller's dataset; both paths return 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, ISalesOrderStatusDataAdapter.Fill
        SalesOrderStatusSet = TryCast(dataSet, SalesOrderStatusDataSet)
        If SalesOrderStatusSet Is Nothing Then
            SalesOrderStatusSet = New SalesOrderStatusDataSet()
            Me.Fill(SalesOrderStatusSet)
            dataSet.Merge(SalesOrderStatusSet)
            Return 0
        Else
            Return Me.Fill(SalesOrderStatusSet)
        End If
    End Function

    ''' <summary>
    ''' startRow is the zero-based number of rows to skip and maxRows the page size; a negative
    ''' maxRows loads all rows. For example, startRow 20 and maxRows 10 load rows numbered 21 to 30
    ''' in ID order.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As SalesOrderStatusDataSet, _
                                 ByVal startRow As Integer, _
                                 ByVal maxRows As Integer) As Integer Implements ISalesOrderStatusDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        SalesOrderStatusSet = dataSet

        Try


            LoadChildSalesorderstatus(startRow, maxRows)

            ' transfer the data into the dataset
            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try
        Return 0
    End Function


    ''' <summary>
    ''' Counts every table row with no filter; Cleanup runs even when the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements ISalesOrderStatusDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmSalesOrderStatusSelect1 = connDefault.GetCommand( _
            "SELECT COUNT(*) FROM [SalesOrderStatus] WITH (NOLOCK) ", _
            False)
        SalesOrderStatusSelect1 = cmSalesOrderStatusSelect1.FetchData()
        ' A NULL in the single COUNT column is treated as zero.
        If SalesOrderStatusSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = SalesOrderStatusSelect1.GetInt32(0)
        End If
        SalesOrderStatusSelect1.Close()
        Return recordCount
    End Function


    ''' <summary>
    ''' On the first call, creates one Int64 parameter named SalesOrderStatusID through the
    ''' SqlClient provider factory, and returns that same array afterwards. Setting its Value
    ''' switches parameterless Fill to single-row mode.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As DbParameter = factory.CreateParameter()
            parameter.ParameterName = "SalesOrderStatusID"
            parameter.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {parameter}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Writes every changed row through one transaction on the store's connection. Any exception
    ''' rolls that transaction back and is rethrown, and Cleanup runs on both paths.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, ISalesOrderStatusDataAdapter.Update
        InitializeMembers()
        SalesOrderStatusSet = CType(dataSet, SalesOrderStatusDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        If Not SalesOrderStatusSet Is Nothing Then

            Try

                connDefault.BeginTransaction()

                ' The loop variable is the shared field, so the private write steps see each row
                ' as the current row.
                For Each rowSalesOrderStatus In SalesOrderStatusSet.SalesOrderStatus
                    ' Unchanged rows are skipped. ReadRowSalesorderstatus must run before the
                    ' routing test because it sets Gx_mode, the original flag value and _Gxremove.
                    If Helpers.IsRowChanged(rowSalesOrderStatus) Then

                        ReadRowSalesorderstatus()

                        If rowSalesOrderStatus.RowState = DataRowState.Added Then
                            ' new row was added
                            InsertSalesorderstatus()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            ' row was updated
                            UpdateSalesorderstatus()
                        End If
                    End If
                Next
                ' Clearing row states, which also drops deleted rows from the table, happens only
                ' after every write has succeeded and before the commit.
                dataSet.AcceptChanges()
                connDefault.Commit()

            Catch ex As Exception
                connDefault.Rollback()
                Throw ex

            Finally
                Cleanup()
            End Try
        Else
            ' A null dataset is rejected here, after the connection obtained above is released.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function


    Private Sub LoadRowSalesorderstatus()

        AddRowSalesorderstatus()
    End Sub


    Private Sub ReadRowSalesorderstatus()
        Gx_mode = Utils.Mode.FromRowState(rowSalesOrderStatus.RowState)

        ' Modified and Deleted rows keep an Original version; Added rows have none, so the current
        ' value is taken. Inserts skip the concurrency check anyway.
        If rowSalesOrderStatus.RowState <> DataRowState.Added Then
            m__IsGetDataFromDeviceRequiredOriginal = rowSalesOrderStatus("IsGetDataFromDeviceRequired", DataRowVersion.Original)
        Else
            m__IsGetDataFromDeviceRequiredOriginal = rowSalesOrderStatus("IsGetDataFromDeviceRequired")

        End If
        _Gxremove = (rowSalesOrderStatus.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' A Deleted row's current values cannot be read, so the shared row becomes a clone
            ' holding the original values, which Delete uses for the key and the events.
            rowSalesOrderStatus = CType (DataSetUtil.CloneOriginalDataRow(rowSalesOrderStatus), SalesOrderStatusDataSet.SalesOrderStatusRow)
        End If
    End Sub


    ''' <summary>
    ''' Reads one row by key into the current row and sets RcdFound4 to 1 or 0. Gx_mode is saved and
    ''' then restored, so it ends unchanged.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmSelect As Deklarit.Data.ReadWriteCommand

        cmSelect = connDefault.GetCommand( _
            "SELECT [SalesOrderStatusID], [IsGetDataFromDeviceRequired] " & _
            "FROM [SalesOrderStatus] WITH (NOLOCK) WHERE [SalesOrderStatusID] = @SalesOrderStatusID ", _
             False)

        ' Parameters are added only when the command has none, so a command object that already
        ' carries them does not get a second set.
        If cmSelect.IDbCommand.Parameters.Count = 0 Then
            cmSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderStatusID", DbType.Int64))
        End If
        cmSelect.SetParameter(0, rowSalesOrderStatus("SalesOrderStatusID"))
        Dim drSelect As IDataReader = cmSelect.FetchData()
        If cmSelect.HasMoreRows Then
            RcdFound4 = 1
            rowSalesOrderStatus("SalesOrderStatusID") = dsDefault.Db.GetInt64(drSelect, 0)
            rowSalesOrderStatus("IsGetDataFromDeviceRequired") = dsDefault.Db.GetBoolean(drSelect, 1)
            sMode4 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode4
        Else
            RcdFound4 = 0
        End If
        drSelect.Close()
    End Sub


    ''' <summary>
    ''' For updates and deletes, re-reads the row with UPDLOCK inside the open transaction. It
    ''' throws the locked exception when the command reports a lock, and the changed exception when
    ''' the row is gone or its flag differs from the loaded value. Example: loaded True, another
    ''' session has since stored False, so Equals(False) is False and the update stops.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencySalesorderstatus()
        If Not (Gx_mode = StatementType.Insert) Then

            Dim cmOptimisticConcurrency4 As Deklarit.Data.ReadWriteCommand = _
                connDefault.GetCommand( _
                "SELECT [SalesOrderStatusID], [IsGetDataFromDeviceRequired] FROM [SalesOrderStatus] WITH (UPDLOCK) WHERE [SalesOrderStatusID] = @SalesOrderStatusID ", _
                False)

            If cmOptimisticConcurrency4.IDbCommand.Parameters.Count = 0 Then
                cmOptimisticConcurrency4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderStatusID", DbType.Int64))
            End If
            cmOptimisticConcurrency4.SetParameter(0, rowSalesOrderStatus("SalesOrderStatusID"))

            Dim drOptimisticConcurrency4 As IDataReader = cmOptimisticConcurrency4.FetchData()

            If cmOptimisticConcurrency4.Locked Then
                drOptimisticConcurrency4.Close()
                Throw New SalesOrderStatusDataLockedException( _
                    String.Format(CultureInfo.InvariantCulture, _
                    resourceManager.GetString("lock"), resourceManagerTables.GetString("SalesOrderStatus")))
            End If


            ' The empty Then branch is the passing case; control falls through to close the
            ' reader.
            If ((cmOptimisticConcurrency4.HasMoreRows AndAlso (m__IsGetDataFromDeviceRequiredOriginal.Equals(dsDefault.Db.GetBoolean(drOptimisticConcurrency4, 1))))) Then
            Else
                drOptimisticConcurrency4.Close()
                Throw New SalesOrderStatusDataChangedException( _
                    String.Format(CultureInfo.InvariantCulture, _
                    resourceManager.GetString("waschg"), resourceManagerTables.GetString("SalesOrderStatus")))
            End If
            drOptimisticConcurrency4.Close()
        End If
    End Sub


    ''' <summary>
    ''' The concurrency check returns at once here because Gx_mode is Insert. The Updating event
    ''' fires before the INSERT, and the row still lacks its key at that point.
    ''' </summary>
    Private Sub InsertSalesorderstatus()
        'Check for modifications that might have occurred after the last read operation
        CheckOptimisticConcurrencySalesorderstatus()

        ' we need to get the value of the identity field so that it can be
        ' set with this in the generic event arguments
        ' for doing that we use the SQL Server IDENTITY function that returns the last key inserted in the table
        AfterConfirmSalesorderstatus()

        Dim cmInsert As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("INSERT INTO [SalesOrderStatus] " & _
        "([IsGetDataFromDeviceRequired]) VALUES (@IsGetDataFromDeviceRequired); SELECT SCOPE_IDENTITY()", False)
        If cmInsert.IDbCommand.Parameters.Count = 0 Then
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@IsGetDataFromDeviceRequired", DbType.Boolean))
        End If

        ' Or-ing adds the unique-violation flag while keeping the flags the command already had.
        cmInsert.ErrorMask = cmInsert.ErrorMask Or ErrorMask.ViolationUnique
        cmInsert.SetParameter(0, rowSalesOrderStatus("IsGetDataFromDeviceRequired"))
        Dim drInsert As IDataReader = cmInsert.FetchData()

        ' SCOPE_IDENTITY comes back as a decimal, hence GetDecimal and the conversion to Int64.
        ' Writing the new key into the row lets the Updated event and the later AcceptChanges
        ' carry the generated ID.
        rowSalesOrderStatus.SalesOrderStatusID = Convert.ToInt64(drInsert.GetDecimal(0))
        drInsert.Close()
        OnSalesOrderStatusUpdated(New SalesOrderStatusEventArgs(Me.rowSalesOrderStatus, System.Data.StatementType.Insert))
        EndLevelSalesorderstatus()
    End Sub


    ''' <summary>
    ''' Only the flag column is written, keyed by the row's ID; the key itself is never changed by
    ''' an update.
    ''' </summary>
    Private Sub UpdateSalesorderstatus()
        'Check for modifications that might have occurred after the last read operation
        CheckOptimisticConcurrencySalesorderstatus()
        AfterConfirmSalesorderstatus()

        Dim cmUpdate As Deklarit.Data.ReadWriteCommand = _
            connDefault.GetCommand("UPDATE [SalesOrderStatus] SET [IsGetDataFromDeviceRequired]=@IsGetDataFromDeviceRequired  WHERE [SalesOrderStatusID] = @SalesOrderStatusID", _
                                   False)

        If cmUpdate.IDbCommand.Parameters.Count = 0 Then
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@IsGetDataFromDeviceRequired", DbType.Boolean))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderStatusID", DbType.Int64))
        End If
        cmUpdate.SetParameter(0, rowSalesOrderStatus("IsGetDataFromDeviceRequired"))
        cmUpdate.SetParameter(1, rowSalesOrderStatus("SalesOrderStatusID"))
        cmUpdate.ExecuteStmt()
        OnSalesOrderStatusUpdated(New SalesOrderStatusEventArgs(Me.rowSalesOrderStatus, System.Data.StatementType.Update))
        EndLevelSalesorderstatus()
    End Sub


    ''' <summary>
    ''' Gx_mode is set to Delete first so that the concurrency check runs and the Updating event
    ''' reports a delete. The key comes from the cloned original row.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencySalesorderstatus()
        AfterConfirmSalesorderstatus()

        Dim cmDelete As Deklarit.Data.ReadWriteCommand = _
                connDefault.GetCommand("DELETE FROM [SalesOrderStatus] " & _
                " WHERE [SalesOrderStatusID] = @SalesOrderStatusID", _
                False)
        If cmDelete.IDbCommand.Parameters.Count = 0 Then
            cmDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderStatusID", DbType.Int64))
        End If

        ' Or-ing adds the contained-violation flag while keeping the flags the command already
        ' had.
        cmDelete.ErrorMask = cmDelete.ErrorMask Or ErrorMask.ContainedViolation
        cmDelete.SetParameter(0, rowSalesOrderStatus("SalesOrderStatusID"))
        cmDelete.ExecuteStmt()
        OnSalesOrderStatusUpdated(New SalesOrderStatusEventArgs(Me.rowSalesOrderStatus, System.Data.StatementType.Delete))

        rowSalesOrderStatus.Delete()
        ' Gx_mode is saved around EndLevelSalesorderstatus and then restored.
        sMode4 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelSalesorderstatus()
        Gx_mode = sMode4
    End Sub


    ''' <summary>
    ''' Only clears IsModified; no database work happens here.
    ''' </summary>
    Private Sub EndLevelSalesorderstatus()
        IsModified = 0
    End Sub


    ''' <summary>
    ''' Builds one of three query shapes filtered by ID. maxRows 5 with startRow 0 gives SELECT TOP
    ''' 5; startRow 10 with maxRows 5 filters DK_PAGENUM BETWEEN 11 AND 15; a negative maxRows gives
    ''' an unlimited ordered query.
    ''' </summary>
    Private Sub ScanBySalesOrderStatusID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[SalesOrderStatusID] = @SalesOrderStatusID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString4 & "  FROM [SalesOrderStatus] TM1 WITH (NOLOCK)" & _
                m_WhereString & " ORDER BY TM1.[SalesOrderStatusID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString4 & _
                            ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalesOrderStatusID] ) AS DK_PAGENUM  " & _
                            " FROM [SalesOrderStatus] TM1 WITH (NOLOCK) " & _
                            m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & _
                            (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString4 & _
                " FROM [SalesOrderStatus] TM1 WITH (NOLOCK)" & _
                        m_WhereString & " ORDER BY TM1.[SalesOrderStatusID] "
        End If

        cmSalesOrderStatusSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmSalesOrderStatusSelect4.IDbCommand.Parameters.Count = 0 Then
            cmSalesOrderStatusSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalesOrderStatusID", DbType.Int64))
        End If
        ' The key comes from the current row, which FillBySalesOrderStatusID seeded before the
        ' scan.
        cmSalesOrderStatusSelect4.SetParameter(0, rowSalesOrderStatus("SalesOrderStatusID"))
        SalesOrderStatusSelect4 = cmSalesOrderStatusSelect4.FetchData()
        ' The found flag starts at 0; ScanLoadSalesorderstatus sets it from the command's
        ' HasMoreRows state after FetchData.
        RcdFound4 = 0

        ScanLoadSalesorderstatus()

        LoadDataSalesorderstatus(maxRows)

    End Sub


    ''' <summary>
    ''' Same three query shapes as the keyed scan but with no WHERE clause, so the command needs no
    ''' parameters.
    ''' </summary>
    Private Sub ScanStartSalesorderstatus(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString4 & "  FROM [SalesOrderStatus] TM1 WITH (NOLOCK)" & _
                m_WhereString & " ORDER BY TM1.[SalesOrderStatusID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString4 & _
                            ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalesOrderStatusID] ) AS DK_PAGENUM  " & _
                            " FROM [SalesOrderStatus] TM1 WITH (NOLOCK) " & _
                            m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & _
                            (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString4 & _
                " FROM [SalesOrderStatus] TM1 WITH (NOLOCK)" & _
                        m_WhereString & " ORDER BY TM1.[SalesOrderStatusID] "
        End If

        cmSalesOrderStatusSelect4 = connDefault.GetCommand(scmdbuf, False)
        SalesOrderStatusSelect4 = cmSalesOrderStatusSelect4.FetchData()
        RcdFound4 = 0

        ScanLoadSalesorderstatus()

        LoadDataSalesorderstatus(maxRows)

    End Sub


    Private Sub ScanNextSalesorderstatus()
        ' The Read result is stored in HasMoreRows so that ScanLoadSalesorderstatus sees the end
        ' of the data.
        cmSalesOrderStatusSelect4.HasMoreRows = SalesOrderStatusSelect4.Read()
        RcdFound4 = 0
        ScanLoadSalesorderstatus()
    End Sub


    ''' <summary>
    ''' Copies the reader's current row into rowSalesOrderStatus. When the reader is exhausted, the
    ''' row is untouched and RcdFound4 stays 0.
    ''' </summary>
    Private Sub ScanLoadSalesorderstatus()
        Gx_mode = StatementType.Select
        If cmSalesOrderStatusSelect4.HasMoreRows Then
            RcdFound4 = 1
            rowSalesOrderStatus("SalesOrderStatusID") = _
dsDefault.Db.GetInt64(SalesOrderStatusSelect4, 0)
            rowSalesOrderStatus("IsGetDataFromDeviceRequired") = _
dsDefault.Db.GetBoolean(SalesOrderStatusSelect4, 1)
        End If
    End Sub


    Private Sub ScanEndSalesorderstatus()
        SalesOrderStatusSelect4.Close()
    End Sub


    Private Sub AfterConfirmSalesorderstatus()
        OnSalesOrderStatusUpdating(New SalesOrderStatusEventArgs(Me.rowSalesOrderStatus, Gx_mode))
    End Sub


    ''' <summary>
    ''' The new row is not yet in the table; it joins only when LoadRowSalesorderstatus adds it, so
    ''' the spare row created after the last read stays detached.
    ''' </summary>
    Private Sub CreateNewRowSalesorderstatus()
        ' set a new line for the Grid
        rowSalesOrderStatus = SalesOrderStatusSet.SalesOrderStatus.NewSalesOrderStatusRow()
    End Sub


    Private Sub LoadChildSalesorderstatus(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' set a new line for the Grid
        CreateNewRowSalesorderstatus()

        ' BeginLoadData and EndLoadData bracket the bulk add, and the dataset's EnforceConstraints
        ' setting is saved and put back afterwards.
        Dim enforceConstraints As Boolean = SalesOrderStatusSet.EnforceConstraints
        SalesOrderStatusSet.SalesOrderStatus.BeginLoadData()
        ' do a scan to read ALL the rows of the table
        ScanStartSalesorderstatus(startRow, maxRows)

        SalesOrderStatusSet.SalesOrderStatus.EndLoadData()
        SalesOrderStatusSet.EnforceConstraints = enforceConstraints
    End Sub

    ''' <summary>
    ''' The loop stops at end of data or when counter equals maxRows. A negative maxRows never
    ''' matches, so every row is read. With maxRows 3, rows are added while counter goes 1, 2 and 3,
    ''' and then the loop stops.
    ''' </summary>
    Private Sub LoadDataSalesorderstatus(ByVal maxRows As Integer)

        Dim counter As Integer = 0
        If RcdFound4 <> 0 Then
            ' load all the rows read by the scan
            ' and fill the table
            ScanLoadSalesorderstatus()

            Do While RcdFound4 <> 0 AndAlso counter <> maxRows
                counter += 1
                ' add the current row with the values read from the scan
                LoadRowSalesorderstatus()

                ' set a new empty row for the table
                CreateNewRowSalesorderstatus()
                ScanNextSalesorderstatus()
            Loop
        End If
        ' The final ScanNextSalesorderstatus resets the flag to 0, so it is set back to 1 when any
        ' row was added.
        If counter > 0 Then
            RcdFound4 = 1
        End If
        ScanEndSalesorderstatus()
        ' Points the current row back at the table's last row instead of the detached spare. If
        ' the caller's dataset already held rows, this may be an earlier row rather than a newly
        ' loaded one.
        If SalesOrderStatusSet.SalesOrderStatus.Count > 0 Then
            rowSalesOrderStatus = SalesOrderStatusSet.SalesOrderStatus(SalesOrderStatusSet.SalesOrderStatus.Count - 1)
        End If
    End Sub


    ''' <summary>
    ''' Keyed counterpart of LoadChildSalesorderstatus; it has the same load-data bracketing and the
    ''' same EnforceConstraints restore.
    ''' </summary>
    Private Sub LoadBySalesOrderStatusID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstraints As Boolean = SalesOrderStatusSet.EnforceConstraints
        SalesOrderStatusSet.SalesOrderStatus.BeginLoadData()

        ScanBySalesOrderStatusID(startRow, maxRows)

        SalesOrderStatusSet.SalesOrderStatus.EndLoadData()
        SalesOrderStatusSet.EnforceConstraints = enforceConstraints
        If SalesOrderStatusSet.SalesOrderStatus.Count > 0 Then
            rowSalesOrderStatus = SalesOrderStatusSet.SalesOrderStatus(SalesOrderStatusSet.SalesOrderStatus.Count - 1)
        End If
    End Sub


    Private Sub AddRowSalesorderstatus()
        SalesOrderStatusSet.SalesOrderStatus.AddSalesOrderStatusRow(rowSalesOrderStatus)
    End Sub

    ''' <summary>
    ''' Event SalesOrderStatusUpdated is published after a row is updated
    ''' and can be used for custom processing
    ''' </summary>
    Public Event SalesOrderStatusUpdated As SalesOrderStatusUpdateEventHandler

    ''' <summary>
    ''' Handlers run synchronously after the SQL statement. An exception thrown by a handler inside
    ''' Update reaches its Catch block and rolls the transaction back.
    ''' </summary>
    Private Sub OnSalesOrderStatusUpdated(ByVal e As SalesOrderStatusEventArgs)
        ' raises the event if there are any event handlers registered
        RaiseEvent SalesOrderStatusUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Event SalesOrderStatusUpdating is published before a row is updated
    ''' and can be used for custom processing.
    ''' </summary>
    Public Event SalesOrderStatusUpdating As SalesOrderStatusUpdateEventHandler

    ''' <summary>
    ''' Raised from AfterConfirmSalesorderstatus before the SQL statement runs, carrying the current
    ''' row and Gx_mode.
    ''' </summary>
    Private Sub OnSalesOrderStatusUpdating(ByVal e As SalesOrderStatusEventArgs)
        ' raises the event if there are any event handlers registered
        RaiseEvent SalesOrderStatusUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the store that InitializeMembers created; the public fill, count and update paths
    ''' call it when they finish.
    ''' </summary>
    Protected Sub Cleanup()

        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets per-call state. The original-value placeholder is a bare Object, so the concurrency
    ''' comparison fails unless ReadRowSalesorderstatus has replaced it.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound4 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__IsGetDataFromDeviceRequiredOriginal = New Object()
        IsModified = 0
        m_WhereString = ""
        ' A committed or rolled-back ADO.NET transaction reports a Nothing connection, so it is
        ' replaced by the transaction stored in the named thread data slot.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

    ''' <summary>
    ''' Carries the affected row and its statement type to Updating and Updated handlers; handlers
    ''' can replace Row.
    ''' </summary>
    Public Class SalesOrderStatusEventArgs : Inherits System.EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As SalesOrderStatusDataSet.SalesOrderStatusRow
        Public Sub New(ByVal row As SalesOrderStatusDataSet.SalesOrderStatusRow, ByVal statementType As StatementType)
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property
        Public Property Row() As SalesOrderStatusDataSet.SalesOrderStatusRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As SalesOrderStatusDataSet.SalesOrderStatusRow)
                m_dataRow = Value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Serializable, with the protected constructor that deserialization needs; it is thrown when a
    ''' keyed Fill finds no row.
    ''' </summary>
    <System.SerializableAttribute()> _
    Public Class SalesOrderStatusNotFoundException : Inherits DataNotFoundException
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
    ''' Thrown by the concurrency check when the command reports the row as locked.
    ''' </summary>
    <System.SerializableAttribute()> _
    Public Class SalesOrderStatusDataLockedException : Inherits DataLockedException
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
    ''' Thrown by the concurrency check when the row is missing or its flag no longer matches the
    ''' loaded value.
    ''' </summary>
    <System.SerializableAttribute()> _
    Public Class SalesOrderStatusDataChangedException : Inherits DataChangedException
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
    ''' Signature shared by the SalesOrderStatusUpdating and SalesOrderStatusUpdated events.
    ''' </summary>
    Public Delegate Sub SalesOrderStatusUpdateEventHandler(ByVal sender As Object, ByVal e As SalesOrderStatusEventArgs)

End Class
