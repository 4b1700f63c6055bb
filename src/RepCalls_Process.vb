Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms

''' <summary>
''' Loads the rep call report into stgRepCalls and moves it to the warehouse. The constructor copies
''' name, file, path and key from the given Process and shares its progress bar.
''' </summary>
Public Class RepCalls_Process
    Inherits Process

    'Inherit Process NEW... FTW!
    Public Sub New(ByVal Process As Process)
        MyBase.New(Process.Name, Process.Filename, Process.Path, Process.PK)
        Me.barProcess = Process.barProcess
    End Sub

    Public Sub Run()
        ''''''''''''''''
        ' SETUP
        LogProcessStart()
        '''''''''''''''''

        '''''''''''''''''
        ' GET FILE
        DownloadFile()
        ''''''''''''''''''
        ' CHECK FILE EXISTS
        CheckLocalFile()

        If isValid Then
            ''''''''''''''''''''''''
            ' CLEAR STAGING TABLE
            ClearStagingTable()

            ''''''''''''''''''
            ' IMPORT FILE - assuming all is fine up to this point!
            ImportLocalFile()

            ''''''''''''''''''''
            ' ARCHIVE FILE
            ArchiveFile()
        End If

        ' isValid is read again, so a change made by the import or archive steps stops the
        ' warehouse steps. Completion is logged either way.
        If isValid Then

            ''''''''''''''''
            ' PROCESS FILE
            barProcess.BackColor = Color.DarkOrchid
            barProcess.Style = ProgressBarStyle.Continuous
            barProcess.Refresh()

            LogDuplicates()
            ' strDate is yyyyMMdd, so its first six characters are the yyyyMM month key handed to
            ' SetDeletes.
            SetDeletes("LEFT(strDate,6)", frmMain.chkPartialImport.Checked)
            ProcessDW() 'FIRST for UPDATE rules
            DeleteDW() ' SECOND

            ''''''''''''''''
            ' CLOSE PROCESS
            barProcess.Style = ProgressBarStyle.Blocks
            barProcess.Refresh()

        End If

        ''''''''''''''''''''''''
        ' LOG COMPLETION
        LogProcessCompleted()
    End Sub

    ''' <summary>
    ''' Runs stored query 29 (update), then 30 (insert). db.intRows is read straight after each one,
    ''' so each logged count belongs to that query.
    ''' </summary>
    Public Sub ProcessDW()
        ''' MOVE DATA TO DATAWAREHOUSE
        Dim rst As DataRow

        'Update Records
        rst = db.getRow("SELECT * FROM sysQuery WHERE ID = 29", False)
        ' A failure here is logged as a warning, and the insert step still runs.
        Try
            db.doQuery(rst.Item("memQuery"))
            WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Updated.", 0, "stgJalroliaLog")
        Catch ex As Exception
            WriteLog("warning", Name, "Process DataWarehouse", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try

        'Insert new records
        rst = db.getRow("SELECT * FROM sysQuery WHERE ID = 30", False)
        Try
            db.doQuery(rst.Item("memQuery"))
            WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Inserted.", 0, "stgJalroliaLog")
        Catch ex As Exception
            WriteLog("warning", Name, "Process DataWarehouse", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try

    End Sub


    ''' <summary>
    ''' Needs at least 16 fields. Fields 1, 3, 11 and 12 are cleaned in the caller's array itself.
    ''' Counts go through SqlNumber, so one bad count rejects the whole row.
    ''' </summary>
    Public Overrides Function sqlInsertStaging(dr As String()) As String


        ' 0 = Date (yyyyMMdd)
        ' 1 = Rep Name
        ' 2 = Rep ID (numeric SAP)
        ' 3 = Region
        ' 4 = Appointment Scheduled (numeric SAP)
        ' 5 = Appointment Open (numeric SAP)
        ' 6 = Appointment Completed (numeric SAP)
        ' 7 = Appointment Completed Not Account (numeric SAP)
        ' 8 = Appointment Cancelled (numeric SAP)
        ' 9 = OutOf Office (numeric SAP)
        ' 10 = Special Activity (numeric SAP)
        ' 11 = Out of Office Details (String)
        ' 12 = Special Activity Details (String)
        ' 13 = Survey On (numeric SAP)
        ' 14 = Survey Off (numeric SAP)
        ' 15 = Orders (numeric SAP)

        dr(1) = db.CleanString(dr(1))
        dr(3) = db.CleanString(dr(3))
        dr(11) = db.CleanString(dr(11))
        dr(12) = db.CleanString(dr(12))

        ' Test for invalid data, and throw InvalidCastException

        If dr(0).Length <> 8 Then
            ' Only the length is tested, so any eight characters pass.
            Throw New InvalidCastException("Invalid Date! '" & dr(0) & "'")
        End If

        ' In VB, Nothing also equals "", so a missing Rep ID is rejected as well.
        If dr(2) = "" Then
            Throw New InvalidCastException("Invalid Rep ID! '" & dr(2) & "'")
        End If

        Return "INSERT INTO stgRepCalls(strDate, strRepName, RepID, strRegionDesc2, intAppointmentScheduled, intAppointmentOpen, intAppointmentCompleted, intAppointmentCompletedNoAccount, intAppointmentCancelled, intOutOfOfficeScheduled, intSpecialActivityScheduled, memOutOfOfficeDetails, memSpecialActivityDetails, intSurveyOn, intSurveyOff, intOrders) " &
        "VALUES ('" & db.CleanString(dr(0)) & "', '" & dr(1) & "', '" & db.CleanString(dr(2)) & "', '" & dr(3) & "', " &
        SqlNumber(dr(4)) & ", " & SqlNumber(dr(5)) & ", " & SqlNumber(dr(6)) & ", " & SqlNumber(dr(7)) & ", " & SqlNumber(dr(8)) & ", " & SqlNumber(dr(9)) & ", " &
        SqlNumber(dr(10)) & ", '" & dr(11) & "', '" & dr(12) & "', " & SqlNumber(dr(13)) & ", " & SqlNumber(dr(14)) & ", " & SqlNumber(dr(15)) & ")"


    End Function

    ''' <summary>
    ''' Parsing and output use the invariant culture, so "2.50" stays 2.50 on any machine. Empty
    ''' text, thousands separators and currency signs fail. The result holds only digits, a sign and
    ''' a point, so it goes into the SQL unquoted.
    ''' </summary>
    Private Shared Function SqlNumber(value As String) As String
        Dim number As Decimal
        If Not Decimal.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
            Throw New InvalidCastException("Invalid number! '" & value & "'")
        End If
        Return number.ToString(CultureInfo.InvariantCulture)
    End Function


End Class
