Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Loads the off-premise promotion file from the 2Way system into stgOffconPromo and moves it to the
''' warehouse. The constructor copies name, file, path and key from the given Process and shares its
''' progress bar.
''' </summary>
Public Class OffconPromo_Process : Inherits Process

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

        If isValid Then

            ''''''''''''''''
            ' PROCESS FILE
            barProcess.BackColor = Color.DarkOrchid
            barProcess.Style = ProgressBarStyle.Continuous
            barProcess.Refresh()

            LogDuplicates()
            ' strDatePromo is yyyyMMdd, so its first six characters are the yyyyMM month key
            ' handed to SetDeletes.
            SetDeletes("LEFT(strDatePromo,6)", frmMain.chkPartialImport.Checked)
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
    ''' Runs stored query 25 (update), then 26 (insert). A failure in either is logged as a warning,
    ''' and the next step still runs.
    ''' </summary>
    Public Sub ProcessDW()

        ''' MOVE DATA TO DATAWAREHOUSE
        Dim rst As DataRow

        'Update Records
        rst = db.getRow("SELECT * FROM sysQuery WHERE ID = 25", False)
        Try
            db.doQuery(rst.Item("memQuery"))
            WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Updated.", 0, "stgJalroliaLog")
        Catch ex As Exception
            WriteLog("warning", Name, "Process DataWarehouse", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try

        'Insert new records
        rst = db.getRow("SELECT * FROM sysQuery WHERE ID = 26", False)
        Try
            db.doQuery(rst.Item("memQuery"))
            WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Inserted.", 0, "stgJalroliaLog")
        Catch ex As Exception
            WriteLog("warning", Name, "Process DataWarehouse", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try

    End Sub


    ''' <summary>
    ''' Needs at least 6 fields, all text. Each field passes through CleanString once.
    ''' </summary>
    Public Overrides Function sqlInsertStaging(dr As String()) As String

        ' 0 = Record ID (text)
        ' 1 = Customer Number (text)
        ' 2 = Customer Name (text)
        ' 3 = Brand (text)
        ' 4 = Promotion (text)
        ' 5 = Promo Date (string yyyyMMdd)

        ' Test for invalid data, and throw InvalidCastException
        If dr(0) = "" Then
            Throw New InvalidCastException("Invalid Record ID! '" & dr(0) & "'")
        End If
        If dr(1) = "" Then
            Throw New InvalidCastException("Invalid Customer Number! '" & dr(1) & "'")
        End If
        If dr(3) = "" Then
            Throw New InvalidCastException("Invalid Brand! '" & dr(3) & "'")
        End If
        If dr(5).Length <> 8 Then
            Throw New InvalidCastException("Invalid Promotion Date! '" & dr(5) & "'")
        End If

        Return "INSERT INTO stgOffconPromo (strRecordID, strCustomerNo, strCustomerName, strBrand, strPromotion, strDatePromo) " &
        "VALUES ('" &
        db.CleanString(dr(0)) & "', '" & db.CleanString(dr(1)) & "', '" & db.CleanString(dr(2)) & "', '" & db.CleanString(dr(3)) & "', '" &
        db.CleanString(dr(4)) & "', '" & db.CleanString(dr(5)) & "')"

    End Function

End Class
