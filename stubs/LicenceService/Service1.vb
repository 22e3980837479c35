' Stand-in for the maker's licence web service (SOAP, Service1) and the web-reference proxy that
' 019_GalroDor calls it through. The service is not to be had, so this stand-in always refuses:
' it knows no CD key (getManNew returns an empty record) and accepts no posted details.
' Only the members that 019 calls are here.
Namespace com.lansavia.www

    Public Class AuthHeader
        Public UserName As String
        Public Password As String
    End Class

    ''' <summary>A stored activation: activation code, registration ID and number of users.</summary>
    Public Class todo
        Public rlai As String = String.Empty
        Public rlri As String = String.Empty
        Public nou As Short
    End Class

    ''' <summary>The details a server posts about itself at start.</summary>
    Public Class softwareinfo
        Public CDKey As String
        Public CdKeyFirst As Double
        Public CompName As String
        Public LoginDate As String
        Public LoginTime As String
        Public TotalAssessee As Integer
        Public RevNo As Double
    End Class

    Public Class Service1
        Public AuthHeaderValue As AuthHeader

        ''' <summary>No activation is known for any CD key.</summary>
        Public Function getManNew(ByVal cdKey As String) As todo
            Return New todo()
        End Function

        ''' <summary>The post is refused.</summary>
        Public Sub SaveDetail(ByVal info As softwareinfo)
            Throw New System.Net.WebException("The licence service refuses the request.")
        End Sub
    End Class
End Namespace
