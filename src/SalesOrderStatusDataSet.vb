' Defines a strongly typed ADO.NET DataSet with one table, SalesOrderStatus. The table has an
' auto-numbered Int64 key, SalesOrderStatusID, and a required Boolean column,
' IsGetDataFromDeviceRequired. The outer dataset builds its table in InitClassBase and caches it
' in tableSalesOrderStatus. InitVars re-reads that cache by name after cloning, XML reading,
' deserialization and any removal of a table or relation. The nested table creates
' SalesOrderStatusRow objects through NewRowFromBuilder, and those rows reach their values through
' the table's cached column fields. The table also re-raises its untyped row events as typed
' events that carry a SalesOrderStatusRowChangeEvent.
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' The protected (info, context) constructor below rebuilds instances when they are deserialized.
''' </summary>
<Serializable()> _
Public Class SalesOrderStatusDataSet
    Inherits DataSet

    ''' <summary>
    ''' Holds the table currently registered under the name SalesOrderStatus, as refreshed by
    ''' InitVars. It is Nothing when no table of that name exists, for example after a removal or
    ''' after reading XML that lacks it.
    ''' </summary>
    Private tableSalesOrderStatus As SalesOrderStatusDataTable

    ''' <summary>
    ''' Starts as IncludeSchema. The readers below pass this mode to
    ''' DetermineSchemaSerializationMode and branch on the result.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility makes a designer serialize the table's contents rather than a reference
    ''' to it.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property SalesOrderStatus() As SalesOrderStatusDataTable
        Get
            Return tableSalesOrderStatus
        End Get
    End Property

    ''' <summary>
    ''' InitClass runs between BeginInit and EndInit so the table, its columns and the extended
    ''' properties are set up as one initialization. The SchemaChanged handler is attached to both
    ''' Tables and Relations, so a removal from either refreshes the cached table field.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.BeginInit()
        Me.InitClass()

        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler _
            = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)

        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler

        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The value is kept only in the private field. The base class sees it by reading this
    ''' property.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer serialization because the typed SalesOrderStatus property already
    ''' exposes the table.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Shadowed only to attach DefaultValue(True) for designers. The value itself stays in the base
    ''' DataSet.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' This base-class hook rebuilds only the schema part: the dataset name, its namespace and the
    ''' one table. It does not add the extended properties from InitClass or the SchemaChanged
    ''' handlers.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' After MyBase.Clone copies the schema into a new instance of this type, InitVars binds the
    ''' copy's cached table and column fields to the table in the copy's own Tables collection.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As SalesOrderStatusDataSet = CType(MyBase.Clone, SalesOrderStatusDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False here, in ShouldSerializeRelations and in ShouldSerializeSalesOrderStatus
    ''' stops designers from writing out collections that InitClass rebuilds at construction.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeSalesOrderStatus() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads the dataset back from XML. With IncludeSchema, the XML is first loaded into a plain
    ''' DataSet, the typed table is rebuilt from it, dataset-level settings are copied, and the data
    ''' is merged in. Otherwise the XML is read straight into the schema this instance already has.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the table that InitClass built. Without it, Tables.Add below would fail
            ' with a duplicate name.
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            ' If the XML carries no SalesOrderStatus table, none is added, and InitVars later
            ' leaves the cached field Nothing.
            If (Not (ds.Tables("SalesOrderStatus")) Is Nothing) Then
                Me.Tables.Add(New SalesOrderStatusDataTable(ds.Tables("SalesOrderStatus")))
            End If

            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' The copy constructor gives the new table no columns. Merge with
            ' MissingSchemaAction.Add creates them from ds and then loads the rows, and
            ' preserveChanges False lets the incoming values win.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Must follow Merge, because the table's column fields are looked up by name and would
            ' stay Nothing before the columns exist.
            Me.InitVars()
        Else
            ' Removes the properties InitClass added before ReadXml loads whatever the incoming
            ' XML carries.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes this dataset's XSD into a memory stream and parses it back as an XmlSchema.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        Dim stream As IO.MemoryStream = New IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' The stream must be rewound after writing, or the reader would start at its end and find
        ' nothing.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Refreshes both the dataset's table field and that table's column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Passing False re-caches only the table reference. The binary path uses this because the
    ''' table's own deserializing constructor has already called its InitVars. The cast throws if a
    ''' table named SalesOrderStatus exists but is not a SalesOrderStatusDataTable.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        tableSalesOrderStatus = CType(Me.Tables("SalesOrderStatus"), SalesOrderStatusDataTable)
        If (initTable = True) Then
            If (Not (tableSalesOrderStatus) Is Nothing) Then
                tableSalesOrderStatus.InitVars()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Only removals are handled. After a table or relation is removed, the cached field is
    ''' re-read, and it becomes Nothing if SalesOrderStatus itself is gone. Additions are ignored.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds the XSD complex type used for schema export. The full dataset schema goes into xs,
    ''' and the returned type is a sequence holding one xs:any restricted to the dataset's
    ''' namespace. A throwaway instance is created only to get that schema and namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As SalesOrderStatusDataSet = New SalesOrderStatusDataSet()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any As XmlSchemaAny = New XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Passing False to the base constructor leaves schema construction to this constructor. In the
    ''' binary case the base has already restored the tables, so only the references and handlers
    ''' are set up. In the other case the schema arrives as an XSD string under the key "XmlSchema".
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)

        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)

            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1

        Else
            Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
            ' With IncludeSchema, the typed table is rebuilt the same way as in
            ' ReadXmlSerializable. Otherwise the schema is read directly into this instance.
            If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
                Dim ds As DataSet = New DataSet()
                ds.ReadXmlSchema(New XmlTextReader(New IO.StringReader(strSchema)))
                If (Not (ds.Tables("SalesOrderStatus")) Is Nothing) Then
                    Me.Tables.Add(New SalesOrderStatusDataTable(ds.Tables("SalesOrderStatus")))
                End If
                Me.DataSetName = ds.DataSetName
                Me.Prefix = ds.Prefix
                Me.Namespace = ds.Namespace
                Me.Locale = ds.Locale
                Me.CaseSensitive = ds.CaseSensitive
                Me.EnforceConstraints = ds.EnforceConstraints
                ' ds holds only a schema, so this Merge adds columns to the typed table but no
                ' rows.
                Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
                Me.InitVars()
            Else
                Me.ReadXmlSchema(New XmlTextReader(New IO.StringReader(strSchema)))
            End If
            ' Runs after the schema is in place so the serialized rows have columns to load into.
            Me.GetSerializationData(info, context)

            Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)

            AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        End If
    End Sub

    ''' <summary>
    ''' Calls InitClassBase, then attaches descriptive string metadata at the dataset level that no
    ''' member of these classes reads. Because ExtendedProperties.Add rejects a key that is already
    ''' present, this may run only once per instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        Me.ExtendedProperties.Add("DataAdapterName", "SalesOrderStatusDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2005")
        Me.ExtendedProperties.Add("DataSetName", "SalesOrderStatusDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "ISalesOrderStatusDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "SalesOrderStatus")
        Me.ExtendedProperties.Add("ObjectDescription", "SalesOrderStatus")
        Me.ExtendedProperties.Add("ObjectType", "BusinessComponent")
        Me.ExtendedProperties.Add("ObjectPath", "\BusinessComponents")
        Me.ExtendedProperties.Add("NameSpace", "OrderPickingManagerDK")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("Deklarit.AddNewOptionToLowCardinality", "True")
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub

    ''' <summary>
    ''' Used by both the public constructor and InitializeDerivedDataSet. It creates a fresh typed
    ''' table and registers it, so it fails if a table named SalesOrderStatus is already present.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "SalesOrderStatusDataSet"
        Me.Namespace = "http://www.tempuri.org/SalesOrderStatus"

        Me.tableSalesOrderStatus = New SalesOrderStatusDataTable()
        Me.Tables.Add(Me.tableSalesOrderStatus)
    End Sub

    ''' <summary>
    ''' Typed table. InitClass builds the columns and caches them in the two column fields, rows
    ''' read them through the *Column properties, and IEnumerable lets callers loop over its rows
    ''' with For Each.
    ''' </summary>
    <Serializable()>
    Public Class SalesOrderStatusDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Set by InitClass for new tables and re-read by name in InitVars after cloning or
        ''' deserialization. A field stays Nothing if no column of that name exists.
        ''' </summary>
        Private columnSalesOrderStatusID As DataColumn

        Private columnIsGetDataFromDeviceRequired As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "SalesOrderStatus"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings only, without columns or rows; callers add those afterwards
        ''' with Merge. CaseSensitive, Locale and Namespace are copied only when they differ from
        ''' the source's dataset, so otherwise the new table keeps inheriting them from its own
        ''' dataset. Locales are compared by culture name. The source table must belong to a
        ''' DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If

            If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
                Me.Locale = table.Locale
            End If

            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If

            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Same as Rows.Count, which also counts rows marked Deleted that have not yet been
        ''' accepted.
        ''' </summary>
        <System.ComponentModel.BrowsableAttribute(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexes Rows directly, so an index outside 0 to Count - 1 throws, and the result can be
        ''' a Deleted row.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As SalesOrderStatusRow
            Get
                Return CType(Me.Rows(index), SalesOrderStatusRow)
            End Get
        End Property

        Public Event SalesOrderStatusRowChanged As SalesOrderStatusRowChangeEventHandler

        Public Event SalesOrderStatusRowChanging As SalesOrderStatusRowChangeEventHandler

        Public Event SalesOrderStatusRowDeleted As SalesOrderStatusRowChangeEventHandler

        Public Event SalesOrderStatusRowDeleting As SalesOrderStatusRowChangeEventHandler

        Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Overrides Function Clone() As DataTable
            Dim cln As SalesOrderStatusDataTable = CType(MyBase.Clone, SalesOrderStatusDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Overloads Sub AddSalesOrderStatusRow(ByVal row As SalesOrderStatusRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder below, which is why the cast holds. The row is
        ''' detached until it is added.
        ''' </summary>
        Public Function NewSalesOrderStatusRow() As SalesOrderStatusRow
            Return CType(Me.NewRow, SalesOrderStatusRow)
        End Function

        ''' <summary>
        ''' Together with GetRowType, this makes each row the table creates a SalesOrderStatusRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New SalesOrderStatusRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(SalesOrderStatusRow)
        End Function

        Public Sub RemoveSalesOrderStatusRow(ByVal row As SalesOrderStatusRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Only IsGetDataFromDeviceRequired is set here. NewRow already assigned the key from the
        ''' AutoIncrement sequence: -1 for the first row, then -2, -3 and so on.
        ''' </summary>
        Public Overloads Function AddSalesOrderStatusRow(ByVal isGetDataFromDeviceRequired As Boolean) As SalesOrderStatusRow
            Dim rowSalesOrderStatus As SalesOrderStatusRow = CType(Me.NewRow, SalesOrderStatusRow)
            rowSalesOrderStatus("IsGetDataFromDeviceRequired") = isGetDataFromDeviceRequired

            Me.Rows.Add(rowSalesOrderStatus)

            Return rowSalesOrderStatus
        End Function

        ''' <summary>
        ''' Searches by the primary key set in InitClass and returns Nothing when no row has that
        ''' ID.
        ''' </summary>
        Public Function FindBySalesOrderStatusID(ByVal salesOrderStatusID As Long) As SalesOrderStatusRow
            Return CType(Me.Rows.Find(New Object() {salesOrderStatusID}), SalesOrderStatusRow)
        End Function

        Friend Sub InitVars()
            Me.columnSalesOrderStatusID = MyBase.Columns("SalesOrderStatusID")
            Me.columnIsGetDataFromDeviceRequired = MyBase.Columns("IsGetDataFromDeviceRequired")
        End Sub

        Public Sub InitClass()
            ' Int64 key column: non-null, unique, and auto-numbered from seed -1 with step -1.
            Me.columnSalesOrderStatusID = New DataColumn("SalesOrderStatusID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnSalesOrderStatusID.AllowDBNull = False
            Me.columnSalesOrderStatusID.Caption = "Sales Order Status ID"
            Me.columnSalesOrderStatusID.Unique = True
            Me.columnSalesOrderStatusID.AutoIncrement = True
            Me.columnSalesOrderStatusID.AutoIncrementSeed = -1
            Me.columnSalesOrderStatusID.AutoIncrementStep = -1
            ' These extended properties are string metadata only and do not change how the
            ' DataColumn behaves.
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("IsKey", "true")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("Description", "Sales Order Status ID")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("Length", "12")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("Decimals", "0")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("DomainType", "AutoNumber")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSalesOrderStatusID.ExtendedProperties.Add("Deklarit.InternalName", "SalesOrderStatusID")
            Me.Columns.Add(Me.columnSalesOrderStatusID)

            Me.columnIsGetDataFromDeviceRequired = New DataColumn("IsGetDataFromDeviceRequired", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnIsGetDataFromDeviceRequired.AllowDBNull = False
            Me.columnIsGetDataFromDeviceRequired.Caption = "Is Get Data From Device Required"
            ' With AllowDBNull False and no real default, a row must have this value set before
            ' Rows.Add, or the add fails with NoNullAllowedException.
            Me.columnIsGetDataFromDeviceRequired.DefaultValue = Convert.DBNull
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("IsKey", "false")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("Description", "Is Get Data From Device Required")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("Length", "1")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("Decimals", "0")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("IsInReader", "true")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnIsGetDataFromDeviceRequired.ExtendedProperties.Add("Deklarit.InternalName", "IsGetDataFromDeviceRequired")
            Me.Columns.Add(Me.columnIsGetDataFromDeviceRequired)

            ' Lets Rows.Find work by ID and rejects a second row that has the same ID.
            Me.PrimaryKey = New DataColumn() {Me.columnSalesOrderStatusID}

            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "SalesOrderStatus")
            Me.ExtendedProperties.Add("Description", "SalesOrderStatus")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base handler runs first, so the untyped RowChanged fires before the typed event. The
        ''' typed event is raised only when it has subscribers. The cast holds because this table
        ''' builds only SalesOrderStatusRow objects; the other three overrides follow the same
        ''' pattern.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.SalesOrderStatusRowChangedEvent) Is Nothing) Then
                RaiseEvent SalesOrderStatusRowChanged(Me, New SalesOrderStatusRowChangeEvent(CType(e.Row, SalesOrderStatusRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.SalesOrderStatusRowChangingEvent) Is Nothing) Then
                RaiseEvent SalesOrderStatusRowChanging(Me, New SalesOrderStatusRowChangeEvent(CType(e.Row, SalesOrderStatusRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.SalesOrderStatusRowDeletedEvent) Is Nothing) Then
                RaiseEvent SalesOrderStatusRowDeleted(Me, New SalesOrderStatusRowChangeEvent(CType(e.Row, SalesOrderStatusRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.SalesOrderStatusRowDeletingEvent) Is Nothing) Then
                RaiseEvent SalesOrderStatusRowDeleting(Me, New SalesOrderStatusRowChangeEvent(CType(e.Row, SalesOrderStatusRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Describes the table for schema export as a sequence: any number of elements from the XSD
        ''' namespace, then one diffgram element. Two fixed attributes carry the dataset's namespace
        ''' and the table class name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
            Dim ds As SalesOrderStatusDataSet = New SalesOrderStatusDataSet()

            xs.Add(ds.GetSchemaSerializable())
            Dim any1 As XmlSchemaAny = New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)

            Dim any2 As XmlSchemaAny = New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)

            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)

            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "SalesOrderStatusDataTable"
            type.Attributes.Add(attribute2)

            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores columns and rows, and InitVars then re-caches the two
        ''' column fields by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property SalesOrderStatusIDColumn() As DataColumn
            Get
                Return Me.columnSalesOrderStatusID
            End Get
        End Property

        Public ReadOnly Property IsGetDataFromDeviceRequiredColumn() As DataColumn
            Get
                Return Me.columnIsGetDataFromDeviceRequired
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Each property reads and writes through the owning table's cached columns, so a row depends
    ''' on that table's InitVars having run.
    ''' </summary>
    Public Class SalesOrderStatusRow
        Inherits DataRow

        Private tableSalesOrderStatus As SalesOrderStatusDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The table is cached at construction. Rows are built only by NewRowFromBuilder, so
            ' the cast holds.
            Me.tableSalesOrderStatus = CType(Me.Table, SalesOrderStatusDataTable)
        End Sub

        Public Property SalesOrderStatusID() As Long
            Get
                ' CLng throws on DBNull. Call IsSalesOrderStatusIDNull first when the value may be
                ' missing.
                Return CLng(Me(Me.tableSalesOrderStatus.SalesOrderStatusIDColumn))
            End Get
            Set(ByVal value As Long)
                Me(Me.tableSalesOrderStatus.SalesOrderStatusIDColumn) = value
            End Set
        End Property

        Public Function IsSalesOrderStatusIDNull() As Boolean
            Return Me.IsNull(Me.tableSalesOrderStatus.SalesOrderStatusIDColumn)
        End Function

        ''' <summary>
        ''' A DBNull value makes CBool throw InvalidCastException. That exception is wrapped in a
        ''' StrongTypingException, so call IsIsGetDataFromDeviceRequiredNull first to avoid it.
        ''' </summary>
        Public Property IsGetDataFromDeviceRequired() As Boolean
            Get
                Try
                    Return CBool(Me(Me.tableSalesOrderStatus.IsGetDataFromDeviceRequiredColumn))
                Catch ex As InvalidCastException
                    Throw New StrongTypingException("Cannot get value IsGetDataFromDeviceRequired because it is DBNull.", ex)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableSalesOrderStatus.IsGetDataFromDeviceRequiredColumn) = value
            End Set
        End Property

        Public Function IsIsGetDataFromDeviceRequiredNull() As Boolean
            Return Me.IsNull(Me.tableSalesOrderStatus.IsGetDataFromDeviceRequiredColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull, the state that IsIsGetDataFromDeviceRequiredNull reports.
        ''' </summary>
        Public Sub SetIsGetDataFromDeviceRequiredNull()
            Me(Me.tableSalesOrderStatus.IsGetDataFromDeviceRequiredColumn) = Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Event data for the four typed row events. It carries the row and the DataRowAction taken
    ''' from the untyped event and is set only in the constructor.
    ''' </summary>
    Public Class SalesOrderStatusRowChangeEvent
        Inherits EventArgs

        Private eventRow As SalesOrderStatusRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As SalesOrderStatusRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As SalesOrderStatusRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Signature shared by the four typed row events that SalesOrderStatusDataTable raises.
    ''' </summary>
    Public Delegate Sub SalesOrderStatusRowChangeEventHandler(ByVal sender As Object, ByVal e As SalesOrderStatusRowChangeEvent)
End Class
