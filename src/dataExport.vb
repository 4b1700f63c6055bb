' Turns a DataTable into pipe-delimited text, a header line of column names followed by one line
' per row, and writes it to Filename. The constructor stores the table and sets the counters.
' Execute does the work and fills intRecordsExported, intRecordsFail, Message and blnError, so
' callers read those after it returns rather than catching exceptions. An optional parent
' Export_Process is told of progress for each row.
Imports System.Windows.Forms

Public Class dataExport
    Public intRecordsTotal As Integer
    Public intRecordsExported As Integer
    Public intRecordsFail As Integer
    Public Message As String = ""
    Public DT As DataTable
    Public Filename As String
    Public ProcessName As String = ""
    Public blnError As Boolean = False

    Public ParentProcess As Export_Process

    Public Sub New(table As DataTable, filename As String, Optional ep As Export_Process = Nothing, Optional ProcessName As String = "Export Class")
        Me.Filename = filename
        Me.DT = table
        intRecordsTotal = DT.Rows.Count
        intRecordsExported = 0
        ' Starts as the full row count; Execute subtracts the rows written, so 10 rows with 9
        ' written leaves 1.
        intRecordsFail = DT.Rows.Count
        Me.ProcessName = ProcessName
        ParentProcess = ep
    End Sub

    Public Sub Execute()
        Dim RowCount As Integer = 0
        Dim sb As New System.Text.StringBuilder
        Dim START_Table As String = ""
        Dim strDel As String = "|"
        Dim Output As String = ""

        ' CREATE HEADERS...
        For Each dc As DataColumn In Me.DT.Columns   ' GET FIELD NAMES
            ' Each name gets a trailing delimiter and the last one becomes a line break below, so
            ' columns A and B give "A|B|" and then "A|B" plus CRLF.
            sb.Append(START_Table & dc.ToString & START_Table & strDel)
        Next
        ' REMOVE LAST DELIMITER
        sb.Replace(strDel, vbCrLf, sb.Length - 1, 1)

        ' WIRTE RECORDS
        For Each dr As DataRow In DT.Rows
            Try
                For intColumn = 0 To DT.Columns.Count - 1 ' CREATE AND APPEND VALUES TO STRING
                    Output = dr(intColumn).ToString ' get value from column

                    ' These five characters are dropped from every value, and line breaks become
                    ' spaces. For example, 5,000 becomes 5000 and "A" becomes A.
                    Output = Output.Replace("""", "")
                    Output = Output.Replace(",", "")
                    Output = Output.Replace("%", "")
                    Output = Output.Replace(";", "")
                    Output = Output.Replace(strDel, "")
                    Output = Output.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")

                    sb.Append(START_Table & Output & START_Table & strDel)
                Next
                'REPLACE LAST DELIMITER WITH NEXT LINE CHARACTER...
                sb.Replace(strDel, vbCrLf, sb.Length - 1, 1)
                ' Counted only once every column of the row has been appended without an
                ' exception.
                RowCount += 1
            Catch ex As Exception
                WriteLog("error", ProcessName, "Export Import", "Error writing record! [" & ex.Message & "] {" & RowCount & "/" & Me.intRecordsTotal & "}", 0, "stgJalroliaLog")
            Finally
                ' Runs for failed rows too, so progress advances once per row.
                If Not IsNothing(ParentProcess) Then ParentProcess.Progress()
            End Try
        Next
        intRecordsExported = RowCount
        intRecordsFail -= RowCount

        Try
            ' Passing False overwrites any existing file rather than appending.
            My.Computer.FileSystem.WriteAllText(Me.Filename, sb.ToString, False, System.Text.Encoding.Default)
            Me.Message = "Export complete: " & Me.Filename
            Me.blnError = False
        Catch ex As Exception
            ' Write errors are kept in blnError and Message instead of being thrown.
            Me.blnError = True
            Message = ex.Message & vbCrLf & ex.StackTrace
        End Try

    End Sub

End Class
