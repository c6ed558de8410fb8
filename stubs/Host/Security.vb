' Stand-in for the host's security provider: the current user and his rights, as the start program
' (stubs/Start) sets them from its settings. Every key gets the same rights; a project (a property) may get others.
Namespace TORTERIO

    Public Class DRARALIOUser
        Public Sub New(id As Integer, name As String)
            Me.ID = id
            Me.Name = name
        End Sub
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Name As String
    End Class

    Public Class DRARALIOSecurityPolicy
        Public Property AllowRead As Boolean
        Public Property AllowWrite As Boolean
        Public Property GroupLevel As Integer
    End Class

    Public Class DRARALIOSecurityProvider
        Public Shared Property CurrentUser As DRARALIOUser
        ''' <summary>The current user's rights.</summary>
        Public Shared Property Rights As New DRARALIOSecurityPolicy()

        Public Shared Function GetInheritedSecPolicy(key As String) As DRARALIOSecurityPolicy
            Return New DRARALIOSecurityPolicy With {.AllowRead = Rights.AllowRead, .AllowWrite = Rights.AllowWrite, .GroupLevel = Rights.GroupLevel}
        End Function

        ''' <summary>Rights the user has on a project (a property's liegid) other than his own Rights.</summary>
        Public Shared ReadOnly ProjectRights As New Dictionary(Of String, DRARALIOSecurityPolicy)

        Public Shared Function GetInheritedSecPolicyProjectDependend(key As String, project As String) As DRARALIOSecurityPolicy
            Dim p As DRARALIOSecurityPolicy = Nothing
            If project IsNot Nothing AndAlso ProjectRights.TryGetValue(project, p) Then Return New DRARALIOSecurityPolicy With {.AllowRead = p.AllowRead, .AllowWrite = p.AllowWrite, .GroupLevel = p.GroupLevel}
            Return GetInheritedSecPolicy(key)
        End Function
    End Class

    ''' <summary>The provider as the plug-in manager hands it out.</summary>
    Friend Class DRARALIOSecurityProviderInstance
        Implements Global.Secure.Interface.ISecurityProvider
        Public ReadOnly Property CurrentUser As DRARALIOUser Implements Global.Secure.Interface.ISecurityProvider.CurrentUser
            Get
                Return DRARALIOSecurityProvider.CurrentUser
            End Get
        End Property
    End Class

End Namespace

Namespace Secure.[Interface]
    Public Interface ISecurityProvider
        ReadOnly Property CurrentUser As TORTERIO.DRARALIOUser
    End Interface
End Namespace
