''' <summary>
''' Checks the requisition email job on a Monday. It seeds users, one request type and three
''' approved requisitions, then presses the email button under a day-first culture. It then reads
''' the one captured mail to confirm which requisitions it lists.
''' </summary>
Public Class RequisitionTests : Inherits JobTest

    ''' <summary>
    ''' tests/run runs this one alone under faketime, on a Monday.
    ''' </summary>
    <Fact, Trait("Clock", "Monday")>
    Public Sub EmailRequisitionsSendsTheOldApprovedUninvoicedOnesOnMonday()
        ' The doc comment requires a Monday run, and this assert stops the test on any other day.
        Assert.Equal(DayOfWeek.Monday, Date.Today.DayOfWeek)
        ' Clears each table the seeds use so the fixed IDs inserted below cannot clash with
        ' earlier data.
        For Each tbl As String In {"fsrItem", "fsrRequisition", "fsrRequestType", "mstUser"}
            db.doQuery("TRUNCATE TABLE " & tbl)
        Next
        db.doQuery("INSERT INTO mstUser (UserID, strUserName, strEmail) VALUES (1, 'Sam Rep', 'sam@company.example'), (2, 'Mia Manager', 'mia@company.example')")
        db.doQuery("INSERT INTO fsrRequestType (RequestTypeID, strRequestType, blnActive) VALUES (1, 'Samples', 1)")
        ' Each requisition differs by one rule: PS-OLD is 30 days old with a NULL invoice,
        ' PS-INVOICED is as old but invoiced, and PS-RECENT is 3 days old with an empty invoice.
        ' Only PS-OLD should be mailed.
        db.doQuery("INSERT INTO fsrRequisition (RequisitionID, strPinkSlipNumber, refUserID, refRequestTypeID, dtDate, strStatus, strInvoiceNumber, refManagerID) VALUES " &
                   "(1, 'PS-OLD', 1, 1, CURRENT_DATE - 30, 'Approved', NULL, 2), (2, 'PS-INVOICED', 1, 1, CURRENT_DATE - 30, 'Approved', 'INV9', 2), " &
                   "(3, 'PS-RECENT', 1, 1, CURRENT_DATE - 3, 'Approved', '', 2)")
        db.doQuery("INSERT INTO fsrItem (refRequisitionID, dblTotal) VALUES (1, 12.50)")

        ' A day-first culture, as on a server set to dd/MM/yyyy.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Swapped in only around the click and restored in Finally, so later tests keep the
        ' original culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Start().btnEmailRequisitions.PerformClick()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try

        ' Assert.Single fails unless exactly one mail was captured, and then returns it.
        Dim mail As String = Assert.Single(Mails())
        Assert.Contains("To: accounts@company.example", mail)
        Assert.Contains("support1@vendor.example", mail)
        Assert.Contains("support2@vendor.example", mail)
        ' The row must pair the pink slip number with the requesting user's name.
        Assert.Contains("<td>PS-OLD</td><td>Sam Rep</td>", mail)
        Assert.Contains("mia@company.example", mail)
        Assert.DoesNotContain("PS-INVOICED", mail)
        Assert.DoesNotContain("PS-RECENT", mail)
    End Sub

End Class
