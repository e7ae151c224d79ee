Imports System
Imports System.Collections
Imports System.Data
Imports System.Threading
Imports System.Resources
Imports System.Globalization
Imports Deklarit.Data
Imports Deklarit.Configuration
Imports Deklarit.Utils

''' <summary>
''' Read-only adapter that loads rows of SalesOrderDetail joined to SalesOrder, filtered by the
''' order's SalesOrderNo, into the SalesOrderDetail table of a vwSalesOrderDetailDataSet. The typed
''' Fill and FillPage overloads each run Initialize, take a connection, build and run the SQL in
''' executePrivate and end in Cleanup; the untyped overloads route into them.
''' </summary>
Public Class vwSalesOrderDetailDataAdapter
	Implements System.Data.IDataAdapter
	Implements IvwSalesOrderDetailDataAdapter
	''' <summary>
	''' Target of the current fill; executePrivate and AddRowSalesorderdetail add rows to this set,
	''' so it must be assigned before either runs.
	''' </summary>
	Private vwSalesOrderDetailSet As vwSalesOrderDetailDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' filterCondition keeps the text given to Filter, and filterString holds the fragment derived
	''' from it that executePrivate places right after WHERE.
	''' </summary>
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	''' <summary>
	''' List of OrderAttribute entries; an empty list gives no ORDER BY clause.
	''' </summary>
	Private orderArray As ArrayList

	''' <summary>
	''' Cached one-element parameter array whose Value remembers the last SalesOrderNo, letting the
	''' Fill and FillPage overloads without that argument repeat the previous query.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()

    #Region "SalesorderdetailProperties"
    'Begin Add Properties
	Dim rowSalesOrderDetail as vwSalesOrderDetailDataSet.SalesOrderDetailRow    
	
	Dim m_RecordCount As Integer 
	Dim m_TopRowCount As Integer 
	Dim m_SalesOrderDetailID as Long
	Dim m_SalesOrderID as Long
	
    Dim scmdbuf As String
    Dim m_WhereString As String
	Dim sWhereSep As String
    
    ''' <summary>
    ''' Per-column null flags, read after each column fetch in executePrivate to decide whether the
    ''' row gets DBNull or the fetched value.
    ''' </summary>
    Dim m__SalesOrderDetailIDIsNull As Boolean
	Dim m__SalesOrderIDIsNull As Boolean
	Dim m__SalesOrderNoIsNull As Boolean
	Dim m__ItemNoIsNull As Boolean
	Dim m__ItemDescriptionIsNull As Boolean
	Dim m__ItemQtyIsNull As Boolean
	Dim m__ItemActualQtyIsNull As Boolean
	
	Dim m_strSalesOrderNo As String
	
	Dim m_SalesOrderNo as String
	Dim m_ItemNo as String
	Dim m_ItemDescription as String
	Dim m_ItemQty as String
	Dim m_ItemActualQty as String
	
    ' End Add Properties 
	#End Region

	''' <summary>
	''' Qualified column names indexed by the Attribute enum, so the order of entries must match the
	''' enum values 0 to 6.
	''' </summary>
	Private Shared attributeNames As String() = { _
		"TM1.[SalesOrderDetailID]", _
		"TM1.[SalesOrderID]", _
		"T2.[SalesOrderNo]", _
		"TM1.[ItemNo]", _
		"TM1.[ItemDescription]", _
		"TM1.[ItemQty]", _
		"TM1.[ItemActualQty]" _
		}


    ''' <summary>
    ''' Builds the data store with the same thread-slot name that Initialize reads, so a transaction
    ''' stored in that slot is picked up. Order starts empty, so both order strings are empty until
    ''' a fill recomputes them.
    ''' </summary>
    Public Sub New()
        dsDefault = New Deklarit.Data.DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Salesorderdetail()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

	Public Property [Order] () As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds an ORDER BY clause; attributes whose flag equals AscendingOrder are left plain and
    ''' the rest get DESC, so passing False yields the reverse sort. Example: ItemNo ascending and
    ''' ItemQty descending with True give " ORDER BY  TM1.[ItemNo],  TM1.[ItemQty] DESC"; with
    ''' False, ItemNo gets DESC and ItemQty does not. An empty list returns "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAttribute As OrderAttribute
        Dim strOrder As String = ""
        Dim strSep As String = ""

        If (ListOrder.Count > 0) Then
            strSep = " ORDER BY "
        End If

        For Each orderAttribute In ListOrder
            If orderAttribute.OrderAttributeAscending = AscendingOrder Then
                strOrder = strOrder & strSep & " " & orderAttribute.OrderAttributeString
            Else
                strOrder = strOrder & strSep & " " & orderAttribute.OrderAttributeString & " DESC"
            End If
            strSep = ", "
        Next
		
        Return strOrder
    End Function

    ''' <summary>
    ''' The getter is fixed at Passthrough; MissingSchemaAction below is fixed at Ignore the same
    ''' way.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)

        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each access, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New System.Data.Common.DataTableMappingCollection()
        End Get
    End Property

    ''' <summary>
    ''' Adds no schema; it only returns the tables already in the dataset as an array. The upper
    ''' bound Count - 1 gives an empty array when the dataset has no tables.
    ''' </summary>
    Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

' Begin Fill Schema
        Dim adoTables() As System.Data.DataTable = New DataTable(dataSet.Tables.Count - 1) {}  'dkM-DataSetOmit-
        dataSet.Tables.CopyTo(adoTables, 0)
        Return adoTables

        'End Fill Schema
    End Function

	''' <summary>
	''' The adapter only reads, so Update always throws.
	''' </summary>
	Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
