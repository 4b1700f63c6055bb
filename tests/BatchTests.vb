''' <summary>
''' Tests the daily program through its main form, using JobTest's Start and RunOnly, and read the
''' results back from logJalrolia, the warehouse tables, the mail folder and the export files.
''' JobTest's constructor empties the log and the mail folder and sets Debug to True before each
''' test, so the form stays open unless a test sets Debug to False before calling Start.
''' </summary>
Public Class BatchTests : Inherits JobTest

    <Fact>
    Public Sub UnattendedBatchRunsEveryStepLogsItAndEmailsTheLog()
        ' Counted before the run, because an unattended batch adds exactly one row to
        ' dlyDataWarehouse.
        Dim intDays As Integer = Rows("SELECT * FROM dlyDataWarehouse").Count
        ' With Debug False, the form's load runs every step and then closes the form, so Start
        ' hands back a form that is already disposed.
        Setting("Debug") = False
        Dim frm As frmMain = Start()

        ' Log joins strProcess, strAction and txtLog with " | " in ID order, so the first entry
        ' has to be the batch start.
        Dim lines As String() = Log()
        Assert.StartsWith("Jalrolia Daily 2 | Batch Start", lines.First())
        Assert.Contains(lines, Function(l) l.StartsWith("Jalrolia Daily 2 | Batch Completed"))
        Assert.Contains(lines, Function(l) l.StartsWith("Planned Promotions | Process Completed"))
        Assert.Equal(intDays + 1, Rows("SELECT * FROM dlyDataWarehouse").Count)
        ' Every row, including those the batch itself wrote, counts as emailed once the batch has
        ' sent the log.
        Assert.Equal(0, Rows("SELECT * FROM logJalrolia WHERE blnEmail <> 1").Count)
        Assert.Equal(2, Mails().Length)
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub WindowShowsVersionFoldersAndABoxAndBarForEachProcess()
        ' Debug is still True from JobTest's constructor, so the window opens and nothing runs.
        Dim frm As frmMain = Start()

        Assert.True(frm.Visible)
        Assert.Matches("^TORTERIO Jalrolia Daily Version 2\.\d+\.\d+ - 19 August 2019$", frm.lblVersion.Text)
        Assert.Equal(AppDomain.CurrentDomain.BaseDirectory & "Imports\", frm.lblDirImports.Text)
        Assert.Equal(AppDomain.CurrentDomain.BaseDirectory & "Imported\", frm.lblDirImported.Text)
        Assert.Equal(AppDomain.CurrentDomain.BaseDirectory & "Exports\", frm.lblDirExports.Text)
        ' Import and export processes are counted together: 11 in all. Find searches the whole
        ' control tree, and Assert.Single also fails if a name is used twice.
        Dim ids = frm.lstImport.Select(Function(kp) kp.Value.ID).Concat(frm.lstExport.Select(Function(kp) kp.Value.ID)).ToList()
        Assert.Equal(11, ids.Count)
        For Each id As String In ids
            Assert.IsType(Of CheckBox)(Assert.Single(frm.Controls.Find("chk" & id, True)))
            Assert.IsType(Of ProgressBar)(Assert.Single(frm.Controls.Find("bar" & id, True)))
        Next
    End Sub

    <Fact>
    Public Sub EmailLogSendsTheUnsentLogToEachAddressAndMarksItSent()
        ' One info row and two warnings, to show that info rows are listed one by one and warnings
        ' are summed.
        ProjectFunctions.WriteLog("info", "Test", "Step", "first entry", 0, "logJalrolia")
        ProjectFunctions.WriteLog("warning", "Test", "Step", "a warning", 0, "logJalrolia")
        ProjectFunctions.WriteLog("warning", "Test", "Step", "another warning", 0, "logJalrolia")

        Start().btnEmailLog.PerformClick()

        Dim sent As String() = Mails()
        Assert.Equal(2, sent.Length)
        Assert.Contains(sent, Function(m) m.Contains("To: it@company.example"))
        Assert.Contains(sent, Function(m) m.Contains("To: sales.admin@company.example"))
        ' Info rows are listed; warnings are counted on one row.
        Assert.All(sent, Sub(m) Assert.Contains("<td>first entry</td>", m))
        Assert.All(sent, Sub(m) Assert.Contains("<td>warning</td><td>2</td>", m))
        Assert.All(sent, Sub(m) Assert.DoesNotContain("a warning", m))
        Assert.Equal(0, Rows("SELECT * FROM logJalrolia WHERE blnEmail <> 1").Count)
    End Sub

    <Fact>
    Public Sub EmailLogLogsTheErrorToBeSentNextTimeWhenTheMailServerRefuses()
        ' A host where the send fails, so no mail reaches the folder.
        Setting("SMTPHost") = "127.0.0.2"
        ProjectFunctions.WriteLog("info", "Test", "Step", "first entry", 0, "logJalrolia")

        Start().btnEmailLog.PerformClick()

        Assert.Empty(Mails())
        ' The failure becomes an error row with blnEmail 0, and the earlier entry keeps -1, so
        ' neither counts as sent.
        Dim errors As DataRowCollection = Rows("SELECT blnEmail FROM logJalrolia WHERE strType = 'error' AND strAction = 'Email Log'")
        Assert.Equal(0, CInt(Assert.Single(errors)(0)))
        Assert.Equal(-1, CInt(Rows("SELECT blnEmail FROM logJalrolia WHERE txtLog = 'first entry'")(0)(0)))
    End Sub

    <Fact>
    Public Sub ExportsWritePipeDelimitedFilesWithHeadersToExportsAndTheShare()
        db.doQuery("TRUNCATE TABLE dwdCustomer")
        db.doQuery("TRUNCATE TABLE dwdProduct")
        db.doQuery("TRUNCATE TABLE dwfOnconPromo")
        db.doQuery("TRUNCATE TABLE dwfOffconPromo")
        ' The rows are out of order and hold a comma, quotes, a pipe and a line break. The
        ' expected files are sorted by customer number, drop the comma, quotes and pipe, and turn
        ' the line break into a space, so "Inn|Three" plus a line break plus "Upstairs" becomes
        ' "InnThree Upstairs".
        db.doQuery("INSERT INTO dwdCustomer VALUES ('C2', 'Pub Two', 'South'), ('C1', 'Bar, ""One""', 'North'), ('C3', 'Inn|Three' || chr(13) || chr(10) || 'Upstairs', 'East')")
        db.doQuery("INSERT INTO dwdProduct VALUES ('P1', 'Gin 40%', 'Brand1')")
        ' Only the far-future promotion is expected in PlannedPromotions.csv, tagged Oncon.
        ' dwfOffconPromo is left empty, so no Offcon rows appear.
        db.doQuery("INSERT INTO dwfOnconPromo (strCustomerNo, strBrand, strType, strDatePromo) VALUES ('C1', 'Brand1', 'Tasting', '20200101'), ('C1', 'Brand1', 'Tasting', '29991231')")

        RunOnly("AdvPDA CRM", "AdvPDA ExpCRM", "AdvPDA PROD", "Planned Promotions")

        For Each name As String In {"pda_crm.csv", "exposure_pda_crm.csv", "pda_prod.csv", "PlannedPromotions.csv"}
            ' The copy in Exports and the copy on the share must match byte for byte.
            Assert.Equal(File.ReadAllText(AppDomain.CurrentDomain.BaseDirectory & "Exports\" & name), File.ReadAllText(ADM & name))
        Next
        Assert.Equal({"strCustomerNo|strCustomerName|strRegionDesc2", "C1|Bar One|North", "C2|Pub Two|South", "C3|InnThree Upstairs|East"}, File.ReadAllLines(ADM & "pda_crm.csv"))
        Assert.Equal({"strProdCode|strProductDesc|strBrand", "P1|Gin 40|Brand1"}, File.ReadAllLines(ADM & "pda_prod.csv"))
        Assert.Equal({"strChannel|strCustomerNo|strBrand|strPromotion|strDatePromo", "Oncon|C1|Brand1|Tasting|29991231"}, File.ReadAllLines(ADM & "PlannedPromotions.csv"))
        Assert.Contains(Log(), Function(l) l = "AdvPDA CRM | File Upload | File uploaded to " & ADM & "pda_crm.csv")
    End Sub

End Class
