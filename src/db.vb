Imports System.Configuration
Imports System.Data.Common

''' <summary>
''' The program's own database, Jalrolia. The connection comes from App.config's connection string
''' "Jalrolia" and the provider that its providerName names. Every member is Shared.
''' </summary>
Public Class db

    ''' <summary>
    ''' The rows that the last statement changed.
    ''' </summary>
    Public Shared intRows As Integer

    ''' <summary>
    ''' Runs any statement and gives its rows in Tables(0). A SQL error is thrown to the caller.
    ''' </summary>
    Public Shared Function doQuery(ByVal sql As String) As DataSet
        Return Execute("Jalrolia", sql)
    End Function

    ''' <summary>
    ''' The first row, or Nothing where there is none. Every caller passes False for the flag.
    ''' </summary>
    Public Shared Function getRow(ByVal sql As String, ByVal blnRequired As Boolean) As DataRow
        Dim dt As DataTable = doQuery(sql).Tables(0)
        If dt.Rows.Count > 0 Then Return dt.Rows(0)
        Return Nothing
    End Function

    ''' <summary>
    ''' Doubles each apostrophe, for a value between '...' in SQL.
    ''' </summary>
    Public Shared Function CleanString(ByVal s As String) As String
        Return Replace(s, "'", "''")
    End Function

    Friend Shared Function Execute(ByVal strConnection As String, ByVal sql As String) As DataSet
        Dim cs As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(strConnection)
        Dim factory As DbProviderFactory = DbProviderFactories.GetFactory(cs.ProviderName)
        Dim ds As New DataSet
        Using conn As DbConnection = factory.CreateConnection()
            conn.ConnectionString = cs.ConnectionString
            conn.Open()
            Using cmd As DbCommand = factory.CreateCommand()
                cmd.Connection = conn
                cmd.CommandText = sql
                Using reader As DbDataReader = cmd.ExecuteReader()
                    Dim dt As DataTable = ds.Tables.Add()
                    If reader.FieldCount > 0 Then dt.Load(reader)
                    reader.Close()
                    intRows = reader.RecordsAffected
                End Using
            End Using
        End Using
        Return ds
    End Function

End Class

''' <summary>
''' The accounts database, TRGBC, that the Vendor and GL Code imports read: App.config's connection
''' string "TRGBC".
''' </summary>
Public Class db_trgbc

    Public Shared Function doQuery(ByVal sql As String) As DataSet
        Return db.Execute("TRGBC", sql)
    End Function

    ''' <summary>
    ''' The number of rows that a SELECT returns.
    ''' </summary>
    Public Shared Function countRows(ByVal sql As String) As Integer
        Return doQuery(sql).Tables(0).Rows.Count
    End Function

End Class
