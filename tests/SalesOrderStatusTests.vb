Imports Microsoft.Data.Sqlite
Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration

''' <summary>
''' The factory, loading and saving sales order statuses, their DataSet's
''' serialization, and the tables FillSchema describes.
''' </summary>
Public Class SalesOrderStatusTests
    Implements IClassFixture(Of TestDatabase)

    Private ReadOnly m_Database As TestDatabase
    Private ReadOnly m_Factory As SimpleDataAdapterFactory

    Public Sub New(ByVal database As TestDatabase)
        m_Database = database
        m_Factory = database.Factory()
    End Sub

    ''' <summary>
    ''' An empty implementation, used only to check that the factory keeps the very object it is
    ''' given.
    ''' </summary>
    Private Class ConfigurationSource
        Implements IConfigurationSource
    End Class

    ''' <summary>
    ''' Adds one row per flag, in order, and saves them in one Update, which writes the new keys
    ''' back into the returned rows.
    ''' </summary>
    Private Function SaveStatuses(ByVal ParamArray flags As Boolean()) As SalesOrderStatusDataSet
        Dim statuses As New SalesOrderStatusDataSet()
        For Each flag As Boolean In flags
            statuses.SalesOrderStatus.AddSalesOrderStatusRow(flag)
        Next
        m_Factory.GetSalesOrderStatusDataAdapter().Update(statuses)
        Return statuses
    End Function

    ''' <summary>
    ''' Fill by key, which throws SalesOrderStatusNotFoundException when the key is absent.
    ''' </summary>
    Private Function Load(ByVal id As Long) As SalesOrderStatusDataSet
        Dim statuses As New SalesOrderStatusDataSet()
        m_Factory.GetSalesOrderStatusDataAdapter().Fill(statuses, id)
        Return statuses
    End Function

    <Fact>
    Public Sub FactoryHandsOutEveryAdapterOnTheConfiguredDatabase()
        Dim source As New ConfigurationSource()
        ' The getter must hand back the same instance the setter was given.
        m_Factory.EnterpriseLibraryConfigurationContext = source
        Assert.Same(source, m_Factory.EnterpriseLibraryConfigurationContext)
        ' The configuration the factory uses is the test database itself.
        Assert.Same(m_Database, m_Factory.IDeklaritConfiguration)
        ' At least one status exists, so the count below is checked on a table that is not empty.
        SaveStatuses(True)

        Assert.IsType(Of SalesOrderStatusDataAdapter)(m_Factory.GetSalesOrderStatusDataAdapter())
        Assert.Equal(m_Database.Count("SalesOrderStatus"), m_Factory.GetSalesOrderStatusDataAdapter().GetRecordCount())
        ' The fixture of this class saves no orders, lines or picks, so these counts are zero;
        ' "none" is an order number for which the view's count finds nothing.
        Assert.Equal(0, m_Factory.GetSalesOrderDataAdapter().GetRecordCount())
        Assert.Equal(0, m_Factory.GetSalesOrderDetailDataAdapter().GetRecordCount())
        Assert.Equal(0, m_Factory.GetSalesOrderDetailTransactionDataAdapter().GetRecordCount())
        Assert.Equal(0, m_Factory.GetvwSalesOrderDetailDataAdapter().GetRecordCount("none"))
    End Sub

    <Fact>
    Public Sub LoadsAllStatusesOneByIdAndIntoAnUntypedDataSet()
        Dim saved As SalesOrderStatusDataSet = SaveStatuses(True, False)
        ' Index 1 is the status saved with False.
        Dim id As Long = saved.SalesOrderStatus(1).SalesOrderStatusID
        Dim adapter As SalesOrderStatusDataAdapter = CType(m_Factory.GetSalesOrderStatusDataAdapter(), SalesOrderStatusDataAdapter)

        Dim all As New SalesOrderStatusDataSet()
        adapter.Fill(all)
        Assert.Equal(adapter.GetRecordCount(), all.SalesOrderStatus.Count)
        Assert.False(all.SalesOrderStatus.FindBySalesOrderStatusID(id).IsGetDataFromDeviceRequired)
        ' Loaded rows are accepted, so a following Update would write nothing for them.
        Assert.Equal(DataRowState.Unchanged, all.SalesOrderStatus(0).RowState)

        Dim one As New SalesOrderStatusDataSet()
        adapter.Fill(one, id)
        Assert.Equal(id, one.SalesOrderStatus(0).SalesOrderStatusID)
        Assert.Equal(1, one.SalesOrderStatus.Count)

        Dim fromRow As New SalesOrderStatusDataSet()
        ' Filling from a row uses that row's key: row 0 was saved with True, and the loaded copy
        ' has True.
        adapter.Fill(fromRow, CType(saved.SalesOrderStatus(0), DataRow))
        Assert.True(fromRow.SalesOrderStatus(0).IsGetDataFromDeviceRequired)
        Dim fromRecord As New SalesOrderStatusDataSet()
        Using record As DataTableReader = saved.CreateDataReader()
            record.Read()
            ' An IDataRecord works the same way; after one Read the record sits on the first row
            ' of saved.
            adapter.Fill(fromRecord, CType(record, IDataRecord))
        End Using
        Assert.Equal(saved.SalesOrderStatus(0).SalesOrderStatusID, fromRecord.SalesOrderStatus(0).SalesOrderStatusID)

        Dim untyped As New DataSet()
        ' A plain DataSet gets a table named SalesOrderStatus holding as many rows as the typed
        ' fill.
        adapter.Fill(untyped)
        Assert.Equal(all.SalesOrderStatus.Count, untyped.Tables("SalesOrderStatus").Rows.Count)
    End Sub

    <Fact>
    Public Sub AbsentIdThrowsNotFoundFromFillAndFalseFromFillBy()
        Dim adapter As ISalesOrderStatusDataAdapter = m_Factory.GetSalesOrderStatusDataAdapter()
        Dim statuses As New SalesOrderStatusDataSet()
        ' 999999 is assumed unused; neither call leaves a row in the table.
        Assert.False(adapter.FillBySalesOrderStatusID(statuses, 999999))
        Assert.Throws(Of SalesOrderStatusDataAdapter.SalesOrderStatusNotFoundException)(Sub() adapter.Fill(statuses, 999999))
        Assert.Equal(0, statuses.SalesOrderStatus.Count)
    End Sub

    <Fact>
    Public Sub FillPageReadsTheFirstAndLaterPagesInKeyOrder()
        ' Three saves make sure at least three rows exist for the two pages below.
        SaveStatuses(True, False, True)
        Dim adapter As ISalesOrderStatusDataAdapter = m_Factory.GetSalesOrderStatusDataAdapter()
        Dim all As New SalesOrderStatusDataSet()
        adapter.Fill(all)

        Dim first As New SalesOrderStatusDataSet()
        ' The second argument is a start row, not a page number. With statuses s0, s1, s2 in the
        ' order Fill gives, start 0 and size 2 give s0 and s1, and start 1 and size 2 give s1 and
        ' s2.
        adapter.FillPage(first, 0, 2)
        Dim later As New SalesOrderStatusDataSet()
        adapter.FillPage(later, 1, 2)

        Assert.Equal(2, first.SalesOrderStatus.Count)
        Assert.Equal(all.SalesOrderStatus(0).SalesOrderStatusID, first.SalesOrderStatus(0).SalesOrderStatusID)
        Assert.Equal(2, later.SalesOrderStatus.Count)
        Assert.Equal(all.SalesOrderStatus(1).SalesOrderStatusID, later.SalesOrderStatus(0).SalesOrderStatusID)
        Assert.Equal(all.SalesOrderStatus(2).SalesOrderStatusID, later.SalesOrderStatus(1).SalesOrderStatusID)
    End Sub

    <Fact>
    Public Sub FillParameterChoosesTheRowThatFillLoads()
        Dim id As Long = SaveStatuses(False, True).SalesOrderStatus(1).SalesOrderStatusID
        Dim adapter As ISalesOrderStatusDataAdapter = m_Factory.GetSalesOrderStatusDataAdapter()
        ' The cast to IDataAdapter reaches the fill parameters. Setting the first one to the key
        ' makes a plain Fill load only that row, here the status saved with True.
        CType(adapter, IDataAdapter).GetFillParameters()(0).Value = id

        Dim statuses As New SalesOrderStatusDataSet()
        adapter.Fill(statuses)
        Assert.Equal(1, statuses.SalesOrderStatus.Count)
        Assert.True(statuses.SalesOrderStatus(0).IsGetDataFromDeviceRequired)
    End Sub

    <Fact>
    Public Sub SavesInsertsUpdatesAndDeletesRaisingEvents()
        Dim adapter As SalesOrderStatusDataAdapter = CType(m_Factory.GetSalesOrderStatusDataAdapter(), SalesOrderStatusDataAdapter)
        Dim seen As New List(Of String)
        ' Updating is raised before each row is written and Updated after it, each with that row's
        ' statement type.
        AddHandler adapter.SalesOrderStatusUpdating, Sub(sender, e) seen.Add("ing " & e.StatementType.ToString())
        AddHandler adapter.SalesOrderStatusUpdated, Sub(sender, e) seen.Add("ed " & e.StatementType.ToString() & " " & e.Row.SalesOrderStatusID)

        Dim statuses As New SalesOrderStatusDataSet()
        Dim row As SalesOrderStatusDataSet.SalesOrderStatusRow = statuses.SalesOrderStatus.AddSalesOrderStatusRow(False)
        adapter.Update(statuses)
        Dim id As Long = row.SalesOrderStatusID
        Assert.True(id > 0)
        Assert.False(Load(id).SalesOrderStatus(0).IsGetDataFromDeviceRequired)

        row.IsGetDataFromDeviceRequired = True
        adapter.Update(statuses)
        Assert.True(Load(id).SalesOrderStatus(0).IsGetDataFromDeviceRequired)

        row.Delete()
        adapter.Update(statuses)
        ' A deleted row leaves the table once Update has written the delete.
        Assert.Equal(0, statuses.SalesOrderStatus.Count)
        Assert.False(adapter.FillBySalesOrderStatusID(New SalesOrderStatusDataSet(), id))
        ' One Updating and one Updated per call, in Insert, Update, Delete order. "ed Insert " &
        ' id shows that the new key is already in the row when Updated is raised.
        Assert.Equal({"ing Insert", "ed Insert " & id, "ing Update", "ed Update " & id, "ing Delete", "ed Delete " & id}, seen)
    End Sub

    <Fact>
    Public Sub RowChangedSinceItWasReadIsRefusedAsChanged()
        Dim id As Long = SaveStatuses(False).SalesOrderStatus(0).SalesOrderStatusID
        ' Two copies of the same row; other is saved first with True.
        Dim stale As SalesOrderStatusDataSet = Load(id)
        Dim other As SalesOrderStatusDataSet = Load(id)
        other.SalesOrderStatus(0).IsGetDataFromDeviceRequired = True
        m_Factory.GetSalesOrderStatusDataAdapter().Update(other)

        stale.SalesOrderStatus(0).Delete()
        ' The stale delete still holds False as its original value, so it is refused as changed
        ' and the row survives with True.
        Assert.Throws(Of SalesOrderStatusDataAdapter.SalesOrderStatusDataChangedException)(Sub() m_Factory.GetSalesOrderStatusDataAdapter().Update(stale))
        Assert.True(Load(id).SalesOrderStatus(0).IsGetDataFromDeviceRequired)
    End Sub

    <Fact>
    Public Sub RowHeldByAnotherTransactionIsRefusedAsLocked()
        Dim id As Long = SaveStatuses(False).SalesOrderStatus(0).SalesOrderStatusID
        Dim statuses As SalesOrderStatusDataSet = Load(id)
        statuses.SalesOrderStatus(0).IsGetDataFromDeviceRequired = True

        ' The second connection's update is left uncommitted while the adapter tries its own.
        ' Leaving the Using disposes that transaction without a commit, which rolls it back.
        Using other As SqliteConnection = m_Database.OpenOther(), holder As SqliteTransaction = other.BeginTransaction()
            Using command As SqliteCommand = other.CreateCommand()
                command.CommandText = "UPDATE [SalesOrderStatus] SET [IsGetDataFromDeviceRequired] = 0 WHERE [SalesOrderStatusID] = " & id
                command.ExecuteNonQuery()
            End Using
            ' The adapter's update of the same row is refused as locked.
            Assert.Throws(Of SalesOrderStatusDataAdapter.SalesOrderStatusDataLockedException)(Sub() m_Factory.GetSalesOrderStatusDataAdapter().Update(statuses))
        End Using
        ' Saved as False, the row is still False, so the adapter's True was not written.
        Assert.False(Load(id).SalesOrderStatus(0).IsGetDataFromDeviceRequired)
    End Sub

    <Fact>
    Public Sub FailurePartWayLeavesNoRowOfTheCallWritten()
        Dim saved As SalesOrderStatusDataSet = SaveStatuses(False, False)
        Dim first As Long = saved.SalesOrderStatus(0).SalesOrderStatusID
        Dim second As Long = saved.SalesOrderStatus(1).SalesOrderStatusID
        ' Row two is changed through another copy, so the original values saved holds for it are
        ' stale.
        Dim other As SalesOrderStatusDataSet = Load(second)
        other.SalesOrderStatus(0).IsGetDataFromDeviceRequired = True
        m_Factory.GetSalesOrderStatusDataAdapter().Update(other)

        saved.SalesOrderStatus(0).IsGetDataFromDeviceRequired = True
        saved.SalesOrderStatus(1).IsGetDataFromDeviceRequired = True
        Dim count As Long = m_Database.Count("SalesOrderStatus")
        ' A new row is added as well, so the failing call holds an update that would succeed, one
        ' that fails, and an insert.
        saved.SalesOrderStatus.AddSalesOrderStatusRow(True)
        Assert.Throws(Of SalesOrderStatusDataAdapter.SalesOrderStatusDataChangedException)(Sub() m_Factory.GetSalesOrderStatusDataAdapter().Update(saved))

        ' The first row's update is not kept, though it comes before the failing one, and the new
        ' row is not inserted: the whole call is undone.
        Assert.False(Load(first).SalesOrderStatus(0).IsGetDataFromDeviceRequired)
        Assert.Equal(count, m_Database.Count("SalesOrderStatus"))
        ' The rows keep their pending changes, so the caller still sees what was not saved.
        Assert.Equal(DataRowState.Modified, saved.SalesOrderStatus(0).RowState)
    End Sub

    <Fact>
    Public Sub FillSchemaReturnsTheDataSetsTablesAndNothingElse()
        Dim adapters As Object() = {m_Factory.GetSalesOrderStatusDataAdapter(), m_Factory.GetSalesOrderDataAdapter(), m_Factory.GetSalesOrderDetailDataAdapter(), m_Factory.GetSalesOrderDetailTransactionDataAdapter(), m_Factory.GetvwSalesOrderDetailDataAdapter()}
        Dim dataSets As DataSet() = {New SalesOrderStatusDataSet(), New SalesOrderDataSet(), New SalesOrderDetailDataSet(), New SalesOrderDetailTransactionDataSet(), New vwSalesOrderDetailDataSet()}
        ' For each adapter, FillSchema with SchemaType.Source must return exactly the DataSet's
        ' own first table and add no table of its own.
        For i As Integer = 0 To adapters.Length - 1
            Assert.Equal(New DataTable() {dataSets(i).Tables(0)}, CType(adapters(i), IDataAdapter).FillSchema(dataSets(i), SchemaType.Source))
        Next
    End Sub

    <Fact>
    Public Sub LoadedStatusesSurviveAnXmlSerializerRoundTripWithOrWithoutTheSchema()
        SaveStatuses(True, False)
        Dim statuses As New SalesOrderStatusDataSet()
        m_Factory.GetSalesOrderStatusDataAdapter().Fill(statuses)
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(SalesOrderStatusDataSet))

        ' Both schema modes are tried on the same loaded DataSet, with only the mode changed
        ' between them.
        For Each mode As SchemaSerializationMode In {SchemaSerializationMode.IncludeSchema, SchemaSerializationMode.ExcludeSchema}
            statuses.SchemaSerializationMode = mode
            Dim text As New System.IO.StringWriter()
            serializer.Serialize(text, statuses)
            Dim copy As SalesOrderStatusDataSet = CType(serializer.Deserialize(New System.IO.StringReader(text.ToString())), SalesOrderStatusDataSet)

            Assert.Equal(statuses.SalesOrderStatus.Count, copy.SalesOrderStatus.Count)
            For Each row As SalesOrderStatusDataSet.SalesOrderStatusRow In statuses.SalesOrderStatus
                ' Rows are matched by key, so the check does not depend on the row order in the
                ' copy.
                Assert.Equal(row.IsGetDataFromDeviceRequired, copy.SalesOrderStatus.FindBySalesOrderStatusID(row.SalesOrderStatusID).IsGetDataFromDeviceRequired)
            Next
        Next
        ' The second attribute of the typed table's schema type carries the table type's name as a
        ' fixed value.
        Dim tableType As System.Xml.Schema.XmlSchemaComplexType = SalesOrderStatusDataSet.SalesOrderStatusDataTable.GetTypedTableSchema(New System.Xml.Schema.XmlSchemaSet())
        Assert.Equal("SalesOrderStatusDataTable", CType(tableType.Attributes(1), System.Xml.Schema.XmlSchemaAttribute).FixedValue)
    End Sub

    <Fact>
    Public Sub UpdateOfNothingIsRefused()
        ' A Nothing DataSet is refused with ArgumentException itself, since Assert.Throws matches
        ' the exact type.
        Assert.Throws(Of ArgumentException)(Sub() m_Factory.GetSalesOrderStatusDataAdapter().Update(Nothing))
    End Sub

End Class
