' Manages MySQL access through a shared registry of connection strings, keyed by upper-cased
' database name, which the shared CreateConnection fills once each string has been tested. An
' instance looks up its string in the constructor, then the expected order of calls is Open,
' optionally BeginTransaction, the command helpers, Commit or RollBack, and Close. The helpers
' bind each command to this instance's connection and, once a transaction has started, to its
' transaction. Exceptions are swallowed throughout, so callers learn of failure only from a False,
' -1, empty or default result.
Imports MySql.Data.MySqlClient
Public Class ConClass
    Private CurrentCon As MySqlConnection
    Private TR As MySqlTransaction
    Private localcon As String = ""
    Private TimeOut As Integer = 120
    ''' <summary>
    ''' Transaction and IsOpen record what this class's own methods last did; the MySqlConnection is
    ''' never asked for its state.
    ''' </summary>
    Private Transaction As Boolean = False
    Private ConnectionExist As Boolean = False
    Private IsOpen As Boolean = False
    ''' <summary>
    ''' Shared by every instance; only SetGlobalConnection adds entries, so a database must be
    ''' registered through CreateConnection before New can find it.
    ''' </summary>
    Private Shared HS_glbCon As New Hashtable

    Public ReadOnly Property IsConnectionExist() As Boolean
        Get
            Return ConnectionExist
        End Get
    End Property

    Public ReadOnly Property TransactionStarted() As Boolean
        Get
            Return Transaction
        End Get
    End Property

    Public ReadOnly Property ConOpened() As Boolean
        Get
            Return IsOpen
        End Get
    End Property

    Public WriteOnly Property CommandTimeOut() As Integer
        Set(ByVal value As Integer)
            TimeOut = value
        End Set
    End Property
    ''' <summary>
    ''' A name that was never registered ends with ConnectionExist False, whether through the length
    ''' test or through the Catch.
    ''' </summary>
    Public Sub New(ByVal DatabaseName As String)
        Try
            localcon = getConnection(DatabaseName)
            ' A found string shorter than 10 characters is also treated as absent.
            If localcon Is Nothing Or localcon.Length < 10 Then
                ConnectionExist = False
            Else
                ConnectionExist = True
            End If
        Catch ex As Exception
            ConnectionExist = False
        End Try
    End Sub

    Public Function Open() As Boolean
        Dim Ret As Boolean = False
        ' A second call on an open instance reuses the existing connection rather than opening
        ' another.
        If IsOpen Then Return True
        ' With no stored string the function returns its default False and IsOpen stays unchanged.
        If localcon IsNot Nothing AndAlso localcon.Length > 0 Then
            Try
                CurrentCon = New MySqlConnection(localcon)
                CurrentCon.Open()
                Ret = True
            Catch ex As Exception

            End Try
            IsOpen = Ret
            Open = Ret
        End If
    End Function

    Public Function BeginTransaction() As Boolean
        Dim Ret As Boolean = False
        Try
            If (ConOpened) Then
                ' The transaction is kept in TR so that Commit, RollBack and the command helpers
                ' can all reach it.
                TR = CurrentCon.BeginTransaction()
                Ret = True
            Else
                Ret = False
            End If
        Catch ex As Exception
        End Try
        If Ret Then Transaction = True
        BeginTransaction = Ret
    End Function

    Public Function Commit() As Boolean
        Dim Ret As Boolean = False
        Try
            If (ConOpened) Then
                If (TransactionStarted) Then
                    Try
                        TR.Commit()
                        ' The flag is cleared only after a successful commit, so a failed commit
                        ' still leaves RollBack able to act.
                        Transaction = False
                        Ret = True
                    Catch ex As Exception
                    End Try
                End If
            Else

                Ret = False
            End If
        Catch ex As Exception
        End Try
        Commit = Ret
    End Function

    Public Function RollBack() As Boolean
        Dim Ret As Boolean = False
        Try
            If (ConOpened) Then
                If (TransactionStarted) Then
                    Try
                        TR.Rollback()
                        Transaction = False
                        Ret = True
                    Catch ex As Exception
                    End Try
                End If
            Else

                Ret = False
            End If
        Catch ex As Exception

        End Try
        RollBack = Ret
    End Function

    Public Function Close() As Boolean
        Dim Ret As Boolean = False
        If (ConOpened) Then
            Try
                ' Closing also clears both flags, so a later Open builds a fresh MySqlConnection
                ' and needs a new BeginTransaction.
                CurrentCon.Close()
                CurrentCon.Dispose()
                Ret = True
                IsOpen = False
                Transaction = False
            Catch ex As Exception
            End Try
        End If
        Close = Ret
    End Function

    Public Shared Function CreateConnection(ByVal DataSource As String, ByVal UserName As String, ByVal Password As String, ByVal ServerName As String) As Boolean
        ' The port comes from Getportno and is also kept in Glb_SQLPortNo.
        Glb_SQLPortNo = Getportno()
        Dim csb As New MySqlConnectionStringBuilder()
        csb("Server") = ServerName
        csb("Database") = DataSource
        csb("User ID") = UserName
        csb("Password") = Password
        csb("Max Pool Size") = 20
        csb("port") = Glb_SQLPortNo
        ' The connection string is registered under the database name, which SetGlobalConnection
        ' upper-cases.
        Return SetGlobalConnection(csb.ConnectionString, DataSource, True)
    End Function

    Private Shared Function SetGlobalConnection(ByVal conString As String, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Boolean
        Try
            ' When the name is already registered, True is returned without testing the new
            ' string, so the first registration for a name is the one kept.
            If Not IFConnectionExist(DatabaseName) Then
                ' Opening and then closing right away proves the credentials before the string is
                ' stored, and a failure returns False with nothing added.
                Dim TempCone As New MySqlConnection(conString)
                TempCone.Open()
                TempCone.Close()
                HS_glbCon.Add(DatabaseName.ToUpper(), conString)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function getConnection(ByVal DatabaseName As String) As String
        ' Keys are compared case-insensitively by walking every entry. If nothing matches, the
        ' function ends without a Return and yields Nothing.
        Dim DicEnum As System.Collections.IDictionaryEnumerator = HS_glbCon.GetEnumerator()
        While DicEnum.MoveNext()
            If DicEnum.Key.ToString.ToUpper = DatabaseName.ToUpper Then
                Return DicEnum.Value
            End If
        End While

    End Function

    Private Shared Function IFConnectionExist(ByVal DatabaseName As String) As Boolean
        Dim DicEnum As System.Collections.IDictionaryEnumerator = HS_glbCon.GetEnumerator()
        While DicEnum.MoveNext()
            If DicEnum.Key.ToString.ToUpper = DatabaseName.ToUpper Then
                Return True
            End If
        End While
        Return False
    End Function

    Public Function GetDataSet(ByVal Command As MySqlCommand) As DataSet
        Dim DS As New DataSet

        If (ConOpened) Then
            Try
                ' The command's own connection is replaced by this instance's connection. When the
                ' connection is not open, an empty DataSet is returned.
                Command.Connection = Me.CurrentCon
                If TransactionStarted Then Command.Transaction = Me.TR
                Dim DA As New MySqlDataAdapter(Command)
                DA.Fill(DS)
            Catch ex As Exception
            End Try
        End If
        Return DS
    End Function

    Public Function ExecuteNonQuery(ByVal Command As MySqlCommand) As Short
        ' An error returns -1, so callers can tell it from zero affected rows.
        Dim ret As Short = -1
        Try
            Command.Connection = Me.CurrentCon
            If TransactionStarted Then Command.Transaction = Me.TR
            ' Counts above 32767 are clamped, so for example 40000 affected rows are reported as
            ' 32767.
            ret = CShort(Math.Min(Command.ExecuteNonQuery(), Short.MaxValue))

        Catch ex As Exception
        End Try
        Return ret
    End Function

    Public Function ExecuteScalar(ByVal Command As MySqlCommand)
        ' On failure the caller gets this new plain Object, which differs from the Nothing or
        ' DBNull that a successful query can return.
        Dim ret As Object = New Object
        Try
            Command.Connection = Me.CurrentCon
            If TransactionStarted Then Command.Transaction = Me.TR
            ret = Command.ExecuteScalar()

        Catch ex As Exception
        End Try
        Return ret
    End Function


End Class
