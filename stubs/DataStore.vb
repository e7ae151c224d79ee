' Stand-in for the Deklarit runtime's data access classes (Deklarit.Data): DataStore,
' ReadWriteConnection, ReadWriteCommand and ErrorMask, running on SQLite in place of SQL Server.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Namespace Deklarit.Data

    ''' <summary>
    ''' Error kinds a command may be told to expect. With ForeignKey or ForeignKeyError set, a
    ''' foreign-key refusal sets ReadWriteCommand.ForeignKeyError instead of throwing.
    ''' </summary>
    <Flags()>
    Public Enum ErrorMask
        ConstraintViolation = 1
        ContainedViolation = 2
        DuplicateKeyError = 4
        ForeignKey = 8
        ForeignKeyError = 16
        Lock = 32
        NotFound = 64
        ReturnsNoRows = 128
        UniqueKey = 256
        ViolationUnique = 512
    End Enum

    ''' <summary>
    ''' Hands out one connection per store, or the connection of the transaction it is given.
    ''' </summary>
    Public Class DataStore
        Implements IDisposable

        Private ReadOnly m_Handler As SqlServer2005Handler
        Private ReadOnly m_ConnectionString As String
        Private m_Connection As ReadWriteConnection

        Public Sub New(ByVal handler As SqlServer2005Handler, ByVal providerName As String, ByVal connectionString As String, ByVal slotName As String)
            m_Handler = handler
            m_ConnectionString = connectionString
        End Sub

        Public ReadOnly Property Db() As SqlServer2005Handler
            Get
                Return m_Handler
            End Get
        End Property

        Public Function GetReadWriteConnection(ByVal transaction As IDbTransaction) As ReadWriteConnection
            If m_Connection Is Nothing Then
                m_Connection = New ReadWriteConnection(m_Handler, m_ConnectionString, CType(transaction, SqliteTransaction))
            End If
            Return m_Connection
        End Function

        Public Function GetDbParameter(ByVal name As String, ByVal dbType As DbType, Optional ByVal size As Integer = 0) As DbParameter
            Dim parameter As New SqliteParameter()
            parameter.ParameterName = name
            parameter.DbType = dbType
            parameter.Size = size
            Return parameter
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If m_Connection IsNot Nothing Then
                m_Connection.Close()
                m_Connection = Nothing
            End If
        End Sub
    End Class

    ''' <summary>
    ''' A connection of its own, or one joined from another transaction. Transaction calls act only
    ''' on a transaction of its own.
    ''' </summary>
    Public Class ReadWriteConnection
        Private ReadOnly m_Handler As SqlServer2005Handler
        Private ReadOnly m_Connection As SqliteConnection
        Private ReadOnly m_Joined As SqliteTransaction
        Private m_Own As SqliteTransaction

        Friend Sub New(ByVal handler As SqlServer2005Handler, ByVal connectionString As String, ByVal joined As SqliteTransaction)
            m_Handler = handler
            m_Joined = joined
            If joined Is Nothing Then
                m_Connection = OpenConnection(connectionString)
            Else
                m_Connection = joined.Connection
            End If
        End Sub

        Friend Shared Function OpenConnection(ByVal connectionString As String) As SqliteConnection
            Dim connection As New SqliteConnection(connectionString)
            connection.Open()
            Using pragma As SqliteCommand = connection.CreateCommand()
                ' SQLite checks foreign keys only on connections that switch them on, unlike SQL
                ' Server, which always enforces them; without this, ExecuteStmt would never meet
                ' the refusal it maps to ForeignKeyError.
                pragma.CommandText = "PRAGMA foreign_keys = ON"
                pragma.ExecuteNonQuery()
            End Using
            Return connection
        End Function

        Friend ReadOnly Property Transaction() As SqliteTransaction
            Get
                Return If(m_Own, m_Joined)
            End Get
        End Property

        Public Function GetCommand(ByVal sql As String, ByVal prepare As Boolean) As ReadWriteCommand
            Dim command As SqliteCommand = m_Connection.CreateCommand()
            command.CommandText = m_Handler.Rewrite(sql)
            ' SQL Server's UPDLOCK locks only the rows read; here FetchData first runs a DELETE
            ' that matches no row, which still takes SQLite's single write lock for the whole
            ' database file. So another connection's write transaction makes the read report
            ' Locked even when it holds a different row.
            Dim locked As Match = Regex.Match(sql, "\[(\w+)\]\s*WITH\s*\(\s*UPDLOCK\s*\)", RegexOptions.IgnoreCase)
            Return New ReadWriteCommand(Me, command, If(locked.Success, "DELETE FROM [" & locked.Groups(1).Value & "] WHERE 0 = 1", Nothing))
        End Function

        Public Sub BeginTransaction()
            If m_Joined Is Nothing Then
                m_Own = m_Connection.BeginTransaction(deferred:=True)
            End If
        End Sub

        Public Sub Commit()
            If m_Own IsNot Nothing Then
                m_Own.Commit()
                m_Own = Nothing
            End If
        End Sub

        Public Sub Rollback()
            If m_Own IsNot Nothing Then
                m_Own.Rollback()
                m_Own = Nothing
            End If
        End Sub

        Public Sub Close()
            If m_Joined Is Nothing Then
                m_Connection.Close()
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Runs one statement on its connection's current transaction. Busy or locked answers set
    ''' Locked instead of throwing.
    ''' </summary>
    Public Class ReadWriteCommand
        Private ReadOnly m_Connection As ReadWriteConnection
        Private ReadOnly m_Command As SqliteCommand
        Private ReadOnly m_LockSql As String

        Public HasMoreRows As Boolean
        Public Locked As Boolean
        Public ForeignKeyError As Boolean
        Public ErrorMask As ErrorMask

        Friend Sub New(ByVal connection As ReadWriteConnection, ByVal command As SqliteCommand, ByVal lockSql As String)
            m_Connection = connection
            m_Command = command
            m_LockSql = lockSql
        End Sub

        Public ReadOnly Property IDbCommand() As IDbCommand
            Get
                Return m_Command
            End Get
        End Property

        Public Sub SetParameter(ByVal index As Integer, ByVal value As Object)
            CType(m_Command.Parameters(index), IDataParameter).Value = If(value, DBNull.Value)
        End Sub

        Private Function Prepared() As SqliteCommand
            m_Command.Transaction = m_Connection.Transaction
            Return m_Command
        End Function

        ''' <summary>
        ''' Runs the query and moves to its first row. A SELECT WITH (UPDLOCK) first takes the
        ''' write lock, so a row held by another transaction gives Locked.
        ''' </summary>
        Public Function FetchData() As IDataReader
            Try
                If m_LockSql IsNot Nothing Then
                    Using lockCommand As SqliteCommand = m_Command.Connection.CreateCommand()
                        lockCommand.CommandText = m_LockSql
                        lockCommand.Transaction = m_Connection.Transaction
                        ' Microsoft.Data.Sqlite retries a busy database until CommandTimeout
                        ' seconds pass, so another writer's lock gives Locked after about a second
                        ' instead of its default thirty.
                        lockCommand.CommandTimeout = 1
                        lockCommand.ExecuteNonQuery()
                    End Using
                End If
                Dim reader As IDataReader = Prepared().ExecuteReader()
                HasMoreRows = reader.Read()
                Return reader
            Catch ex As SqliteException When IsBusy(ex)
                Locked = True
                HasMoreRows = False
                Return New DataTable().CreateDataReader()
            End Try
        End Function

        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As IDataReader
            Return Prepared().ExecuteReader(behavior)
        End Function

        Public Function ExecuteStmt() As Integer
            Try
                Return Prepared().ExecuteNonQuery()
            Catch ex As SqliteException When IsBusy(ex)
                Locked = True
            Catch ex As SqliteException When ex.SqliteExtendedErrorCode = SQLitePCL.raw.SQLITE_CONSTRAINT_FOREIGNKEY AndAlso (ErrorMask And (ErrorMask.ForeignKey Or ErrorMask.ForeignKeyError)) <> 0
                ForeignKeyError = True
            End Try
            Return 0
        End Function

        Private Shared Function IsBusy(ByVal ex As SqliteException) As Boolean
            Return ex.SqliteErrorCode = SQLitePCL.raw.SQLITE_BUSY OrElse ex.SqliteErrorCode = SQLitePCL.raw.SQLITE_LOCKED
        End Function
    End Class

End Namespace
