' Stand-in for the maker's DllHardDiskNumber library, which reads the hard disk's serial number
' (Windows only, not to be had). This machine gives no such number, so the call fails.
Public Class HardDiskNumberClass
    Public Function getHardDiskNumber() As String
        Throw New PlatformNotSupportedException("No hard disk number here.")
    End Function
End Class
