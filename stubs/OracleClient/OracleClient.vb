'========================================================================================
'   Stand-in for System.Data.OracleClient.
'   No Oracle server can be had here: these few types, with only the members MT1280 calls,
'   hand the project's SQL on to a local PostgreSQL through Npgsql. The connection string
'   stays Oracle style: "Data Source=host[:port]/database;User Id=..;Password=..".
'========================================================================================
Imports System.Data
Imports System.Data.Common
Imports Npgsql

Namespace System.Data.OracleClient

    Public Class OracleConnection

        Public ConnectionString As String
        Friend mcnnPg As NpgsqlConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal strConnect As String)
            ConnectionString = strConnect
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                If mcnnPg Is Nothing Then Return ConnectionState.Closed
                Return mcnnPg.State
            End Get
        End Property

        Public Sub Open()
            Dim objOra As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            Dim strSource() As String = CStr(objOra("Data Source")).Split("/"c)
            Dim strHost() As String = strSource(0).Split(":"c)
            Dim objPg As New NpgsqlConnectionStringBuilder With {
                .Host = strHost(0), .Database = strSource(1),
                .Username = CStr(objOra("User Id")), .Password = CStr(objOra("Password"))}
            If strHost.Length > 1 Then objPg.Port = CInt(strHost(1))
            mcnnPg = New NpgsqlConnection(objPg.ConnectionString)
            mcnnPg.Open()
        End Sub

        Public Sub Close()
            If mcnnPg IsNot Nothing Then mcnnPg.Close()
        End Sub

        Public Function BeginTransaction() As OracleTransaction
            ' Before Open this stub throws NullReferenceException, while the real class throws
            ' InvalidOperationException on a closed connection.
            Return New OracleTransaction(Me, mcnnPg.BeginTransaction())
        End Function
    End Class

    Public Class OracleTransaction
        Private mcnnOra As OracleConnection
        Friend mtrnPg As NpgsqlTransaction

        Friend Sub New(ByVal cnn As OracleConnection, ByVal trn As NpgsqlTransaction)
            mcnnOra = cnn
            mtrnPg = trn
        End Sub

        ''' <summary>Nothing once the transaction is committed or rolled back.</summary>
        Public ReadOnly Property Connection() As OracleConnection
            Get
                Return mcnnOra
            End Get
        End Property

        Public Sub Commit()
            mtrnPg.Commit()
            mcnnOra = Nothing
        End Sub

        Public Sub Rollback()
            mtrnPg.Rollback()
            mcnnOra = Nothing
        End Sub
    End Class

    Public Class OracleParameterCollection
        Friend mcolPg As NpgsqlParameterCollection

        Public Sub AddWithValue(ByVal strName As String, ByVal objValue As Object)
            mcolPg.AddWithValue(strName.TrimStart(":"c), If(objValue, DBNull.Value))
        End Sub
    End Class

    Public Class OracleCommand
        Implements IDisposable

        Friend mcmdPg As New NpgsqlCommand
        Public ReadOnly Parameters As New OracleParameterCollection With {.mcolPg = mcmdPg.Parameters}

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            mcmdPg.CommandText = strSQL
            ' The Npgsql connection is captured here, so a command must be built after Open; the
            ' real OracleCommand keeps the OracleConnection itself and works if it is opened
            ' later.
            mcmdPg.Connection = cnn.mcnnPg
        End Sub

        ''' <summary>
        ''' Write-only in this stub, unlike System.Data.OracleClient, where
        ''' OracleCommand.Transaction can also be read.
        ''' </summary>
        Public WriteOnly Property Transaction() As OracleTransaction
            Set(ByVal value As OracleTransaction)
                mcmdPg.Transaction = value.mtrnPg
            End Set
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return mcmdPg.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mcmdPg.Dispose()
        End Sub
    End Class

    Public Class OracleDataAdapter
        Private mcmdOra As OracleCommand

        Public Sub New(ByVal cmd As OracleCommand)
            mcmdOra = cmd
        End Sub

        ''' <summary>Column names come back in upper case, as Oracle gives unquoted names.</summary>
        Public Function Fill(ByVal dtbData As DataTable) As Integer
            Dim intRows As Integer = New NpgsqlDataAdapter(mcmdOra.mcmdPg).Fill(dtbData)
            For Each dtcColumn As DataColumn In dtbData.Columns
                dtcColumn.ColumnName = dtcColumn.ColumnName.ToUpperInvariant()
            Next
            Return intRows
        End Function
    End Class

End Namespace
