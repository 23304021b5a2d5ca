' Sets the process-wide protocol set that later HttpWebRequest connections negotiate from.
Imports System.Net

Namespace RMS
Class SecurityProtocolTypeExtensions
    Public Const Tls12 As SecurityProtocolType = CType(3072, SecurityProtocolType)
    Public Const Tls11 As SecurityProtocolType = CType(768, SecurityProtocolType)
    Public Const SystemDefault As SecurityProtocolType = CType(0, SecurityProtocolType)
End Class

Class SSLInit
    Public Shared Sub Initial()
        ' The assignment replaces any protocols set earlier, leaving Tls plus the two extension
        ' values.
        System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or
SecurityProtocolTypeExtensions.Tls12 Or
SecurityProtocolTypeExtensions.Tls11
    End Sub
End Class
End Namespace
