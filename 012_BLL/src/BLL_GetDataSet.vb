' Forwards data queries from the business layer to a new DALC.GetRemoteClassObject on each attempt
' and returns the DataSet it yields. Every method wraps the remote call in the same retry loop. A
' socket failure shows the server-connection prompt and loops again while the shared Result field
' holds Retry. Any other exception shows an error dialog and ends the loop, so the caller gets
' Nothing rather than an exception. The two dictionary-based methods first pack the dictionary
' into compressed bytes with GetListByte.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO


Public Class BLL_GetDataSet
    Inherits bll_UtilFunction
    ''' <summary>
    ''' Last answer from the connection or exit prompts, and every loop here repeats only while it
    ''' equals Retry. Because it is a field, it keeps that value between calls on the same instance.
    ''' </summary>
    Private Result As DialogResult

    ''' <summary>
    ''' Success returns straight out of the loop and leaves Result untouched. If the loop ends after
    ''' an error, nothing has been assigned, so the caller receives Nothing and should test for it.
    ''' </summary>
    Public Function GetDataSet(ByVal QueStr As String, ByVal FYear As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Do
            Try
                Return (New DALC.GetRemoteClassObject).DALC_GetDataSet(QueStr, FYear, TName, DatabaseName)


            Catch Exp As System.Net.Sockets.SocketException

                ' WriteAllText replaces error.txt in the current directory each time, so only the
                ' latest failure is kept. Convert.ToString lets a missing inner exception be
                ' written without throwing.
                File.WriteAllText("error.txt", "GetDataSet Error = " + Exp.Message + ", Inner Error =" + Convert.ToString(Exp.InnerException))
                ' Trace: a Retry answer runs the query again at once, and Cancel leads to the exit
                ' prompt below. Any other answer leaves Result without Retry, so the loop ends and
                ' Nothing is returned.
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    ' Answering No to the exit prompt is turned into Retry, so declining to quit
                    ' means trying the server again.
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If

            Catch Exp As Exception
                File.WriteAllText("error.txt", "GetDataSet Error = " + Exp.Message + ", Inner Error =" + Convert.ToString(Exp.InnerException))
                ShowMessageError(Exp, "Get Data")
                ' Setting None is what stops the loop; otherwise a Retry left by an earlier socket
                ' failure in this call would rerun the failing query.
                Result = Windows.Forms.DialogResult.None
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' Same flow as GetDataSet, calling DALC_GetStaggingDataSet. Its log entries also carry the
    ''' GetDataSet Error prefix, so error.txt does not show which of the two methods failed.
    ''' </summary>
    Public Function GetStaggingDataSet(ByVal QueStr As String, ByVal FYear As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Do
            Try
                Return (New DALC.GetRemoteClassObject).DALC_GetStaggingDataSet(QueStr, FYear, TName, DatabaseName)


            Catch Exp As System.Net.Sockets.SocketException

                File.WriteAllText("error.txt", "GetDataSet Error = " + Exp.Message + ", Inner Error =" + Convert.ToString(Exp.InnerException))
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If

            Catch Exp As Exception
                File.WriteAllText("error.txt", "GetDataSet Error = " + Exp.Message + ", Inner Error =" + Convert.ToString(Exp.InnerException))
                ShowMessageError(Exp, "Get Data")
                Result = Windows.Forms.DialogResult.None
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' StartRecord and MaxRecord go to the remote paging call unchecked, so any range rules for
    ''' them are applied there, not here.
    ''' </summary>
    Public Function GetDataPaging(ByVal QueStr As String, ByVal FYear As Integer, ByVal StartRecord As Integer, ByVal MaxRecord As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Do
            Try
                Return (New DALC.GetRemoteClassObject).DALC_GetDataPaging(QueStr, FYear, StartRecord, MaxRecord, TName, DatabaseName)


            Catch Exp As System.Net.Sockets.SocketException

                File.WriteAllText("error.txt", "GetDataSet Error = " + Exp.Message + ", Inner Error =" + Convert.ToString(Exp.InnerException))
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If

            Catch Exp As Exception
                File.WriteAllText("error.txt", "GetDataSet Error = " + Exp.Message + ", Inner Error =" + Convert.ToString(Exp.InnerException))
                ShowMessageError(Exp, "Get Data")
                Result = Windows.Forms.DialogResult.None
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' Takes no table name and, unlike the three methods above, writes nothing to error.txt; the
    ''' prompts and retry rules are the same.
    ''' </summary>
    Public Function GetRecordInDS(ByVal QueStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Do
            Try
                Return (New DALC.GetRemoteClassObject).DALC_GetRecordInDS(QueStr, FYear, DatabaseName)
            Catch Exp As System.Net.Sockets.SocketException
                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If
            Catch Exp As Exception
                ShowMessageError(Exp, "Get Data")
                Result = Windows.Forms.DialogResult.None
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function


    ''' <summary>
    ''' The query dictionary is packed again on each attempt, so a retry rebuilds the bytes. The
    ''' result is assigned to the function name and Exit Do leaves the loop, so a stale Result is
    ''' never re-tested after success.
    ''' </summary>
    Public Function GetDataSetAB(ByVal QueStr As Dictionary(Of String, String), ByVal FYear As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Do
            Try
                Dim Obj As New DALC.GetRemoteClassObject
                Dim b As Byte()
                b = GetListByte(QueStr)
                GetDataSetAB = Obj.DALC_GetDataSetAB(b, FYear, TName, DatabaseName)
                b = Nothing
                Exit Do
            Catch Exp As System.Net.Sockets.SocketException

                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If

            Catch Exp As Exception
                ShowMessageError(Exp, "GetDataSetAB")
                Result = Windows.Forms.DialogResult.None
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function

    ''' <summary>
    ''' Same flow as GetDataSetAB, but the packed bytes go to DALC_GetDataSetAll and the error
    ''' dialog is titled GetDataSetAll.
    ''' </summary>
    Public Function GetDataSetAll(ByVal QueStr As Dictionary(Of String, String), ByVal FYear As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Do
            Try
                Dim Obj As New DALC.GetRemoteClassObject
                Dim b As Byte()
                b = GetListByte(QueStr)
                GetDataSetAll = Obj.DALC_GetDataSetAll(b, FYear, TName, DatabaseName)
                b = Nothing
                Exit Do
            Catch Exp As System.Net.Sockets.SocketException

                Result = ShowMessageSrvConn()
                If Result = Windows.Forms.DialogResult.Cancel Then
                    Result = ShowMessageExit()
                    If Result = Windows.Forms.DialogResult.No Then
                        Result = Windows.Forms.DialogResult.Retry
                    Else
                        ExitApplication()
                    End If
                End If

            Catch Exp As Exception
                ShowMessageError(Exp, "GetDataSetAll")
                Result = Windows.Forms.DialogResult.None
            End Try
        Loop While Result = Windows.Forms.DialogResult.Retry
    End Function


    ''' <summary>
    ''' Produces a BinaryFormatter image of the dictionary written through BZip2 compression, so
    ''' anything reading the bytes must decompress them before deserializing.
    ''' </summary>
    Public Function GetListByte(ByVal LST As Dictionary(Of String, String)) As Byte()
        Dim _BinaryFormatter As BinaryFormatter = New BinaryFormatter()
        Dim _MemoryStream As MemoryStream = New MemoryStream()
        Dim _BZip2OutputStream As New ICSharpCode.SharpZipLib.BZip2.BZip2OutputStream(_MemoryStream)
        Call _BinaryFormatter.Serialize(_BZip2OutputStream, LST)
        Call _BZip2OutputStream.Flush()
        ' Close writes the final BZip2 block, and taking the bytes before this would give an
        ' incomplete stream. ToArray works on a MemoryStream even after it is closed, so it still
        ' works here if Close also closed it.
        Call _BZip2OutputStream.Close()
        GetListByte = _MemoryStream.ToArray()
    End Function
End Class
