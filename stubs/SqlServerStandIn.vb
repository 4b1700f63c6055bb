' Stand-in for SQL Server, for runs and tests here: PostgreSQL, reached through Npgsql. App.config's
' providerName names this factory in the stand-in config (stubs/AlneTor.exe.config). Its command
' rewrites the two T-SQL forms that PostgreSQL lacks, and nothing else:
'   SELECT TOP n ...                 ->  SELECT ... LIMIT n
'   CONVERT(varchar(n), x, 120)      ->  CAST(to_char(x, 'YYYY-MM-DD HH24:MI:SS') AS varchar(n))
' ISNULL(a, b) is a function that stubs/standin.sql makes in the database.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Npgsql

Public NotInheritable Class Factory
    Inherits DbProviderFactory

    ' DbProviderFactories reads this field.
    Public Shared ReadOnly Instance As New Factory

    Public Overrides Function CreateConnection() As DbConnection
        Return New NpgsqlConnection
    End Function

    Public Overrides Function CreateCommand() As DbCommand
        Return New TSqlCommand
    End Function

End Class

Public Class TSqlCommand
    Inherits NpgsqlCommand

    Private Shared ReadOnly SelectTop As New Regex("^(\s*SELECT)\s+TOP\s+(\d+)\s+(.*?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    Private Shared ReadOnly Convert120 As New Regex("CONVERT\(\s*varchar\((\d+)\)\s*,\s*([^,()]+?)\s*,\s*120\s*\)", RegexOptions.IgnoreCase)

    Public Overrides Property CommandText As String
        Get
            Return MyBase.CommandText
        End Get
        Set(value As String)
            MyBase.CommandText = Rewrite(value)
        End Set
    End Property

    Public Shared Function Rewrite(sql As String) As String
        If sql Is Nothing Then Return sql
        sql = SelectTop.Replace(sql, "$1 $3 LIMIT $2")
        Return Convert120.Replace(sql, "CAST(to_char($2, 'YYYY-MM-DD HH24:MI:SS') AS varchar($1))")
    End Function

End Class
