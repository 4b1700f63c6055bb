Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms

''' <summary>
''' Loads the off-premise survey into stgOffconSurvey and moves it to the warehouse. The constructor
''' copies name, file, path and key from the given Process and shares its progress bar.
''' </summary>
Public Class OffconSurvey_Process : Inherits Process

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
    ''' Runs stored query 21 (update), then 22 (insert). A failure in either is logged as a warning
    ''' with its stack trace, and the next step still runs.
    ''' </summary>
    Public Sub ProcessDW()

        ''' MOVE DATA TO DATAWAREHOUSE
        Dim rst As DataRow

        'Update Records
        rst = db.getRow("SELECT * FROM sysQuery WHERE ID = 21", False)
        Try
            db.doQuery(rst.Item("memQuery"))
            WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Updated.", 0, "stgJalroliaLog")
        Catch ex As Exception
            WriteLog("warning", Name, "Process DataWarehouse", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try

        'Insert new records
        rst = db.getRow("SELECT * FROM sysQuery WHERE ID = 22", False)
        Try
            db.doQuery(rst.Item("memQuery"))
            WriteLog("info", Name, "Process DataWarehouse", db.intRows & " record(s) Inserted.", 0, "stgJalroliaLog")
        Catch ex As Exception
            WriteLog("warning", Name, "Process DataWarehouse", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try

    End Sub


    ''' <summary>
    ''' Needs at least 26 fields. Every field except 1, 2, 3, 0 and 13 must parse as a number. That
    ''' includes RSP, so a value such as "4.99" passes, but one with a currency sign fails and
    ''' rejects the row. A blank facing count arrives as -1 and is stored as -1.
    ''' </summary>
    Public Overrides Function sqlInsertStaging(dr As String()) As String

        ' 0 = Customer Number (numeric)
        ' 1 = Customer Name (String)
        ' 2 = Product Code (String)
        ' 3 = Description (String)
        ' 4 = Distribution (numeric Y/N)
        ' 5 = RSP ($ x.xx)
        ' 6 = Display - Bin (numeric Y/N)
        ' 7 = Display - Gondola (numeric Y/N)
        ' 8 = Display - Till (numeric Y/N)
        ' 9 = Facings (numeric -1 for BLANK)
        '10 = Shelving - Accissible (numeric Y/N)
        '11 = Shelving - Plinth (numeric Y/N)
        '12 = Shelving - None (numeric Y/N)
        '13 = Survey Date (String yyyyMMdd)
        '14 = Location: Absolutionut Blue Next to White Spirits (numeric Y/N)
        '15 = Location: Absolutionut Flavours Next to Absolutionut Blue (numeric Y/N)
        '16 = Location: Black Grouse Next to TFG (numeric Y/N)
        '17 = Location: Bombay Next to White Spirits (numeric Y/N)
        '18 = Location: Famous Grouse Next to Bells (numeric Y/N)
        '19 = Location: J&S Double Black Next to White Jack Daniels (numeric Y/N)
        '20 = Location: Soco Liuqer Within the Category (numeric Y/N)
        '21 = Location: Soco Next to Spiced Gold (numeric Y/N)
        '22 = Location: Soco Whiskey Category (numeric Y/N)
        '23 = Location: Tullamore D.E.W. Next to Jameson (numeric Y/N)
        '24 = Display - Pallet (numeric Y/N)
        '25 = Display - PDU (numeric Y/N)

        dr(1) = db.CleanString(dr(1))
        ' Fields 1 and 3 are cleaned in the caller's array itself, before the tests below run.
        dr(3) = db.CleanString(dr(3))

        ' Test for invalid data, and throw InvalidCastException
        If dr(0) = "" Then
            Throw New InvalidCastException("Invalid Customer Number! '" & dr(0) & "'")
        End If
        ' In VB, Nothing also equals "", so a missing product code is rejected, and the same holds
        ' for the customer number above.
        If dr(2) = "" Then
            Throw New InvalidCastException("Invalid Product Code! '" & dr(2) & "'")
        End If
        ' Only the length is tested, so any eight characters pass.
        If dr(13).Length <> 8 Then
            Throw New InvalidCastException("Invalid Survey Date! '" & dr(13) & "'")
        End If

        ' The 26 values must stay in the same order as the column list. Moving one column without
        ' moving its value shifts every later field into the wrong column.
        Return "INSERT INTO stgOffconSurvey (strCustomerNo, strCustomerName, strProdCode, strProductDesc, blnDistribution, dblRSP, blnDisplayBin, blnDisplayGondola, " &
        "blnDisplayTill, intFacings, blnShelvingAccessible, blnShelvingPlinth, blnShelvingNone, strDateSurveyed, " &
        "blnLocation_AbsolutBlue_Next_To_White_Spirits, blnLocation_AbsolutFlavours_Next_To_AbsolutBlue, " &
        "blnLocation_BlackGrouse_Next_To_TFG, blnLocation_Bombay_Next_To_White_Spirits, " &
        "blnLocation_FamousGrouse_Next_To_Bells, blnLocation_JSDB_Next_To_White_JackDaniels, blnLocation_SocoLiquerCategory, " &
        "blnLocation_Soco_Next_To_SpicedGold, blnLocation_SocoWhiskeyCategory, blnLocation_TullamoreDew_Next_To_Jameson, " &
        "blnDisplay_Pallet, blnDisplay_PDU) " &
        "VALUES ('" &
        db.CleanString(dr(0)) & "', '" & dr(1) & "', '" & db.CleanString(dr(2)) & "', '" & dr(3) & "', " & SqlNumber(dr(4)) & ", " & SqlNumber(dr(5)) & ", " & SqlNumber(dr(6)) & ", " & SqlNumber(dr(7)) & ", " & SqlNumber(dr(8)) & ", " & SqlNumber(dr(9)) & ", " & SqlNumber(dr(10)) & ", " & SqlNumber(dr(11)) & ", " & SqlNumber(dr(12)) & ", '" & db.CleanString(dr(13)) & "', " &
        SqlNumber(dr(14)) & ", " & SqlNumber(dr(15)) & ", " & SqlNumber(dr(16)) & ", " & SqlNumber(dr(17)) & ", " & SqlNumber(dr(18)) & ", " & SqlNumber(dr(19)) & ", " & SqlNumber(dr(20)) & ", " & SqlNumber(dr(21)) & ", " & SqlNumber(dr(22)) & ", " & SqlNumber(dr(23)) & ", " & SqlNumber(dr(24)) & ", " & SqlNumber(dr(25)) & ")"

    End Function

    ''' <summary>
    ''' Parsing and output use the invariant culture, so "-1" stays -1 and " 1 " becomes 1. Empty
    ''' text and thousands separators fail. The result holds only digits, a sign and a point, so it
    ''' goes into the SQL unquoted.
    ''' </summary>
    Private Shared Function SqlNumber(value As String) As String
        Dim number As Decimal
        If Not Decimal.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
            Throw New InvalidCastException("Invalid number! '" & value & "'")
        End If
        Return number.ToString(CultureInfo.InvariantCulture)
    End Function

End Class
