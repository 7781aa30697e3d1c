' Stands in for SQL Server: a connection that hands the T-SQL that LINQ to SQL writes to SQLite.
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Public Class SqlServerConnection
    Inherits SqliteConnection

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Overrides Function CreateCommand() As SqliteCommand
        Return New SqlServerCommand With {.Connection = Me, .Transaction = Transaction}
    End Function
End Class

Public Class SqlServerCommand
    Inherits SqliteCommand

    Public Overrides Property CommandText As String
        Get
            Return MyBase.CommandText
        End Get
        Set(value As String)
            ' Unlike SqlCommand, which sends its text unchanged, this setter rewrites T-SQL into
            ' forms SQLite accepts.
            value = value.Replace("[dbo].", "").Replace("BigInt NOT NULL IDENTITY", "INTEGER NOT NULL")
            value = Regex.Replace(value, "\r?\nSELECT CONVERT\(BigInt,SCOPE_IDENTITY\(\)\)", ";SELECT last_insert_rowid()")
            value = Regex.Replace(value, "^SELECT TOP \((@?\w+)\) (.*)$", "SELECT $2 LIMIT $1", RegexOptions.Singleline)
            MyBase.CommandText = value
        End Set
    End Property
End Class
