Imports NetFwTypeLib

Public Class FirewallWrapper

    Const CLSID_FIREWALL_MANAGER As String = "{304CE942-6E39-40D8-943A-B913C40C9CD4}"

    ''' <summary>
    ''' Creates the firewall manager COM object through late binding from its CLSID; TryCast returns
    ''' Nothing if the object does not implement INetFwMgr.
    ''' </summary>
    Public Shared Function GetFirewallManager() As NetFwTypeLib.INetFwMgr

        Dim objectType As Type = Type.GetTypeFromCLSID(New Guid(CLSID_FIREWALL_MANAGER))
        Return TryCast(Activator.CreateInstance(objectType), NetFwTypeLib.INetFwMgr)

    End Function

End Class
