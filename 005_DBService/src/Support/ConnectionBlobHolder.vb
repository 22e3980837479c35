Namespace Support
    ''' <summary>
    ''' The string table that DBTransactions and ResourceStrings read every literal from (connection-string
    ''' parts, the config file's path and nodes, the log file's name, messages, a parameter name). The table
    ''' is not in the repository, so every lookup throws: nothing is decoded here.
    ''' </summary>
    Friend NotInheritable Class ConnectionBlobHolder
        Public Shared Function GetString(ByVal offset As Integer) As String
            Throw New MissingManifestResourceException("The string table is not in this build (offset " & offset & ").")
        End Function
    End Class
End Namespace
