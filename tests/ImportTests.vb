''' <summary>
''' Tests the five CSV imports end to end: each test writes a file with a header line onto its
''' share, runs that single process through RunOnly, then checks its dwf table, the log and the
''' archive folder. The last test calls sqlInsertStaging directly to check that bad rows are
''' refused. Every good line is dated December 2026, so its rows fall in period 202612.
''' </summary>
Public Class ImportTests : Inherits JobTest

    ''' <summary>
    ''' A good line of each CSV import's file, numbered n in its key; all dated December 2026.
    ''' </summary>
    Private Shared Function Line(name As String, n As Integer) As String
        ' Promotion dates are 202612 followed by 10 + n, so n = 1 gives 20261211 and n = 11 gives
        ' 20261221. The survey names contain an apostrophe, which exercises CleanString.
        Select Case name
            Case "Offcon Promo" : Return $"R{n},C{n},Shop {n},Brand{n},Promo {n},202612{10 + n}"
            Case "Offcon Survey" : Return $"C{n},O'Brien {n},P{n},Product {n},1,4.99,0,1,0,{n},1,0,0,20261201,1,0,1,0,1,0,1,0,1,0,0,1"
            Case "Oncon Promo" : Return $"Pub {n},C{n},North,Brand{n},$10,Tasting,Y,2,5.50,3,N,Y,Poster,202612{10 + n}"
            Case "Oncon Survey" : Return $"C{n},O'Bar {n},SKU{n},1,8.50,1,0,1,0,1,0,1,0,20261205"
            Case Else : Return $"20261201,Rep {n},{100 + n},South,1,2,3,4,5,6,7,Leave,Launch,1,2,3"
        End Select
    End Function

    Private Shared Function Lines(name As String, ParamArray numbers As Integer()) As IEnumerable(Of String)
        Return numbers.Select(Function(n) Line(name, n))
    End Function

    Private Shared ReadOnly Ten As Integer() = Enumerable.Range(1, 10).ToArray()

    <Theory>
    <InlineData("Offcon Promo", W2 & "OffPremisePromoSurvey.csv", ",C0,Shop,Brand0,Promo,20261210")>
    <InlineData("Offcon Survey", ADM & "OffPremiseSurvey.csv", "C0,Shop,P0,Desc,1,$4.99,0,1,0,1,1,0,0,20261201,1,0,1,0,1,0,1,0,1,0,0,1")>
    <InlineData("Oncon Promo", ADM & "OnPromoSurvey.csv", "Pub,C0,North,Brand0,$10,Tasting,Y,2,5.50,3,N,Y,Poster,2026121")>
    <InlineData("Oncon Survey", ADM & "OnPremiseSurvey.csv", ",Bar,SKU0,1,8.50,1,0,1,0,1,0,1,0,20261205")>
    <InlineData("Rep Calls", ADM & "eSalesCharter_CallsAndOrders.csv", "20261201,Rep,,South,1,2,3,4,5,6,7,Leave,Launch,1,2,3")>
    Public Sub ImportLoadsTheShareFileIntoTheWarehouseAndArchivesIt(name As String, path As String, badLine As String)
        ' "Offcon Promo" becomes dwfOffconPromo.
        Dim tblDwf As String = "dwf" & name.Replace(" ", "")
        Dim filename As String = IO.Path.GetFileName(path)
        ' Counts the archived copies of the file under any extension, so the check doesn't depend
        ' on the suffix the archive adds.
        Dim archived = Function() Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory & "Imported\", filename & ".*").Length
        Dim intArchived As Integer = archived()
        db.doQuery("TRUNCATE TABLE " & tblDwf)
        ' Ten good lines plus one bad line, plus the header, gives the 12 in "10/12 records
        ' imported".
        PutFile(path, Lines(name, Ten).Concat({badLine}))

        RunOnly(name)

        Assert.Equal(10, Rows("SELECT * FROM " & tblDwf & " WHERE strPeriod = '202612' AND blnDelete = 0").Count)
        Assert.Contains(Log(), Function(l) l.StartsWith(name & " | File Import | Invalid record: ["))
        Assert.Contains(Log(), Function(l) l = name & " | File Import | Import Completed: {10/12 records imported}")
        Assert.False(File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Imports\" & filename))
        Assert.Equal(intArchived + 1, archived())
        ' The doubled apostrophes are undone when SQL reads the quoted literal, so O'Brien is
        ' stored with a single apostrophe.
        Assert.All(Rows("SELECT * FROM " & tblDwf).Cast(Of DataRow), Sub(r) Assert.DoesNotContain("''", String.Join("|", r.ItemArray)))
    End Sub

    <Theory>
    <InlineData("Oncon Promo", ADM & "OnPromoSurvey.csv", 27)>
    <InlineData("Oncon Survey", ADM & "OnPremiseSurvey.csv", 23)>
    <InlineData("Rep Calls", ADM & "eSalesCharter_CallsAndOrders.csv", 29)>
    Public Sub AFailedWarehouseQueryIsLoggedAsAWarning(name As String, path As String, idUpdate As Integer)
        PutFile(path, Lines(name, Ten))
        ' Negating the IDs hides the update query and the insert query, so getRow returns Nothing
        ' and rst.Item throws inside each Try, which logs a warning. The Finally restores every
        ' negative ID.
        db.doQuery("UPDATE sysQuery SET ID = -ID WHERE ID IN (" & idUpdate & ", " & idUpdate + 1 & ")")
        Try
            RunOnly(name)
        Finally
            db.doQuery("UPDATE sysQuery SET ID = -ID WHERE ID < 0")
        End Try

        ' One warning for the update step and one for the insert step.
        Assert.Equal(2, Rows("SELECT * FROM logJalrolia WHERE strType = 'warning' AND strAction = 'Process DataWarehouse' AND strProcess = '" & name & "'").Count)
    End Sub

    <Fact>
    Public Sub ASecondFileUpdatesTheRowsItChangesAndInsertsItsNewOnes()
        db.doQuery("TRUNCATE TABLE dwfOffconPromo")
        PutFile(W2 & "OffPremisePromoSurvey.csv", Lines("Offcon Promo", Ten))
        RunOnly("Offcon Promo")
        PutFile(W2 & "OffPremisePromoSurvey.csv", {"R3,C3,Shop 3,Brand3,Promo changed,20261213", Line("Offcon Promo", 11)})
        RunOnly("Offcon Promo")

        Assert.Contains(Log(), Function(l) l = "Offcon Promo | Process DataWarehouse | 1 record(s) Updated.")
        Assert.Equal(11, Rows("SELECT * FROM dwfOffconPromo").Count)
        Assert.Equal("Promo changed", Rows("SELECT strPromotion FROM dwfOffconPromo WHERE strRecordID = 'R3'")(0)(0))
    End Sub

    <Fact>
    Public Sub OnlyAFullImportRemovesThePeriodRowsThatTheFileNoLongerHolds()
        db.doQuery("TRUNCATE TABLE dwfOnconPromo")
        ' A November row, outside the file's period of 202612.
        db.doQuery("INSERT INTO dwfOnconPromo (strCustomerNo, strBrand, strDatePromo, strPeriod) VALUES ('C0', 'Brand0', '20261101', '202611')")
        Dim path As String = ADM & "OnPromoSurvey.csv"
        PutFile(path, Lines("Oncon Promo", Ten))
        RunOnly("Oncon Promo")

        ' Skip(1) leaves out C1. With the partial import box ticked, C1 is kept: 10 December rows
        ' plus the November row make 11.
        PutFile(path, Lines("Oncon Promo", Ten.Skip(1).ToArray()))
        RunOnly("Oncon Promo")
        Assert.Equal(11, Rows("SELECT * FROM dwfOnconPromo").Count)

        PutFile(path, Lines("Oncon Promo", Ten.Skip(1).ToArray()))
        Dim frm As frmMain = Start()
        ' Start returns the same default form that RunOnly uses, so unticking the box here carries
        ' into the run.
        frm.chkPartialImport.Checked = False
        RunOnly("Oncon Promo")
        ' Now C1 is deleted: 9 December rows plus the untouched November row make 10.
        Assert.Equal(10, Rows("SELECT * FROM dwfOnconPromo").Count)
        Assert.Empty(Rows("SELECT * FROM dwfOnconPromo WHERE strCustomerNo = 'C1'"))
        Assert.Contains(Log(), Function(l) l = "Oncon Promo | Process DataWarehouse | 1 record(s) Deleted.")
    End Sub

    <Theory>
    <InlineData("Offcon Promo", ",C1,Shop,Brand1,Promo,20261201")>
    <InlineData("Offcon Promo", "R1,,Shop,Brand1,Promo,20261201")>
    <InlineData("Offcon Promo", "R1,C1,Shop,,Promo,20261201")>
    <InlineData("Offcon Promo", "R1,C1,Shop,Brand1,Promo,2026120")>
    <InlineData("Offcon Survey", ",Shop,P1,Desc,1,4.99,0,1,0,1,1,0,0,20261201,1,0,1,0,1,0,1,0,1,0,0,1")>
    <InlineData("Offcon Survey", "C1,Shop,,Desc,1,4.99,0,1,0,1,1,0,0,20261201,1,0,1,0,1,0,1,0,1,0,0,1")>
    <InlineData("Offcon Survey", "C1,Shop,P1,Desc,1,4.99,0,1,0,1,1,0,0,201612,1,0,1,0,1,0,1,0,1,0,0,1")>
    <InlineData("Offcon Survey", "C1,Shop,P1,Desc,1,4.99,0,1,0,,1,0,0,20261201,1,0,1,0,1,0,1,0,1,0,0,1")>
    <InlineData("Oncon Promo", "Pub,,North,Brand1,$10,Tasting,Y,2,5.50,3,N,Y,Poster,20261201")>
    <InlineData("Oncon Promo", "Pub,C1,North,,$10,Tasting,Y,2,5.50,3,N,Y,Poster,20261201")>
    <InlineData("Oncon Promo", "Pub,C1,North,Brand1,$10,Tasting,Y,2,5.50,3,N,Y,Poster,2026-12-01")>
    <InlineData("Oncon Survey", "C1,Bar,,1,8.50,1,0,1,0,1,0,1,0,20261205")>
    <InlineData("Oncon Survey", "C1,Bar,SKU1,1,8.50,1,0,1,0,1,0,1,0,202612")>
    <InlineData("Oncon Survey", "C1,Bar,SKU1,1,$8.50,1,0,1,0,1,0,1,0,20261205")>
    <InlineData("Rep Calls", "202612,Rep,101,South,1,2,3,4,5,6,7,Leave,Launch,1,2,3")>
    <InlineData("Rep Calls", "20261201,Rep,101,South,1,2,3,4,5,6,1 000,Leave,Launch,1,2,3")>
    Public Sub StagingInsertRejectsARowWithoutItsKeyDateOrNumbers(name As String, badLine As String)
        ' The file name and path are empty, because sqlInsertStaging checks its fields before
        ' building the SQL.
        Dim p As New Process(name, "", "")
        Dim import As Process
        Select Case name
            Case "Offcon Promo" : import = New OffconPromo_Process(p)
            Case "Offcon Survey" : import = New OffconSurvey_Process(p)
            Case "Oncon Promo" : import = New OnconPromo_Process(p)
            Case "Oncon Survey" : import = New OnconSurvey_Process(p)
            Case Else : import = New RepCalls_Process(p)
        End Select

        ' The line is split on commas, so an empty field becomes "" and a short date fails the
        ' eight-character check.
        Assert.Throws(Of InvalidCastException)(Function() import.sqlInsertStaging(badLine.Split(","c)))
    End Sub

End Class
