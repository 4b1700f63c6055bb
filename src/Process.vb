' Drives one import job: a source file or view is loaded into a staging table, checked, and used
' to clear matching warehouse fact rows, with each step logged to stgJalroliaLog. The constructor
' derives the four table names from the job name. DownloadFile copies the source into the imports
' folder, and CheckLocalFile accepts it only as CSV, keeps its FileInfo and counts its lines for
' the progress bar. ImportLocalFile or ImportView then fills staging through the overridable
' sqlInsertStaging builders, and ArchiveFile moves the file away. CheckLocalFile must run before
' ImportLocalFile and ArchiveFile, which read fiImport, and barProcess must be assigned before any
' progress call.
Imports System.IO
Imports System.Data.SqlClient
Public Class Process
    Public Name As String
    Public ID As String
    Public Filename As String
    Public Path As String
    Public tblStaging As String
    Public tblMaster As String
    Public tblDwd As String
    Public tblDwf As String
    Public doProcess As Boolean
    Public isValid As Boolean

    Public intRecordsTotal As Integer,
        intRecordsImported As Integer,
        intRecordsInserted As Integer,
        intRecordsUpdated As Integer,
        intRecordsDeleted As Integer

    ''' <summary>
    ''' Key column names used by LogDuplicates for GROUP BY, built from a comma list or passed in as
    ''' an array.
    ''' </summary>
    Public PK() As String
    Public barProcess As ProgressBar

    Public srImport As StreamReader
    Public fiImport As FileInfo

#Region "Process Start - Setup"

    Public Sub New(Name As String, Filename As String, Path As String, Optional strPKs As String = "")
        Me.Name = Name
        ' Spaces are removed to form the table suffix, e.g. Name "Sales Orders" gives ID
        ' "SalesOrders" and staging table "stgSalesOrders".
        Me.ID = Name.Replace(" ", "")
        Me.Filename = Filename
        Me.Path = Path

        Me.tblStaging = "stg" & ID
        Me.tblMaster = "mst" & ID
        Me.tblDwd = "dwd" & ID
        Me.tblDwf = "dwf" & ID

        Me.intRecordsTotal = intRecordsImported = intRecordsInserted = intRecordsUpdated = intRecordsDeleted = 0

        Me.doProcess = True
        ' With the default empty list, Split yields one empty element, so PK is never Nothing from
        ' this constructor.
        Me.PK = strPKs.Split(",")
    End Sub

    ''' <summary>
    ''' Runs the string constructor with an empty key list, then replaces PK with the given array.
    ''' </summary>
    Public Sub New(Name As String, Filename As String, Path As String, arrPK() As String)
        Me.New(Name, Filename, Path, "")
        Me.PK = arrPK
    End Sub

    ''' <summary>
    ''' Copies Path &amp; Filename into the imports folder, overwriting an earlier copy; Path must
    ''' end with a separator because the two are joined directly. A missing source is logged as a
    ''' warning, not raised.
    ''' </summary>
    Public Sub DownloadFile()
        Try
            If File.Exists(Path & Filename) Then
                File.Copy(Path & Filename, My.Settings.dirImports & Filename, True)
                WriteLog("info", Name, "File Download", "File downloaded", 0, "stgJalroliaLog")
            Else
                WriteLog("warning", Name, "File Download", "File not found! [" & Path & Filename & "]", 0, "stgJalroliaLog")
            End If
        Catch ex As Exception
            WriteLog("error", Name, "File Download", "Error downloading file! [" & ex.Message & vbNewLine & ex.StackTrace & "]", 0, "stgJalroliaLog")
        End Try
    End Sub

    Public Sub CheckLocalFile()
        Try
            If File.Exists(My.Settings.dirImports & Filename) Then
                Dim fiImport As New FileInfo(My.Settings.dirImports & Filename)
                Dim file As StreamReader
                Dim ext As String = fiImport.Extension
                ' Only .csv is accepted; any other extension logs an error, and Exit Try skips the
                ' line count.
                Select Case ext
                    Case ".csv"
                        Me.isValid = True
                        Me.fiImport = fiImport
                    Case Else
                        Me.isValid = False
                        WriteLog("error", Name, "File Import", "Error reading record! Unsupported file type [" & fiImport.FullName & "]", 0, "stgJalroliaLog")
                        Exit Try
                End Select

                ' Counts every line, header included, into intRecordsTotal, which later serves as
                ' the denominator in the import log messages.
                file = New StreamReader(fiImport.FullName)
                While Not file.EndOfStream
                    file.ReadLine()
                    Me.intRecordsTotal += 1
                End While
                file.Close()
                setProgress()
            Else
                ' A missing local file only clears isValid; nothing is logged.
                Me.isValid = False
            End If
        Catch ex As Exception
            WriteLog("error", Name, "File Import", "Error reading file! [" & ex.Message & vbNewLine & ex.StackTrace & "]", 0, "stgJalroliaLog")
        End Try
    End Sub

