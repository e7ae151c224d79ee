' Stand-in for the Deklarit runtime's helpers (Deklarit.Data.Helpers, Deklarit.Data.QueryHelper,
' Deklarit.Utils) and its exceptions (namespace Deklarit).
Namespace Deklarit.Data

    Public NotInheritable Class Helpers
        Public Shared Function IsRowChanged(ByVal row As DataRow) As Boolean
            Return (row.RowState And (DataRowState.Added Or DataRowState.Modified Or DataRowState.Deleted)) <> 0
        End Function
    End Class

    Public NotInheritable Class QueryHelper
        ''' <summary>
        ''' Gives "(condition) AND" for a filter, to stand between WHERE and the fixed test, or ""
        ''' when there is none.
        ''' </summary>
        Public Shared Function AddFilterString(ByVal condition As String) As String
            If String.IsNullOrWhiteSpace(condition) Then Return ""
            Return "(" & condition & ") AND"
        End Function
    End Class

End Namespace

Namespace Deklarit.Utils

    Public NotInheritable Class Mode
        Public Shared Function FromRowState(ByVal state As DataRowState) As StatementType
            Select Case state
                Case DataRowState.Added
                    Return StatementType.Insert
                Case DataRowState.Modified
                    Return StatementType.Update
                Case DataRowState.Deleted
                    Return StatementType.Delete
                Case Else
                    Return StatementType.Select
            End Select
        End Function
    End Class

    Public NotInheritable Class DataSetUtil
        ''' <summary>
        ''' A new row of the same table holding the original values of the given row.
        ''' </summary>
        Public Shared Function CloneOriginalDataRow(ByVal row As DataRow) As DataRow
            Dim clone As DataRow = row.Table.NewRow()
            For Each column As DataColumn In row.Table.Columns
                clone(column) = row(column, DataRowVersion.Original)
            Next
            Return clone
        End Function
    End Class

    Public NotInheritable Class StringUtil
        ''' <summary>
        ''' Compares a value's text with a string; Nothing and DBNull count as "".
        ''' </summary>
        Public Shared Function ObjectStringEquals(ByVal value As Object, ByVal text As String) As Boolean
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return String.IsNullOrEmpty(text)
            Return String.Equals(value.ToString(), text)
        End Function
    End Class

    Public NotInheritable Class ResourceManager
        Private Shared ReadOnly m_Instance As New System.Resources.ResourceManager("Deklarit.Messages", GetType(ResourceManager).Assembly)

        Public Shared ReadOnly Property Instance() As System.Resources.ResourceManager
            Get
                Return m_Instance
            End Get
        End Property
    End Class

End Namespace

Namespace Deklarit

    <Serializable()>
    Public Class DataNotFoundException
        Inherits Exception
        Public Sub New()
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

    <Serializable()>
    Public Class DataLockedException
        Inherits Exception
        Public Sub New()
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

    <Serializable()>
    Public Class DataChangedException
        Inherits Exception
        Public Sub New()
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

    <Serializable()>
    Public Class InvalidDeleteException
        Inherits Exception
        Public Sub New()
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

    <Serializable()>
    Public Class ForeignKeyNotFoundException
        Inherits Exception
        Public Sub New()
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

End Namespace
