' Stand-in for Enterprise Library's Policy Injection: with no policy configured, Create makes the
' object and hands it out as the interface.
Namespace Microsoft.Practices.EnterpriseLibrary.PolicyInjection

    Public NotInheritable Class PolicyInjection
        Public Shared Function Create(Of TObject As New, TInterface)() As TInterface
            Return CType(CObj(New TObject()), TInterface)
        End Function
    End Class

End Namespace

Namespace Microsoft.Practices.EnterpriseLibrary.Common.Configuration

    Public Interface IConfigurationSource
    End Interface

End Namespace
