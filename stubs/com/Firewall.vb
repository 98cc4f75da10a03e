' Stand-ins for the Windows Firewall and WMI objects that the program reaches through
' CreateObject("HNetCfg.FwMgr"), CreateObject("HNetCfg.FwAuthorizedApplication") and
' CreateObject("WbemScripting.SWbemLocator"). This machine has neither: one firewall profile, off,
' serves the whole run, and no other firewall product is installed.
Namespace HNetCfg
    Public Class FwMgr
        Public ReadOnly Property LocalPolicy As New FwPolicy
    End Class

    Public Class FwPolicy
        Public ReadOnly Property CurrentProfile As FwProfile
            Get
                Return FwProfile.Current
            End Get
        End Property
    End Class

    Public Class FwProfile
        Friend Shared ReadOnly Current As New FwProfile
        Public Property FirewallEnabled As Boolean = False
        Public ReadOnly Property AuthorizedApplications As New List(Of Object)
    End Class

    Public Class FwAuthorizedApplication
        Public Property ProcessImageFileName As String
        Public Property Name As String
        Public Property Scope As Integer
        Public Property IpVersion As Integer
        Public Property Enabled As Boolean
    End Class
End Namespace

Namespace WbemScripting
    Public Class SWbemLocator
        Public Function ConnectServer(Optional ByVal server As Object = Nothing, Optional ByVal [namespace] As Object = Nothing) As SWbemServices
            Return New SWbemServices
        End Function
    End Class

    Public Class SWbemServices
        Public ReadOnly Property Security_ As New SWbemSecurity

        ' Items have CompanyName, DisplayName, Enabled and versionNumber; no product is installed.
        Public Function ExecQuery(ByVal query As Object) As List(Of Object)
            Return New List(Of Object)
        End Function
    End Class

    Public Class SWbemSecurity
        Public Property ImpersonationLevel As Integer
    End Class
End Namespace
