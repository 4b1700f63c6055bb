''' <summary>
''' An import from a view of the accounts database (Path holds the view's name) into a dimension
''' table. The constructor copies name, file, path and key from the given Process and shares its
''' progress bar; the subclass names its two stored queries and its set-based insert.
''' </summary>
Public MustInherit Class ViewImport_Process : Inherits Process

    Private intUpdateQueryID As Integer
    Private intInsertQueryID As Integer

    Protected Sub New(ByVal Process As Process, ByVal intUpdateQueryID As Integer, ByVal intInsertQueryID As Integer)
        MyBase.New(Process.Name, Process.Filename, Process.Path, Process.PK)
        Me.barProcess = Process.barProcess
        Me.intUpdateQueryID = intUpdateQueryID
        Me.intInsertQueryID = intInsertQueryID
    End Sub

    Public Sub Run()
        LogProcessStart()
        ClearStagingTable()
        ImportView()
        LogDuplicates()
        ProcessDW()
        LogProcessCompleted()
    End Sub

    ''' <summary>
    ''' Runs the update query, then the insert query, into tblDwd. A failure in either is logged as a
    ''' warning, and the next step still runs.
    ''' </summary>
    Public Sub ProcessDW()
        Dim rst As DataRow

        'Update Records
        rst = db.getRow("SELECT * FROM sysQuery WHERE ID = " & intUpdateQueryID, False)
        Try
            db.doQuery(rst.Item("memQuery"))
            WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Updated.", 0, "stgJalroliaLog")
        Catch ex As Exception
            WriteLog("warning", Name, "Process DataWarehouse", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try

        'Insert new records
        rst = db.getRow("SELECT * FROM sysQuery WHERE ID = " & intInsertQueryID, False)
        Try
            db.doQuery(rst.Item("memQuery"))
            WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Inserted.", 0, "stgJalroliaLog")
        Catch ex As Exception
            WriteLog("warning", Name, "Process DataWarehouse", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try
    End Sub

End Class
