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

    End Class

    Public Class SqlCeCommand
        Inherits Microsoft.Data.Sqlite.SqliteCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            MyBase.New(commandText, connection)
        End Sub

    End Class

    Public Class SqlCeDataAdapter
        Inherits Common.DbDataAdapter
    End Class

End Namespace
