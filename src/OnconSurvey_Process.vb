Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms

''' <summary>
''' Loads the on-premise survey into stgOnconSurvey and moves it to the warehouse. The constructor
''' copies name, file, path and key from the given Process and shares its progress bar.
''' </summary>
Public Class OnconSurvey_Process : Inherits Process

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
        ' warehouse steps.
        If isValid Then

            ''''''''''''''''
            ' PROCESS FILE
            barProcess.BackColor = Color.DarkOrchid
            barProcess.Style = ProgressBarStyle.Continuous
            barProcess.Refresh()

            LogDuplicates()
            ' strDateSurveyed is yyyyMMdd, so its first six characters are the yyyyMM month key
            ' handed to SetDeletes.
            SetDeletes("LEFT(strDateSurveyed,6)", frmMain.chkPartialImport.Checked)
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
    ''' Runs stored query 23 (update), then 24 (insert). A failure in either is logged as a warning
    ''' with its stack trace, and the next step still runs.
    ''' </summary>
    Public Sub ProcessDW()

        ''' MOVE DATA TO DATAWAREHOUSE
        Dim rst As DataRow

        'Update Records
        rst = db.getRow("SELECT * FROM sysQuery WHERE ID = 23", False)
        Try
            db.doQuery(rst.Item("memQuery"))
            WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Updated.", 0, "stgJalroliaLog")
        Catch ex As Exception
            WriteLog("warning", Name, "Process DataWarehouse", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try

        'Insert new records
        rst = db.getRow("SELECT * FROM sysQuery WHERE ID = 24", False)
        Try
            db.doQuery(rst.Item("memQuery"))
            WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Inserted.", 0, "stgJalroliaLog")
        Catch ex As Exception
            WriteLog("warning", Name, "Process DataWarehouse", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try

    End Sub


    ''' <summary>
    ''' Needs at least 14 fields. 0 is the customer number, 1 the name, and 2 the SKU (stored as
    ''' strBrand). 3 to 5 are distribution, RSP and display bar, and 6 is clothing. 7 to 12 run from
    ''' walls/mirrors to perfect serve tools, and 13 is the date. Optic, speed rail, accessories,
    ''' menu and signage always get 0.
    ''' </summary>
    Public Overrides Function sqlInsertStaging(dr As String()) As String

        dr(1) = db.CleanString(dr(1))
        dr(2) = db.CleanString(dr(2))

        ' Test for invalid data, and throw InvalidCastException
        If dr(0) = "" Then
            Throw New InvalidCastException("Invalid Customer Number! '" & dr(0) & "'")
        End If
        If dr(2) = "" Then
            Throw New InvalidCastException("Invalid SKU! '" & dr(2) & "'")
        End If
        ' Only the length is tested, so any eight characters pass.
        If dr(13).Length <> 8 Then
            Throw New InvalidCastException("Invalid Survey Date! '" & dr(13) & "'")
        End If

        ' NOTE: The table defaults on the SQL Table are set to '0' for all visibility items *except* accessories and menu board.
        '       Accessories and menu board are forced into the INSERT.
        '       Rather than killing the import when it does not contain certain columns, the data is forced with a '0'.
        Dim strSql = "INSERT INTO stgOnconSurvey (strCustomerNo, strCustomerName, strBrand, blnDistribution, dblRSP, blnDisplayBar, blnDisplayOptic, " &
        "blnDisplaySpeedRail, blnVisibleAccessories, blnVisibleClothing, blnVisibleMenu, blnVisibleSignage, " &
        "strDateSurveyed, blnBrandedWallsMirrors, blnLightBoxes, blnFridges, blnBrandArea, blnPlinth, blnPerfectServeTools) " &
        "VALUES ('" & db.CleanString(dr(0)) & "', '" & dr(1) & "', '" & dr(2) & "', " & SqlNumber(dr(3)) & ", " & SqlNumber(dr(4)) & ", " & SqlNumber(dr(5)) & ", " &
        "0, 0, " &
        "0, " & SqlNumber(dr(6)) & ", 0, 0, " &
        "'" & db.CleanString(dr(13)) & "', " & SqlNumber(dr(7)) & ", " & SqlNumber(dr(8)) & ", " & SqlNumber(dr(9)) & ", " & SqlNumber(dr(10)) & ", " & SqlNumber(dr(11)) & ", " & SqlNumber(dr(12)) & ")"
        Return strSql

    End Function

    ''' <summary>
    ''' Parsing and output use the invariant culture, so "2.50" stays 2.50 on any machine. Empty
    ''' text fails and rejects the row. The result holds only digits, a sign and a point, so it goes
    ''' into the SQL unquoted.
    ''' </summary>
    Private Shared Function SqlNumber(value As String) As String
        Dim number As Decimal
        If Not Decimal.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
            Throw New InvalidCastException("Invalid number! '" & value & "'")
        End If
        Return number.ToString(CultureInfo.InvariantCulture)
    End Function

End Class
