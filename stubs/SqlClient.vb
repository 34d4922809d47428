' Stand-in for SQL Server's client classes (System.Data.SqlClient): SQL Server can't be had here,
' so these hand the SQL to SQLite through Mono.Data.Sqlite. The database named by Initial Catalog
' is the file ~/App_Data/<catalog>.db, attached as dbo so that [dbo].[Table] names resolve.
' Only what the site calls is here.
Namespace System.Data.SqlClient

    Public Class SqlConnection
        Implements IDisposable

        Friend ReadOnly Connection As DbConnection = DbProviderFactories.GetFactory("Mono.Data.Sqlite").CreateConnection()
        Private ReadOnly File As String

        Public Sub New(ByVal connectionString As String)
            File = HostingEnvironment.MapPath("~/App_Data/" & New SqlConnectionStringBuilder(connectionString).InitialCatalog & ".db")
            Connection.ConnectionString = "Data Source=" & File
        End Sub

        Public Sub Open()
            Connection.Open()
            Dim attach As New SqlCommand("ATTACH DATABASE @file AS dbo", Me)
            attach.Parameters.AddWithValue("@file", File)
            attach.ExecuteReader().Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Dispose()
        End Sub

    End Class

    Public Class SqlCommand

        Public ReadOnly Parameters As SqlParameterCollection

        Public Sub New(ByVal sql As String, ByVal conn As SqlConnection)
            Parameters = New SqlParameterCollection(conn.Connection.CreateCommand())
            Parameters.Command.CommandText = sql
        End Sub

        Public Function ExecuteReader() As DbDataReader
            Return Parameters.Command.ExecuteReader()
        End Function

    End Class

    Public Class SqlParameterCollection

        Friend ReadOnly Command As DbCommand

        Friend Sub New(ByVal command As DbCommand)
            Me.Command = command
        End Sub

        Public Sub AddWithValue(ByVal name As String, ByVal value As Object)
            Dim param As DbParameter = Command.CreateParameter()
            param.ParameterName = name
            param.Value = value
            Command.Parameters.Add(param)
        End Sub

    End Class

End Namespace
