Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Loads the on-premise promotion file into stgOnconPromo and moves it to the warehouse. The
''' constructor copies name, file, path and key from the given Process and shares its progress bar.
''' </summary>
Public Class OnconPromo_Process : Inherits Process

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
    ''' Runs stored query 27 (update), then 28 (insert). A failure in either is logged as a warning
    ''' with its stack trace, and the next step still runs.
    ''' </summary>
    Public Sub ProcessDW()

        ''' MOVE DATA TO DATAWAREHOUSE
        Dim rst As DataRow

        'Update Records
        rst = db.getRow("SELECT * FROM sysQuery WHERE ID = 27", False)
        Try
            db.doQuery(rst.Item("memQuery"))
            WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Updated.", 0, "stgJalroliaLog")
        Catch ex As Exception
            WriteLog("warning", Name, "Process DataWarehouse", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try

        'Insert new records
        rst = db.getRow("SELECT * FROM sysQuery WHERE ID = 28", False)
        Try
            db.doQuery(rst.Item("memQuery"))
            WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Inserted.", 0, "stgJalroliaLog")
        Catch ex As Exception
            WriteLog("warning", Name, "Process DataWarehouse", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try

    End Sub


    ''' <summary>
    ''' Needs at least 14 fields. Each field passes through CleanString once, either here in the
    ''' array or inside VALUES. No field is parsed as a number, so intTots, intPromoKit, dblRSP and
    ''' intDataCards all receive quoted text.
    ''' </summary>
    Public Overrides Function sqlInsertStaging(dr As String()) As String

        ' 0 = Customer Name (text)
        ' 1 = Customer Number (numeric)
        ' 2 = Region Desc 2 (text)
        ' 3 = Brand (text)
        ' 4 = TOTS (text $$)
        ' 5 = Type (text)
        ' 6 = Promo Kit (text Y/N)
        ' 7 = Promo Kit Count (numeric)
        ' 8 = RSP (numeric)
        ' 9 = Data Cards (numeric)
        '10 = Response Branding (text Y/N)
        '11 = Display Bar (text Y/N)
        '12 = POS (text)
        '13 = Promo Date (string yyyyMMdd)

        dr(0) = db.CleanString(dr(0))
        dr(2) = db.CleanString(dr(2))
        dr(3) = db.CleanString(dr(3))
        dr(5) = db.CleanString(dr(5))
        dr(6) = db.CleanString(dr(6))
        dr(7) = db.CleanString(dr(7))
        dr(10) = db.CleanString(dr(10))
        dr(13) = db.CleanString(dr(13))

        ' Test for invalid data, and throw InvalidCastException
        If dr(1) = "" Then
            Throw New InvalidCastException("Invalid Customer Number! '" & dr(1) & "'")
        End If
        If dr(3) = "" Then
            Throw New InvalidCastException("Invalid Brand! '" & dr(3) & "'")
        End If
        ' The test runs on the cleaned value, so it is the cleaned date that must be eight
        ' characters long.
        If dr(13).Length <> 8 Then
            Throw New InvalidCastException("Invalid Promotion Date! '" & dr(13) & "'")
        End If

        Return "INSERT INTO stgOnconPromo (strCustomerName, strCustomerNo, strRegionDesc2, strBrand, intTots, strType, strPromoKit, intPromoKit, " &
        "dblRSP, intDataCards, strResponseBranding, strDisplayBar, strPOS, strDatePromo) " &
        "VALUES ('" &
        dr(0) & "', '" & db.CleanString(dr(1)) & "', '" & dr(2) & "', '" & dr(3) & "', '" & db.CleanString(dr(4)) & "', '" & dr(5) & "', '" & dr(6) & "', '" & dr(7) & "', '" &
        db.CleanString(dr(8)) & "', '" & db.CleanString(dr(9)) & "', '" & dr(10) & "', '" & db.CleanString(dr(11)) & "', '" & db.CleanString(dr(12)) & "', '" & dr(13) & "')"

    End Function

End Class
