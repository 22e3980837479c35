Namespace RemoteClass
    ''' <summary>
    ''' Stand-in for the Windows volume call that CheckValidUser keys the user list with. This machine has
    ''' no Windows volume serial number, so the call fails.
    ''' </summary>
    Public Class ExternFunctions
        Public Function FNGetVolumeNO() As Int64
            Throw New PlatformNotSupportedException("No Windows volume serial number here.")
        End Function
    End Class
End Namespace
