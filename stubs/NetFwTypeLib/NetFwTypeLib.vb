' Stand-in for the Windows Firewall type library (NetFwTypeLib), which is not served: the
' interfaces and the members that the firewall check and rule call. There is no Windows
' Firewall here; on Windows the COM objects of the firewall implement the real library.

Public Interface INetFwMgr
    ReadOnly Property LocalPolicy As INetFwPolicy
End Interface

Public Interface INetFwPolicy
    ReadOnly Property CurrentProfile As INetFwProfile
End Interface

Public Interface INetFwProfile
    ReadOnly Property FirewallEnabled As Boolean
    ReadOnly Property AuthorizedApplications As INetFwAuthorizedApplications
End Interface

Public Interface INetFwAuthorizedApplications
    Sub Add(ByVal app As INetFwAuthorizedApplication)
End Interface

Public Interface INetFwAuthorizedApplication
    Property Name As String
    Property ProcessImageFileName As String
    Property Enabled As Boolean
End Interface