' Begin Update
        Throw New InvalidOperationException() 'dk-Don't update records
'End Update
     End Function

	''' <summary>
	''' Creates the single SqlClient parameter on first use and returns the same array afterwards.
	''' </summary>
	Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		if fillDataParameters Is Nothing then
                Dim dbFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
                Dim parameter As System.Data.Common.DbParameter = dbFactory.CreateParameter()
                parameter.ParameterName = "strSalesOrderNo" 
                parameter.DbType = DbType.AnsiString
                fillDataParameters = New System.Data.Common.DbParameter() {parameter}
		End If
		Return fillDataParameters
	End Function
	
	''' <summary>
	''' Goes through GetFillParameters so the array exists before its first slot is written.
	''' </summary>
	Private Sub SetFillParameters(ByVal strSalesOrderNo As String)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = strSalesOrderNo
	End Sub

	''' <summary>
	''' Loads every matching row: the maxRows of -1 passed below makes the row limit in
	''' executePrivate unreachable. Returns 0 whatever the row count.
	''' </summary>
	Overridable Overloads Function Fill(ByVal dataSet As vwSalesOrderDetailDataSet, ByVal strSalesOrderNo As String) As Integer Implements IvwSalesOrderDetailDataAdapter.Fill
		Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwSalesOrderDetailSet = dataSet
		' The argument is copied into m_strSalesOrderNo only after Initialize, which resets that
		' field to an empty string.
		SetFillParameters( strSalesOrderNo )
		m_strSalesOrderNo= strSalesOrderNo
        ' Recomputed on each fill so changes to Order after construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Finally runs Cleanup even when the query throws or executePrivate returns early.
        Try
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return 0
	End Function
     
	''' <summary>
	''' Loads at most maxRows rows that come after the first startRow rows of the current order;
	''' startRow 0 uses a plain TOP query, otherwise executePrivate counts the matches first.
	''' </summary>
	Overridable Overloads Function FillPage(ByVal dataSet As vwSalesOrderDetailDataSet, ByVal strSalesOrderNo As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSalesOrderDetailDataAdapter.FillPage
		Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwSalesOrderDetailSet = dataSet
        SetFillParameters(strSalesOrderNo)
        m_strSalesOrderNo= strSalesOrderNo

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
	End Function
     
	''' <summary>
	''' Returns the number of SalesOrderDetail rows whose order has the given SalesOrderNo, ignoring
	''' Filter, and also stores that number as the parameter for later parameterless fills.
	''' </summary>
	Overridable Function GetRecordCount(ByVal strSalesOrderNo as String) As Integer Implements IvwSalesOrderDetailDataAdapter.GetRecordCount
		Dim reccount as Integer
		
		Try
            SetFillParameters(strSalesOrderNo)
            reccount = GetInternalRecordCount(strSalesOrderNo)

		Finally
			Cleanup()
		End Try
        Return reccount
	End Function
	
	''' <summary>
	''' Shared by GetRecordCount and the paging branch of executePrivate; it takes its own
	''' connection for the current transaction, runs SELECT COUNT(*) over the same join and leaves
	''' the count in m_RecordCount as well as returning it.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal strSalesOrderNo as String) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		
		Dim sWhereString as String
		sWhereString =  " WHERE T2.[SalesOrderNo] = @strSalesOrderNo"
		
		scmdbuf = "SELECT COUNT(*) FROM (" _
 & "[SalesOrderDetail] T1 INNER JOIN [SalesOrder] T2 ON T2.[SalesOrderID] = T1.[SalesOrderID]" & ")" _
 & sWhereString & " " _
 & " " 
        
        cmSalesOrderDetailSelect1 = connDefault.GetCommand(scmdbuf, False)

		' If the command already carries its parameter, it is not added a second time.
		If cmSalesOrderDetailSelect1.IDbCommand.Parameters.Count = 0 Then
			cmSalesOrderDetailSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSalesOrderNo", DbType.AnsiString, 50))
		End If

		cmSalesOrderDetailSelect1.SetParameter(0, strSalesOrderNo)
		cmSalesOrderDetailSelect1.ErrorMask = cmSalesOrderDetailSelect1.ErrorMask Or ErrorMask.ReturnsNoRows
        SalesOrderDetailSelect1 = cmSalesOrderDetailSelect1.FetchData
        ' A DBNull count is treated as 0.
        If SalesOrderDetailSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = SalesOrderDetailSelect1.GetInt32(0)
        End If
        SalesOrderDetailSelect1.Close()
		return m_RecordCount		
	End Function

	''' <summary>
	''' This adds records from the table to the dataSet.  
	''' </summary>
    Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwSalesOrderDetailDataAdapter.Fill
        ' A typed dataset is filled directly; any other dataset receives the rows by merging a
        ' freshly filled typed set into it.
        vwSalesOrderDetailSet = TryCast(dataSet, vwSalesOrderDetailDataSet)
        If Not vwSalesOrderDetailSet Is Nothing Then
            Return Fill(vwSalesOrderDetailSet)
        End If

    ' begin actual wrapper
        vwSalesOrderDetailSet = New vwSalesOrderDetailDataSet()
        Fill(vwSalesOrderDetailSet)
        dataSet.Merge(vwSalesOrderDetailSet)
        Return 0
    ' end actual wrapper
    End Function

	''' <summary>
	''' This adds records from the table to the dataSet. 
	''' </summary>
    Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As System.Int32 Implements IvwSalesOrderDetailDataAdapter.FillPage
        vwSalesOrderDetailSet = TryCast(dataSet, vwSalesOrderDetailDataSet)
        If Not vwSalesOrderDetailSet Is Nothing Then
            Return FillPage(vwSalesOrderDetailSet, startRow, maxRows)
        End If

    ' begin actual wrapper
        vwSalesOrderDetailSet = New vwSalesOrderDetailDataSet()
        FillPage(vwSalesOrderDetailSet, startRow, maxRows)
        dataSet.Merge(vwSalesOrderDetailSet)
        Return 0
    ' end actual wrapper
    End Function
  
    ''' <summary>
	''' This adds records from the table to the vwSalesOrderDetailDataSet.  
	''' </summary>
    Overridable Overloads Function Fill(ByVal dataSet As vwSalesOrderDetailDataSet) As Integer Implements IvwSalesOrderDetailDataAdapter.Fill
        ' Reuses the SalesOrderNo from the previous fill or count; with none stored yet it throws
        ' ArgumentException.
        If Not fillDataParameters Is Nothing Then
            Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
	''' This adds records from the table to the vwSalesOrderDetailDataSet. 
	''' </summary>
    Overridable Overloads Function FillPage(ByVal dataSet As vwSalesOrderDetailDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSalesOrderDetailDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

	''' <summary>
	''' This adds records from the table to the dataSet.  
	''' </summary>
	Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer) 
		Dim rowCount As Integer = 0
		Dim totalRecCount as Integer
		
		' The SalesOrderNo test always follows WHERE, with filterString placed between them.
		m_WhereString = " WHERE " & filterString & " " & " T2.[SalesOrderNo] = @strSalesOrderNo"
		
		' Three shapes: a negative maxRows loads everything, startRow 0 uses TOP maxRows, and any
		' other startRow pages with nested TOP queries.
		If maxRows >= 0 Then	
			if startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & " " & _
					" TM1.[SalesOrderDetailID], TM1.[SalesOrderID], T2.[SalesOrderNo], TM1.[ItemNo], TM1.[ItemDescription], TM1.[ItemQty], TM1.[ItemActualQty] FROM (" _
 & "[SalesOrderDetail] TM1 INNER JOIN [SalesOrder] T2 ON T2.[SalesOrderID] = TM1.[SalesOrderID]" & ")" _
 & m_WhereString _
 & "" _
            & orderString & _
					""
			else
				' m_WhereString always begins with " WHERE ", so the trimmed text is never empty
				' and sWhereSep ends up as " AND ".
				Dim strWhereString As String = m_WhereString.TrimEnd(" "c)
				if String.Compare(strWhereString, ("").TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0 Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				totalRecCount =	GetInternalRecordCount(m_strSalesOrderNo)
				' Rows actually left for the page. Example: 25 matches, startRow 20 and maxRows 10
				' give 5; with 15 matches the result is 0 and the method returns without querying.
				m_TopRowCount= IIf( totalRecCount >= startRow + maxRows , maxRows, IIf(totalRecCount >= startRow, totalRecCount - startRow, 0 ))

				if m_TopRowCount = 0 Then
					Exit Sub
				End If
				' Keeps the rows whose ID is among the first maxRows IDs, in orderString order,
				' that are not among the first startRow IDs under the same order and filter; the
				' outer query sorts them again.
				scmdbuf = "SELECT " & _
					"TM1.[SalesOrderDetailID], TM1.[SalesOrderID], T2.[SalesOrderNo], TM1.[ItemNo], TM1.[ItemDescription], TM1.[ItemQty], TM1.[ItemActualQty] FROM (" _
 & "[SalesOrderDetail] TM1 INNER JOIN [SalesOrder] T2 ON T2.[SalesOrderID] = TM1.[SalesOrderID]" & ")" _
 & " WHERE TM1.[SalesOrderDetailID] " _
 & "IN ( SELECT TOP " & maxRows.ToString() &	" " & "TM1.[SalesOrderDetailID] " _
 & " FROM (" _
 & "[SalesOrderDetail] TM1 INNER JOIN [SalesOrder] T2 ON T2.[SalesOrderID] = TM1.[SalesOrderID]" & ")" _
 & m_WhereString _
 & "" _
 & sWhereSep & "TM1.[SalesOrderDetailID] " _
 & "NOT IN ( SELECT TOP " & startRow.ToString() & " " & "TM1.[SalesOrderDetailID] " _
 & " FROM (" _
 & "[SalesOrderDetail] TM1 INNER JOIN [SalesOrder] T2 ON T2.[SalesOrderID] = TM1.[SalesOrderID]" & ")" _
 & m_WhereString _
 & "" _
 & orderString & ")" _
            & orderString & ")"  _
            & orderString & _
					""
			end if 
		Else
			scmdbuf = "SELECT " & _
				"TM1.[SalesOrderDetailID], TM1.[SalesOrderID], T2.[SalesOrderNo], TM1.[ItemNo], TM1.[ItemDescription], TM1.[ItemQty], TM1.[ItemActualQty] FROM (" _
 & "[SalesOrderDetail] TM1 INNER JOIN [SalesOrder] T2 ON T2.[SalesOrderID] = TM1.[SalesOrderID]" & ")" _
 & m_WhereString _
 & "" _
            & orderString & _
				" "
		End If 
		
        ' BEFORE FILL 

        cmSalesOrderDetailSelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmSalesOrderDetailSelect2.IDbCommand.Parameters.Count = 0 Then
			cmSalesOrderDetailSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSalesOrderNo", DbType.AnsiString, 50))
		End If
		
		cmSalesOrderDetailSelect2.SetParameter(0, m_strSalesOrderNo)
		cmSalesOrderDetailSelect2.ErrorMask = cmSalesOrderDetailSelect2.ErrorMask Or ErrorMask.ReturnsNoRows
        SalesOrderDetailSelect2 = cmSalesOrderDetailSelect2.FetchData()

		' Stops at end of data or once maxRows rows are added; with maxRows -1 the count never
		' matches, so all rows are read.
		While cmSalesOrderDetailSelect2.HasMoreRows And rowCount <> maxRows
			m_SalesOrderDetailID = dsDefault.Db.GetInt64(SalesOrderDetailSelect2, 0, m__SalesOrderDetailIDIsNull)
			m_SalesOrderID = dsDefault.Db.GetInt64(SalesOrderDetailSelect2, 1, m__SalesOrderIDIsNull)
			m_SalesOrderNo = dsDefault.Db.GetString(SalesOrderDetailSelect2, 2, m__SalesOrderNoIsNull)
			m_ItemNo = dsDefault.Db.GetString(SalesOrderDetailSelect2, 3, m__ItemNoIsNull)
			m_ItemDescription = dsDefault.Db.GetString(SalesOrderDetailSelect2, 4, m__ItemDescriptionIsNull)
			m_ItemQty = dsDefault.Db.GetString(SalesOrderDetailSelect2, 5, m__ItemQtyIsNull)
			m_ItemActualQty = dsDefault.Db.GetString(SalesOrderDetailSelect2, 6, m__ItemActualQtyIsNull)
			rowSalesOrderDetail = vwSalesOrderDetailSet.SalesOrderDetail.NewSalesOrderDetailRow()
			' A set null flag stores DBNull in the column; otherwise the fetched value is stored.
			rowSalesOrderDetail("SalesOrderDetailID") = Iif ( m__SalesOrderDetailIDIsNull, Convert.DBNull, m_SalesOrderDetailID )
			rowSalesOrderDetail("SalesOrderID") = Iif ( m__SalesOrderIDIsNull, Convert.DBNull, m_SalesOrderID )
			rowSalesOrderDetail("SalesOrderNo") = Iif ( m__SalesOrderNoIsNull, Convert.DBNull, m_SalesOrderNo )
			rowSalesOrderDetail("ItemNo") = Iif ( m__ItemNoIsNull, Convert.DBNull, m_ItemNo )
			rowSalesOrderDetail("ItemDescription") = Iif ( m__ItemDescriptionIsNull, Convert.DBNull, m_ItemDescription )
			rowSalesOrderDetail("ItemQty") = Iif ( m__ItemQtyIsNull, Convert.DBNull, m_ItemQty )
			rowSalesOrderDetail("ItemActualQty") = Iif ( m__ItemActualQtyIsNull, Convert.DBNull, m_ItemActualQty )
            ' Adds the row to the table and marks it unchanged.
            AddRowSalesorderdetail()
			rowCount = rowCount + 1
			cmSalesOrderDetailSelect2.HasMoreRows = SalesOrderDetailSelect2.Read()
			End While
			
			SalesOrderDetailSelect2.Close
        ' deKlarit Fill_OnAfterExecute Category start
		' deKlarit Fill_OnAfterExecute Category end

       
		Cleanup()
	End Sub

    ''' <summary>
    ''' Disposes the data store that fills and counts draw their connections from.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowSalesorderdetail()
        vwSalesOrderDetailSet.SalesOrderDetail.AddSalesOrderDetailRow(rowSalesOrderDetail)
        ' AcceptChanges leaves loaded rows in the Unchanged state, so the dataset does not report
        ' them as pending inserts.
        rowSalesOrderDetail.AcceptChanges()
    End Sub

    ''' <summary>
    ''' The getter returns the raw condition; the setter also passes it through
    ''' QueryHelper.AddFilterString and keeps that result for the WHERE clause.
    ''' </summary>
    Public Property Filter() As String Implements IvwSalesOrderDetailDataAdapter.Filter
        Get
            Return filterCondition
        End Get

        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


    Private Sub Init_order_Salesorderdetail()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' One sort key: the column chosen through the Attribute enum, its direction, and its SQL name
    ''' looked up from attributeNames.
    ''' </summary>
    Public Class OrderAttribute

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' The single-argument form sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
    End Class

	''' <summary>
	''' Maps an Attribute value to its qualified column name.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

    Private dsDefault As Deklarit.Data.DataStore

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Connection obtained from dsDefault for daCurrentTransaction at the start of each fill or
    ''' count.
    ''' </summary>
    Private connDefault As Deklarit.Data.ReadWriteConnection


    'Begin Commands Declaration
	Private cmSalesOrderDetailSelect1 As ReadWriteCommand
	''' <summary>
	''' Select1 runs the count query and Select2 the row query; each reader is closed after use.
	''' </summary>
	Private SalesOrderDetailSelect1 As IDataReader
	
    
    Private cmSalesOrderDetailSelect2 As ReadWriteCommand
	Private SalesOrderDetailSelect2 As IDataReader
	
    
    
	'End Commands Declaration


    Private Sub Initialize()
        ' Resets all per-query state so nothing from an earlier fill carries over.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        ' Begin const Initialize
        
        m_strSalesOrderNo = ""
		
        scmdbuf = ""
        m_WhereString = ""
		
		m_RecordCount = 0
		
        sWhereSep = ""
        m_TopRowCount = 0
        
        m__SalesOrderDetailIDIsNull = False
		m_SalesOrderDetailID = 0
		m__SalesOrderIDIsNull = False
		m_SalesOrderID = 0
		m__SalesOrderNoIsNull = False
		m_SalesOrderNo = ""
		m__ItemNoIsNull = False
		m_ItemNo = ""
		m__ItemDescriptionIsNull = False
		m_ItemDescription = ""
		m__ItemQtyIsNull = False
		m_ItemQty = ""
		m__ItemActualQtyIsNull = False
		m_ItemActualQty = ""


        ' With no transaction, or one whose Connection is Nothing, the adapter takes the
        ' transaction stored in the thread's named data slot instead.
        If (Transaction Is Nothing OrElse Transaction.Connection Is Nothing) Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub
    
	''' <summary>
	''' Values double as indexes into attributeNames and match the column order of the SELECT list
	''' that executePrivate reads by position.
	''' </summary>
	Enum Attribute
		SalesOrderDetailID = 0
		SalesOrderID = 1
		SalesOrderNo = 2
		ItemNo = 3
		ItemDescription = 4
		ItemQty = 5
		ItemActualQty = 6
	End Enum

End Class
