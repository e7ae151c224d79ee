' Stand-in for the Deklarit runtime's configuration and transaction classes (Configuration,
' DeklaritTransaction and IDeklaritTransaction, and the Deklarit.Configuration interfaces).
Imports System.Threading
Imports Microsoft.Data.Sqlite

''' <summary>
''' The configuration the caller hands in, and the values the adapters and readers take from it.
''' </summary>
Public NotInheritable Class Configuration
    Public Shared Property Instance() As Deklarit.Configuration.IDeklaritConfiguration

    Public Shared ReadOnly Property ConnectionString() As String
        Get
            Return Instance.ConnectionString
        End Get
    End Property

    Public Shared ReadOnly Property ReaderCommandBehavior() As CommandBehavior
        Get
            Return Instance.ReaderCommandBehavior
        End Get
    End Property
End Class

Public Interface IDeklaritTransaction
    Inherits IDisposable
    Sub Commit()
    Sub Rollback()
End Interface

''' <summary>
''' Opens its own connection and transaction and stores the transaction in the thread's named data
''' slot, where the adapters and readers on the same thread join it.
''' </summary>
Public Class DeklaritTransaction
    Implements IDeklaritTransaction

    Public Const TransactionSlotName As String = "DeklaritTransaction"

    Private ReadOnly m_Connection As SqliteConnection
    Private m_Transaction As SqliteTransaction

    Public Sub New()
        Me.New(IsolationLevel.Serializable)
    End Sub

    Public Sub New(ByVal level As IsolationLevel)
        m_Connection = Deklarit.Data.ReadWriteConnection.OpenConnection(Configuration.ConnectionString)
        m_Transaction = m_Connection.BeginTransaction(level)
        Thread.SetData(Thread.GetNamedDataSlot(TransactionSlotName), m_Transaction)
    End Sub

    Public Sub Commit() Implements IDeklaritTransaction.Commit
        m_Transaction.Commit()
        Dispose()
    End Sub

    Public Sub Rollback() Implements IDeklaritTransaction.Rollback
        m_Transaction.Rollback()
        Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Transaction IsNot Nothing Then
            m_Transaction.Dispose()
            m_Transaction = Nothing
            Thread.SetData(Thread.GetNamedDataSlot(TransactionSlotName), Nothing)
            m_Connection.Close()
        End If
    End Sub
End Class

Namespace Deklarit.Configuration

    Public Interface IDeklaritConfiguration
        ReadOnly Property ConnectionString() As String
        ReadOnly Property ReaderCommandBehavior() As CommandBehavior
    End Interface

    Public Interface IConnectedDataAdapterFactory
        Property EnterpriseLibraryConfigurationContext() As Object
        Property IDeklaritConfiguration() As IDeklaritConfiguration
    End Interface

    ''' <summary>
    ''' Holds the Enterprise Library configuration source the caller hands in.
    ''' </summary>
    Public NotInheritable Class EnterpriseLibrary
        Private Shared ReadOnly m_Instance As New EnterpriseLibrary()

        Public Shared ReadOnly Property Instance() As EnterpriseLibrary
            Get
                Return m_Instance
            End Get
        End Property

        Public Property ConfigurationContext() As Microsoft.Practices.EnterpriseLibrary.Common.Configuration.IConfigurationSource
    End Class

End Namespace
