' Stand-in for SQL Server Compact (System.Data.SqlServerCe), which has no build for Linux or Mono.
' Only the members that the program calls; the work is handed on to SQLite through Microsoft.Data.Sqlite.
Namespace Global.System.Data.SqlServerCe

    Public Class SqlCeConnection
        Inherits Microsoft.Data.Sqlite.SqliteConnection

        ' "Data Source = file:///.../zalvotia.sdf; Database Password=..." becomes a plain SQLite path;
        ' SQLite has no password.
        Public Overrides Property ConnectionString As String
            Get
                Return MyBase.ConnectionString
            End Get
            Set(ByVal value As String)
                Dim builder As New Common.DbConnectionStringBuilder
                builder.ConnectionString = value
                Dim source As Object = Nothing
                If builder.TryGetValue("Data Source", source) AndAlso source.StartsWith("file:") Then source = New Uri(source).LocalPath
                MyBase.ConnectionString = If(source Is Nothing, "", "Data Source=" & source)
            End Set
        End Property

        Public Shadows Function BeginTransaction() As SqlCeTransaction
            Return New SqlCeTransaction(MyBase.BeginTransaction())
        End Function

    End Class

    Public Class SqlCeCommand
        Inherits Microsoft.Data.Sqlite.SqliteCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            MyBase.New(commandText, connection)
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection, ByVal transaction As SqlCeTransaction)
            MyBase.New(commandText, connection, transaction.Sqlite)
        End Sub

    End Class

    ' Holds SQLite's own transaction, which has no constructor to inherit.
    Public Class SqlCeTransaction
        Inherits Common.DbTransaction

        Friend ReadOnly Sqlite As Microsoft.Data.Sqlite.SqliteTransaction

        Friend Sub New(ByVal transaction As Microsoft.Data.Sqlite.SqliteTransaction)
            Sqlite = transaction
        End Sub

        Public Overrides Sub Commit()
            Sqlite.Commit()
        End Sub

        Public Overrides Sub Rollback()
            Sqlite.Rollback()
        End Sub

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return Sqlite.IsolationLevel
            End Get
        End Property

        Protected Overrides ReadOnly Property DbConnection As Common.DbConnection
            Get
                Return Sqlite.Connection
            End Get
        End Property

    End Class

    Public Class SqlCeDataAdapter
        Inherits Common.DbDataAdapter
    End Class

End Namespace
