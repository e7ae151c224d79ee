Imports System
Imports System.Data
Imports System.Resources
Imports Deklarit.Data
Imports Deklarit.Configuration
Imports Deklarit.Utils
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports Microsoft.VisualBasic

''' <summary>
''' Hands out data adapters for the sales-order entities and exposes the global configuration
''' objects they share; it holds no state of its own, so each call builds a fresh adapter.
''' </summary>
Public Class SimpleDataAdapterFactory
    Implements IDataAdapterFactory, IConnectedDataAdapterFactory

    ''' <summary>
    ''' Each getter builds its adapter through the Policy Injection block and returns it typed by
    ''' its interface, so policies configured for that interface can intercept calls; a subclass can
    ''' override a getter to supply another adapter.
    ''' </summary>
    Public Overridable Function GetSalesOrderStatusDataAdapter() As ISalesOrderStatusDataAdapter _
		Implements IDataAdapterFactory.GetSalesOrderStatusDataAdapter

        Return PolicyInjection.Create(Of SalesOrderStatusDataAdapter, ISalesOrderStatusDataAdapter)()
    End Function

    Public Overridable Function GetSalesOrderDataAdapter() As ISalesOrderDataAdapter _
		Implements IDataAdapterFactory.GetSalesOrderDataAdapter

        Return PolicyInjection.Create(Of SalesOrderDataAdapter, ISalesOrderDataAdapter)()
    End Function

    Public Overridable Function GetSalesOrderDetailTransactionDataAdapter() As ISalesOrderDetailTransactionDataAdapter _
		Implements IDataAdapterFactory.GetSalesOrderDetailTransactionDataAdapter

        Return PolicyInjection.Create(Of SalesOrderDetailTransactionDataAdapter, ISalesOrderDetailTransactionDataAdapter)()
    End Function

    Public Overridable Function GetSalesOrderDetailDataAdapter() As ISalesOrderDetailDataAdapter _
		Implements IDataAdapterFactory.GetSalesOrderDetailDataAdapter

        Return PolicyInjection.Create(Of SalesOrderDetailDataAdapter, ISalesOrderDetailDataAdapter)()
    End Function

    Public Overridable Function GetvwSalesOrderDetailDataAdapter() As IvwSalesOrderDetailDataAdapter _
		Implements IDataAdapterFactory.GetvwSalesOrderDetailDataAdapter

        Return PolicyInjection.Create(Of vwSalesOrderDetailDataAdapter, IvwSalesOrderDetailDataAdapter)()
    End Function


    ''' <summary>
    ''' Not part of either interface; builds a new transaction with the given isolation level, while
    ''' the overload below uses the default.
    ''' </summary>
    Public Function GetDeklaritTransaction(ByVal level As System.Data.IsolationLevel) As IDeklaritTransaction
        Return New DeklaritTransaction(level)
    End Function
    Public Function GetDeklaritTransaction() As IDeklaritTransaction
        Return New DeklaritTransaction()
    End Function

    ''' <summary>
    ''' Reads and writes the shared Enterprise Library instance rather than factory state; the
    ''' setter casts to IConfigurationSource, so a value that does not implement it throws
    ''' InvalidCastException.
    ''' </summary>
    Public Property EnterpriseLibraryConfigurationContext() As Object Implements IConnectedDataAdapterFactory.EnterpriseLibraryConfigurationContext
        Get
            Return EnterpriseLibrary.Instance.ConfigurationContext
        End Get
        Set(ByVal Value As Object)
            EnterpriseLibrary.Instance.ConfigurationContext = CType(Value, Microsoft.Practices.EnterpriseLibrary.Common.Configuration.IConfigurationSource)
        End Set
    End Property

    ''' <summary>
    ''' Also global: replacing Configuration.Instance here affects every user of that singleton, not
    ''' just adapters from this factory.
    ''' </summary>
    Public Property IDeklaritConfiguration() As Deklarit.Configuration.IDeklaritConfiguration Implements Deklarit.Configuration.IConnectedDataAdapterFactory.IDeklaritConfiguration
        Get
            Return Configuration.Instance
        End Get
        Set(ByVal Value As Deklarit.Configuration.IDeklaritConfiguration)
            Configuration.Instance = Value
        End Set
    End Property

End Class