#End Region

#Region "Process Staging"

    ''' <summary>
    ''' Empties staging so each import starts from no rows; the final counts in both import methods
    ''' read this table.
    ''' </summary>
    Public Sub ClearStagingTable()
        db.doQuery("TRUNCATE TABLE " & tblStaging)
    End Sub

    ''' <summary>
    ''' Reads the CSV with quoted-field support, skips the header row, and hands each remaining row
    ''' to sqlInsertStaging, running the returned SQL on db. A failing row is logged according to
    ''' its exception type and skipped, so one bad row does not stop the import.
    ''' </summary>
    Public Sub ImportLocalFile()
        Dim file As FileIO.TextFieldParser
        Dim intRecord As Integer = 0
        Dim sql As String
        Dim errorFlag = False
        file = New Microsoft.VisualBasic.FileIO.TextFieldParser(fiImport.FullName)
        WriteLog("info", Name, "File Import", "Import Start: {0/" & intRecordsTotal & "}", 0, "stgJalroliaLog")
        Dim rec() As String
        Select Case fiImport.Extension
            Case ".csv"
                file.TextFieldType = FileIO.FieldType.Delimited
                file.Delimiters = {","}
                file.HasFieldsEnclosedInQuotes = True
            Case Else
                WriteLog("error", Name, "File Import", "Error reading record! Unsupported file type [" & fiImport.FullName & "]", 0, "stgJalroliaLog")
                isValid = False
                Exit Sub
        End Select

        ' The first read consumes the header; intRecord counts it so record numbers in messages
        ' line up with the line count kept in intRecordsTotal.
        rec = file.ReadFields()
        intRecord += 1

        While Not file.EndOfData And Not errorFlag
            Try
                rec = file.ReadFields()
                intRecord += 1
                sql = sqlInsertStaging(rec)
                db.doQuery(sql)
            Catch ex As InvalidCastException
                WriteLog("warning", Name, "File Import", "Invalid record: [" & ex.Message & "] {" & intRecord & "/" & intRecordsTotal & "}", 0, "stgJalroliaLog")
                Continue While
            Catch ex As SqlException
                If intRecord > 1 Then
                    WriteLog("warning", Name, "File Import", "Error reading record: [" & ex.Message & " :: " & sql & "] {" & intRecord & "/" & intRecordsTotal & "}", 0, "stgJalroliaLog")
                End If
                Continue While
            Catch ex As FileIO.MalformedLineException
                WriteLog("warning", Name, "File Import", "Error reading record: Malformed data record! [" & ex.Message & "] {" & intRecord & "/" & intRecordsTotal & "}", 0, "stgJalroliaLog")
                Continue While
            Catch ex As Exception
                WriteLog("error", Name, "File Import", "Error reading record! [" & ex.Message & "] {" & intRecord & "/" & intRecordsTotal & "}", 0, "stgJalroliaLog")
                Continue While
            Finally
                ' Finally runs even on Continue While, so the bar advances once per data row
                ' whether the insert succeeded or not.
                Progress()
            End Try

        End While

        Try
            file.Close()
            file = Nothing
        Catch ex As Exception

        End Try

        ' Reports rows actually in staging against the file's line count, so the gap reflects
        ' skipped rows plus the header.
        Dim dt As DataRow = db.getRow("SELECT count(*) as intRecords FROM " & tblStaging, False)
        WriteLog("info", Name, "File Import", "Import Completed: {" & dt("intRecords") & "/" & intRecordsTotal & " records imported}", 0, "stgJalroliaLog")
    End Sub

    ''' <summary>
    ''' Here Path holds the source object name on the db_trgbc connection; the parameterless
    ''' sqlInsertStaging is run as one statement, so progress advances only one step.
    ''' </summary>
    Public Sub ImportView()
        intRecordsTotal = db_trgbc.countRows("SELECT * FROM " & Path)

        Try
            db_trgbc.doQuery(sqlInsertStaging)
        Catch ex As Exception
            WriteLog("error", Name, "View Import", "Import Error! [" & ex.Message & "]", 0, "stgJalroliaLog")
        Finally
            Progress()
        End Try

        Dim dtCount As DataRow = db.getRow("SELECT count(*) as intRecords FROM " & tblStaging, False)
        WriteLog("info", Name, "View Import", "Import Completed: {" & dtCount("intRecords") & "/" & intRecordsTotal & " records imported}", 0, "stgJalroliaLog")
    End Sub

    Public Sub ArchiveFile()
        Try
            ' The archived name keeps the original name and appends a 14-digit timestamp and the
            ' extension again, e.g. "a.csv" becomes "a.csv.<timestamp>.csv", so runs in different
            ' seconds get distinct names.
            File.Move(My.Settings.dirImports & Filename, My.Settings.dirImported & Filename & "." & Date.Now.ToString("yyyyMMddHHmmss") & fiImport.Extension)
        Catch ex As Exception
            WriteLog("warning", Name, "ArchiveFile", "Error archiving file [" & ex.Message & "] ", 0, "stgJalroliaLog")
        End Try
    End Sub

    Public Sub setProgress()

        If intRecordsTotal > 0 Then
            ' The maximum is ten below the total but at least 1, e.g. 3 lines give a maximum of 1
            ' and 250 lines give 240.
            barProcess.Maximum = Math.Max(intRecordsTotal - 10, 1)
            barProcess.Value = 0

        End If
    End Sub

    Public Sub Progress()
        Try
            barProcess.PerformStep()
            ' Repainting only on multiples of ten keeps redraw work low during long imports.
            If barProcess.Value Mod 10 = 0 Then
                barProcess.Refresh()
            End If
        Catch ex As Exception
            ' Any failure while stepping fills the bar to its maximum.
            barProcess.Value = barProcess.Maximum
        End Try
    End Sub

    Public Sub LogProcessStart()
        WriteLog("info", Name, "Process Start", "Process Start: " & Date.Now.ToString("u"), 0, "stgJalroliaLog")
    End Sub

    Public Sub LogProcessCompleted()
        WriteLog("info", Name, "Process Completed", "Process Completed: " & Date.Now.ToString("u"), 0, "stgJalroliaLog")
    End Sub

#End Region

#Region "Process Data Warehouse"

    Public Sub LogDuplicates()
        Dim dt As DataRow
        Dim strIS As String
        ' Lists key combinations that occur on more than one staging row; staging must have an ID
        ' column for COUNT(ID).
        Dim dtDuplicates As System.Data.DataSet = db.doQuery("SELECT " & String.Join(", ", PK) & " FROM " & tblStaging & " GROUP BY " & String.Join(", ", PK) & " HAVING COUNT(ID) > 1 ")

        For Each dt In dtDuplicates.Tables(0).Rows
            strIS = ""
            ' Key values are joined with "', '" so the message shows them as a quoted list.
            strIS = String.Join("', '", dt.ItemArray)
            WriteLog("warning", Name, "Duplicate Records", "Duplicate records on PK found: '" & strIS & "' [" & String.Join(", ", PK) & "]", 0, "stgJalroliaLog")
        Next

    End Sub

    ''' <summary>
    ''' For a full import, every distinct period in staging, taken from the caller's SQL expression
    ''' strDateSelector, has its fact rows flagged with blnDelete = 1; a partial import flags
    ''' nothing. DeleteDW later removes the flagged rows.
    ''' </summary>
    Public Sub SetDeletes(strDateSelector As String, blnPartialImport As Boolean)
        Dim dt As DataRow
        If Not blnPartialImport Then
            Dim dtPeriods As System.Data.DataSet
            dtPeriods = db.doQuery("SELECT " & strDateSelector & " as strPeriod FROM " & tblStaging & " GROUP BY " & strDateSelector & " ")

            For Each dt In dtPeriods.Tables(0).Rows
                ' Single quotes in the period are doubled to fit inside the SQL literal; only rows
                ' not yet flagged are updated, so db.intRows counts newly flagged rows.
                db.doQuery("UPDATE " & tblDwf & " SET blnDelete = 1 WHERE strPeriod = '" & Replace(dt("strPeriod").ToString(), "'", "''") & "' AND blnDelete = 0")
                WriteLog("debug", Name, "DW pre-delete", "blnDelete set for " & dt("strPeriod") & " {#" & db.intRows & " records}", 0, "stgJalroliaLog")
            Next
        End If
    End Sub

    Public Sub DeleteDW()
        db.doQuery("DELETE FROM " & tblDwf & " WHERE blnDelete = 1")
        WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Deleted.", 0, "stgJalroliaLog")
    End Sub

#Region "abstract functions"
    ''' <summary>
    ''' Overridden per job to build the insert for one CSV row; the base returns Nothing.
    ''' </summary>
    Public Overridable Function sqlInsertStaging(dr() As String) As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Overridden for view imports to build one statement copying the whole source; the base
    ''' returns Nothing.
    ''' </summary>
    Public Overridable Function sqlInsertStaging() As String
        Return Nothing
    End Function
#End Region
#End Region

End Class
