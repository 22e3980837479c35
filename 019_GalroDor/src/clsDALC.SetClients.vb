' Copies computer names from an encrypted XML settings file into the Activeuser table inside a
' single transaction. The decryption key is the first 8 characters of a value taken from whichever
' helper library is installed, with makeString16Charlong as the fallback. Each "uln" element
' updates the row whose ID equals its 1-based position. All updates are committed together, or
' rolled back on an exception, and the connection is closed on every path that gets past the
' opening guard.
Imports System.IO
Imports System.Data.OleDb
Imports System.Xml
Imports MySql.Data.MySqlClient
Partial Public Class clsDALC

    Partial Public Class Database_Setup

        Public Function SetCleints(ByVal DatabaseName As String) As Boolean
            Dim Ret As Boolean = False
            Dim dbcmd As MySqlCommand
            Dim DBC As New GalroDor.ConClass(DatabaseName)
            ' The guard needs a registered database, an open connection and a started transaction;
            ' if any step fails, the function returns False.
            If DBC.IsConnectionExist AndAlso DBC.Open = True AndAlso DBC.BeginTransaction Then

                Dim _BcupDoc As New XmlDocument
                Dim _BcupNodes As XmlNodeList

                Dim _InstallingPath As String = ""
                Dim _BackupLocation As String

                ' FExpress.dll is checked before ExpressDisk.dll, and if a helper throws, the
                ' exception is swallowed and _InstallingPath keeps its initial value.
                If IO.File.Exists(Application.StartupPath & "\FExpress.dll") Then
                    Try
                        Dim _HashIN(0 To 0) As String
                        _HashIN(0) = "<BASIC_AUTH_KEY>"
                        Dim _Kek As New ExtExpress.BasicAuth(_HashIN)
                        _InstallingPath = Left(_Kek.getHashType(), 8)
                    Catch ex As Exception

                    End Try
                ElseIf IO.File.Exists(Application.StartupPath & "\ExpressDisk.dll") Then
                    Try
                        Dim _HashIN(0 To 0) As String
                        _HashIN(0) = "<BASIC_AUTH_KEY>"
                        Dim _Kek As New Express.BasicAuth(_HashIN)
                        _InstallingPath = Left(_Kek.getHashType(), 8)
                    Catch ex As Exception

                    End Try
                Else
                    ' With neither library present, the key comes from makeString16Charlong
                    ' instead.
                    _InstallingPath = Left(makeString16Charlong(""), 8)
                End If

                _BackupLocation = GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings"
                ' This is outside the Try below, so a decrypt or XML parse failure propagates to
                ' the caller after the transaction is rolled back and the connection closed.
                Try
                    _BcupDoc.LoadXml(GalroDor.DecryptFile(_BackupLocation & "\BackUP.enc", _InstallingPath))
                Catch
                    DBC.RollBack()
                    DBC.Close()
                    Throw
                End Try
                _BcupNodes = _BcupDoc.GetElementsByTagName("uln")

                Try
                    Dim j As Short
                    ' Position maps to ID: the third uln element, holding "pc-03", sets
                    ' ComputerName to "PC-03" where ID = 3.
                    For j = 1 To _BcupNodes.Count
                        ' Blank or whitespace-only elements are skipped, so their rows keep their
                        ' old name. The stored value is upper-cased but not trimmed.
                        If _BcupNodes.Item(j - 1).InnerText.ToUpper.Trim.Length > 0 Then
                            dbcmd = New MySqlCommand
                            dbcmd.CommandText = "update Activeuser set ComputerName = @ComputerName where ID = " & j
                            dbcmd.Parameters.AddWithValue("@ComputerName", _BcupNodes.Item(j - 1).InnerText.ToUpper)
                            dbcmd.CommandType = CommandType.Text
                            DBC.ExecuteNonQuery(dbcmd)
                        End If
                    Next j
                    ' Commit runs only after every node has been processed, so an exception during
                    ' the loop undoes all earlier updates.
                    DBC.Commit()
                    Ret = True
                Catch ex As Exception
                    DBC.RollBack()
                    Ret = False
                Finally
                    ' The Finally closes the connection after both the commit and the rollback
                    ' path.
                    DBC.Close()
                End Try
            End If
            Return Ret
        End Function

    End Class

End Class
