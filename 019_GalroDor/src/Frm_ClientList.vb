''' <summary>
''' Fills lstClients from DALC.DALC_Login.ar_UsersNew through LoadList, both when the form loads and
''' when btnRefresh is clicked.
''' </summary>
Public Class Frm_ClientList

    Private Sub Frm_ClientList_Load(sender As Object, e As EventArgs) Handles Me.Load


        Me.LoadList()
    End Sub

    Sub LoadList()
        Try

            ' Clearing first makes a refresh replace the entries rather than append duplicates.
            lstClients.Items.Clear()
            ' When the collection is Nothing, the list stays empty.
            If Not DALC.DALC_Login.ar_UsersNew Is Nothing Then

                Dim count As Integer = 0
                For count = 0 To DALC.DALC_Login.ar_UsersNew.Count - 1
                    lstClients.Items.Add(DALC.DALC_Login.ar_UsersNew(count))
                Next

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        LoadList()
    End Sub
End Class
