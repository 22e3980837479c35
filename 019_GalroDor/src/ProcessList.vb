''' <summary>
''' Process and network checks that the live update and the key block list ask before they go
''' online.
''' </summary>
Public Class ProcessList
    ''' <summary>True when an interface other than loopback or tunnel is up.</summary>
    Public Shared Function IsInternetAvailable() As Boolean
        Try
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If nic.OperationalStatus = OperationalStatus.Up AndAlso nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso nic.NetworkInterfaceType <> NetworkInterfaceType.Tunnel Then
                    Return True
                End If
            Next
        Catch ex As Exception
            CreateLog(ex.Message, "ProcessList", "IsInternetAvailable")
        End Try
        Return False
    End Function
End Class
