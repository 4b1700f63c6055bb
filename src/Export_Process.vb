' Runs one named export: it counts the rows the SQL query returns, sizes a progress bar to that
' count, writes the query result to a local file in the exports directory, then copies that file
' to a target path. Run drives this sequence, and barProcess must be assigned beforehand, since
' Run, setProgress and Progress use it without a null check. The instance passes itself to
' dataExport, and Progress advances the bar one step per call. Each stage writes an entry to the
' shared log under the process name.
Imports System.IO

Public Class Export_Process
    Public Name As String
    Public ID As String
    Public Filename As String
    Public Path As String
    Public SQL As String
    Public doProcess As Boolean
    Public isValid As Boolean
    Public intRecordsTotal As Integer = 0
    Public intRecordsExported As Integer
    Public PK As String()
    Public barProcess As ProgressBar
    Public srExport As StreamReader
    Public fiExport As FileInfo

    Private ds As DataSet

    Public Sub New(ByVal Name As String, ByVal Filename As String, ByVal Path As String, ByVal strSQL As String)
        Me.Name = Name
        ' ID is Name with its spaces removed, so "Daily Sales" becomes "DailySales".
        Me.ID = Name.Replace(" ", "")
        Me.Filename = Filename
        Me.Path = Path
        Me.SQL = strSQL
        doProcess = True
    End Sub

    Public Sub Run()
        LogProcessStart()

        'Get record count
        Dim dr As DataRow
        ' The last ORDER BY is cut off before the query is wrapped as a derived table, because
        ' order does not change the count. For example, "SELECT a FROM t ORDER BY a" becomes
        ' "SELECT COUNT(*) AS intCount FROM (SELECT a FROM t ) as tblCount". The search runs on an
        ' uppercased copy, so any letter case matches.
        Dim idxOrderBy As Integer = SQL.ToUpper().LastIndexOf("ORDER BY")
        Dim strCount As String
        If idxOrderBy > -1 Then
            strCount = "SELECT COUNT(*) AS intCount FROM (" & SQL.Substring(0, idxOrderBy) & ") as tblCount"
        Else
            strCount = "SELECT COUNT(*) AS intCount FROM (" & SQL & ") as tblCount"
        End If

        dr = db.getRow(strCount, False)
        ' If no row comes back, intRecordsTotal keeps its earlier value, which is 0 on a new
        ' instance.
        If dr IsNot Nothing Then
            intRecordsTotal = dr.Item("intCount")
        End If

        'set progress bar values
        setProgress()

        ' The upload runs only after a successful local export; the bar turns purple on success
        ' and dark red on failure.
        If ExportLocalFile() Then
            'change progress color to purple
            barProcess.BackColor = Color.DarkOrchid
            barProcess.Style = ProgressBarStyle.Continuous
            barProcess.Refresh()
            'upload file
            UploadFile()
        Else
            barProcess.BackColor = Color.DarkRed
            barProcess.Style = ProgressBarStyle.Blocks
            barProcess.Refresh()
        End If

        LogProcessCompleted()

    End Sub
    Public Function ExportLocalFile() As Boolean
        WriteLog("info", Name, "File Export", "Export Start: {0/" & intRecordsTotal & "}", 0, "stgJalroliaLog")
        ds = db.doQuery(SQL)
        Dim export As dataExport = New dataExport(ds.Tables(0), My.Settings.dirExports & Filename, Me, Name)
        export.Execute()
        If export.blnError Then
            WriteLog("warning", Name, "File Export", "Export Failed: " & export.Message, 0, "stgJalroliaLog")
            Return False
        Else
            WriteLog("info", Name, "File Export", "Export Completed: {" & export.intRecordsExported & "/" & intRecordsTotal & " records exported to " & export.Filename & "}", 0, "stgJalroliaLog")
            Return True
        End If
    End Function

    Public Sub UploadFile()
        Try
            If File.Exists(My.Settings.dirExports & Filename) Then
                ' Path and Filename are joined directly, so Path needs a trailing separator. An
                ' existing file at the target is overwritten.
                File.Copy(My.Settings.dirExports & Filename, Path & Filename, True)
                WriteLog("info", Name, "File Upload", "File uploaded to " & Path & Filename, 0, "stgJalroliaLog")
            Else
                ' This branch runs when the local export file is missing.
                WriteLog("warning", Name, "File Upload", "Upload directory not found! [" & My.Settings.dirExports & Filename & "]", 0, "stgJalroliaLog")
            End If
        Catch ex As Exception
            WriteLog("error", Name, "File Upload", "Error uploading file! [" & ex.Message & vbCrLf & ex.StackTrace & "]", 0, "stgJalroliaLog")
        End Try
    End Sub
    Public Sub setProgress()
        ' With a zero count, the bar's maximum and value are left unchanged.
        If intRecordsTotal > 0 Then
            barProcess.Maximum = intRecordsTotal
            barProcess.Value = 0
        End If
    End Sub
    Public Sub Progress()
        Try
            barProcess.PerformStep()
            ' The bar repaints only on every tenth step to limit redraws. If a step throws, the
            ' bar is set to its maximum.
            If barProcess.Value Mod 10 = 0 Then barProcess.Refresh()
        Catch ex As Exception
            barProcess.Value = barProcess.Maximum
        End Try
    End Sub
    Public Sub LogProcessStart()
        WriteLog("info", Name, "Process Start", "Process Start: " & DateTime.Now.ToString("u"), 0, "stgJalroliaLog")
    End Sub
    Public Sub LogProcessCompleted()
        WriteLog("info", Name, "Process Completed", "Process Completed: " & DateTime.Now.ToString("u"), 0, "stgJalroliaLog")
    End Sub
End Class
