''' <summary>
''' Loads the accounts database's GL accounts (vwGLAccounts) into stgGLCode, then dwdGLCode through
''' stored queries 62 (update) and 63 (insert).
''' </summary>
Public Class GLCodeImport_Process : Inherits ViewImport_Process

    Public Sub New(ByVal Process As Process)
        MyBase.New(Process, 62, 63)
    End Sub

    ''' <summary>
    ''' Runs on the accounts database's connection, so the staging table carries its database's name.
    ''' </summary>
    Public Overrides Function sqlInsertStaging() As String
        Return "INSERT INTO Jalrolia.dbo.stgGLCode (GLCode, GLDescription) SELECT GLCode, GLDescription FROM " & Path
    End Function

End Class
