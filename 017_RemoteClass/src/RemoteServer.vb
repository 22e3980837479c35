''' <summary>
''' A remotable object, reached by reference through .NET Remoting, that returns a server name read
''' from config\ConfigServer.xml under the application base directory. Its lease starts at 10
''' seconds, and each call extends it to at least 3 seconds, so an object left idle expires quickly.
''' getServerName simply delegates to ReadServerName.
''' </summary>
<Serializable()> _
Public Class RemoteServer
    Inherits System.MarshalByRefObject

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.Infrastructure)> _
    Public Overrides Function InitializeLifetimeService() As Object
        'Enable network communication Lifetime
        Dim lease As Runtime.Remoting.Lifetime.ILease = _
          CType(MyBase.InitializeLifetimeService(), Runtime.Remoting.Lifetime.ILease)
        ' Lease times may only be set before the lease activates, so they are changed only in the
        ' Initial state.
        If lease.CurrentState = _
            Runtime.Remoting.Lifetime.LeaseState.Initial Then
            lease.InitialLeaseTime = TimeSpan.FromSeconds(10)
            lease.SponsorshipTimeout = TimeSpan.FromSeconds(60)
            lease.RenewOnCallTime = TimeSpan.FromSeconds(3)
        End If
        Return lease 'Return lease
    End Function

    Public Function getServerName() As String
        Return ReadServerName()
    End Function
    Public Function ReadServerName() As String
        Dim sname As String
        Try
            Dim doc As New Xml.XmlDocument()
            ' With no resolver, external DTDs or entities referenced by the file are not fetched.
            doc.XmlResolver = Nothing
            ' Load the Xml file..
            doc.Load(AppDomain.CurrentDomain.BaseDirectory & "\config\ConfigServer.xml")
            ' Get the attribute of an element...
            sname = doc.GetElementsByTagName("ServerName").Item(0).InnerText
        Catch
            ' Any failure gives an empty name, such as a missing file, or no ServerName element,
            ' where Item(0) is Nothing and reading InnerText throws.
            sname = ""
        End Try
        Return sname
    End Function

 
End Class
