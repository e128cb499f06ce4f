' Stand-in for ADODB.Connection: opens the ADO connection string's server, catalog and login
' as a connection to the PostgreSQL server that stands in for Microsoft SQL Server.
Imports System.Data.Common
Imports Npgsql

Public Class Connection
    Public Property ConnectionString As String
    Friend oNpgsqlConnection As NpgsqlConnection

    Public Sub Open()
        Dim oAdo As New DbConnectionStringBuilder() With {.ConnectionString = ConnectionString}
        Dim oPostgres As New NpgsqlConnectionStringBuilder() With {
            .Host = oAdo("Data Source").ToString(),
            .Database = oAdo("Initial Catalog").ToString().Trim(),
            .Username = oAdo("User ID").ToString(),
            .Password = oAdo("Password").ToString()}
        oNpgsqlConnection = New NpgsqlConnection(oPostgres.ConnectionString)
        oNpgsqlConnection.Open()
    End Sub

    ' 0 geschlossen, 1 geöffnet
    Public ReadOnly Property State As Integer
        Get
            Return If(oNpgsqlConnection Is Nothing, 0, oNpgsqlConnection.State And System.Data.ConnectionState.Open)
        End Get
    End Property

    Public Sub Close()
        oNpgsqlConnection.Close()
    End Sub
End Class
