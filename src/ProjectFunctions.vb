Imports System.Net.Mail
Public Class ProjectFunctions

    ''' <summary>
    ''' Positive values get a leading plus sign: 0.125 with intDecimals 1 gives "+12.5%" under a
    ''' culture that formats it that way. Zero and negative values are formatted unchanged. Input
    ''' that CDbl cannot convert throws and falls through to the Catch.
    ''' </summary>
    Public Shared Function FormatPercent(ByVal MyValue As Object, Optional ByVal intDecimals As Integer = 0, Optional ByVal IncludeLeadingDigit As TriState = TriState.UseDefault, Optional ByVal UseParensForNeg As TriState = TriState.UseDefault, Optional ByVal GroupDigits As TriState = TriState.UseDefault) As String

        Try
            If CDbl(MyValue) > 0 Then
                Return "+" & Strings.FormatPercent(MyValue, intDecimals, IncludeLeadingDigit, UseParensForNeg, GroupDigits)
            Else
                Return Strings.FormatPercent(MyValue, intDecimals, IncludeLeadingDigit, UseParensForNeg, GroupDigits)
            End If
        Catch ex As Exception
            ' The fallback for unconvertible input has no percent sign, so callers see "0.0"
            ' rather than "0%".
            Return "0.0"
        End Try
    End Function

    ''' <summary>
    ''' Wraps Strings.FormatNumber with the same optional arguments. Any error, such as non-numeric
    ''' input, yields the text "0.0" instead of an exception.
    ''' </summary>
    Public Shared Function FormatNumber(ByVal MyValue As Object, Optional ByVal intDecimals As Integer = 0, Optional ByVal IncludeLeadingDigit As TriState = TriState.UseDefault, Optional ByVal UseParensForNeg As TriState = TriState.UseDefault, Optional ByVal GroupDigits As TriState = TriState.UseDefault) As String
        Try
            ' Chr(160) is the non-breaking space that some cultures use as the digit-group
            ' separator. Replacing it makes grouped output read like "1,234" whatever the
            ' culture's separator.
            Return Strings.FormatNumber(MyValue, intDecimals, IncludeLeadingDigit, UseParensForNeg, GroupDigits).ToString.Replace(Chr(160), ",")

        Catch ex As Exception
            Return "0.0"
        End Try
    End Function

    ''' <summary>
    ''' Writes one row per call. strStamp is the current tick count as text, which later queries
    ''' sort on. dtLog uses the "u" format (yyyy-MM-dd HH:mm:ssZ). The four text arguments pass
    ''' through db.CleanString. blnEmailed and tblLog are concatenated as given. The default table
    ''' differs from logJalrolia, which EmailLog reads.
    ''' </summary>
    Public Shared Sub WriteLog(ByVal LogType As String, ByVal ProcessName As String, ByVal ProcessEvent As String, ByVal Log As String, Optional ByVal blnEmailed As Integer = 0, Optional ByVal tblLog As String = "stgJalroliaLog")
        db.doQuery("INSERT INTO " & tblLog & " (strStamp, dtLog, strType, strProcess, strAction, txtLog, blnEmail) VALUES ('" & Date.Now.Ticks.ToString & "', '" & DateTime.Now.ToString("u") & "', '" & (db.CleanString(LogType)) & "', '" & (db.CleanString(ProcessName)) & "', '" & (db.CleanString(ProcessEvent)) & "', '" & (db.CleanString(Log)) & "', " & blnEmailed & ")")

    End Sub

    Public Shared Function getTextStream(ByVal strPathFilename As String) As System.IO.StreamReader
        ' Opens the file for UTF-8 reading. The caller owns the returned reader and must close it.
        Return System.IO.File.OpenText(strPathFilename)

    End Function

    ''' <summary>
    ''' Builds one HTML table of every log row not yet emailed and sends it to each configured
    ''' recipient. It then marks the rows so the next run skips them. Outcomes are recorded in
    ''' blnEmail: 1 after a normal send, 1 only up to the last listed dtLog after
    ''' OutOfMemoryException, and -1 for every pending row after any other failure.
    ''' </summary>
    Public Shared Sub EmailLog()

        Dim SMTP As SmtpClient
        Dim FromEmail As String = ""
        Dim email As String
        Dim body As String
        Dim bgcolor As String
        SMTP = New SmtpClient(My.Settings.SMTPHost)
        Dim dst As DataSet
        Dim MaxDtLog As String = ""
        FromEmail = "Jalrolia Daily 2 <administrator@company.example>"


        ' The first half returns each pending row except warnings and debug rows; ArchiveFile rows
        ' are kept whatever their type. The second half collapses pending non-ArchiveFile warnings
        ' into one row per type/process/action, with txtLog holding the count and the latest dtLog
        ' and stamp. Pending debug rows other than ArchiveFile are never listed. Ordering by the
        ' tick-string stamp puts rows in time order.
        dst = db.doQuery("SELECT logJalrolia.dtLog, logJalrolia.strType, logJalrolia.strProcess, logJalrolia.strAction, logJalrolia.txtLog, logJalrolia.strStamp FROM logJalrolia WHERE (logJalrolia.strType Not In ('warning','debug') OR strAction = 'ArchiveFile') AND blnEmail = 0 UNION ALL SELECT Max(logJalrolia.dtLog) AS dtLog, logJalrolia.strType, logJalrolia.strProcess, logJalrolia.strAction, CAST(COUNT(ID) AS varchar) AS txtLog, Max(logJalrolia.strStamp) AS strStamp FROM logJalrolia WHERE (logJalrolia.strType In ('warning') AND strAction <> 'ArchiveFile') AND blnEmail = 0 GROUP BY logJalrolia.strType, logJalrolia.strProcess, logJalrolia.strAction ORDER BY strStamp")
        Dim drLog As DataRow

        body = "<BODY><style>body{ font-family: Arial; color: #333333; font-size: 11px;}</style><div style='border: 1px solid black; width: 100%;'><table width='100%' cellpadding='2' cellspacing='1' border='0' style='border: 1px solid maroon;'><tr bgcolor='#E0E0E0'><th nowrap><b>Date Time</b></th><th nowrap><b>Process</b></th><th nowrap><b>Action</b></th><th><b>Type</b></th><th><b>Log</b></th></tr>"
        Try

            If dst.Tables(0).Rows.Count > 0 Then
                For Each drLog In dst.Tables(0).Rows
                    Select Case drLog("strType")
                        Case "error"
                            bgcolor = "FFC2B7"
                        Case "warning"
                            bgcolor = "FFDBB7"
                        Case "debug"
                            bgcolor = "B7FFBC"
                        Case "info"
                            Try
                                ' Info rows get a colour computed from their process name, so each
                                ' process keeps a consistent shade. If that fails, the row is
                                ' grey.
                                bgcolor = SystemFunctions.getHexColourString(drLog("strProcess"))

                            Catch ex As Exception
                                bgcolor = "E0E0E0"
                            End Try
                        Case Else
                            bgcolor = "E0E0E0"
                    End Select

                    ' Of the columns, only txtLog is HTML-encoded. The trailing "Z" of the "u"
                    ' timestamp is dropped for display.
                    body &= "<tr bgcolor='" & bgcolor & "'><td>" & drLog("dtLog").ToString.Replace("Z", "") & "</td><td>" & drLog("strProcess") & "</td><td>" & drLog("strAction") & "</td><td>" & drLog("strType") & "</td><td>" & Net.WebUtility.HtmlEncode(drLog("txtLog").ToString) & "</td></tr>"
                    ' Because rows arrive in stamp order, this ends up holding the dtLog of the
                    ' newest row placed in the body. The OutOfMemoryException path relies on it.
                    MaxDtLog = drLog("dtLog").ToString
                Next

            Else
                body &= "<tr ><td colspan='100%'>- No Log items found -</td></tr>"
            End If
            body &= "</table></div></BODY>"

            Dim arr As String()
            arr = My.Settings.EmailTorterio.Split(";")
            For Each email In arr
                ' Empty entries, such as those from a trailing ";", are skipped.
                If email.Length > 0 Then
                    Dim MyMailMessage As MailMessage
                    MyMailMessage = New MailMessage(FromEmail, email, "Jalrolia Daily 2 Log [" & DateTime.Now.ToString("u") & "]", body)
                    MyMailMessage.IsBodyHtml = True
                    SMTP.Send(MyMailMessage)
                    ' The confirmation row is written with blnEmail 1, so it is never listed in a
                    ' later email.
                    WriteLog("debug", "Jalrolia Daily 2", "Email Log", "Email Sent: " & email, 1, "logJalrolia")
                End If
            Next

            ' This marks every pending row, including any written after the SELECT ran.
            db.doQuery("UPDATE logJalrolia SET blnEmail = 1 WHERE blnEmail = 0")

        Catch ex As OutOfMemoryException
            ' The body sent here is whatever was built before memory ran out, so it may lack the
            ' closing table tags.
            WriteLog("warning", "Jalrolia Daily 2", "Email Log", "EmailLog() OutOfMemoryException", 1, "logJalrolia")
            dst = Nothing
            Dim arr As String()
            arr = My.Settings.EmailTorterio.Split(";")
            For Each email In arr
                If email.Length > 0 Then
                    Dim MyMailMessage As MailMessage
                    MyMailMessage = New MailMessage(FromEmail, email, "Jalrolia Daily 2 Log [" & DateTime.Now.ToString("u") & "]", body)
                    MyMailMessage.IsBodyHtml = True
                    SMTP.Send(MyMailMessage)
                    WriteLog("debug", "Jalrolia Daily 2", "Email Log", "Email Sent: " & email, 1, "logJalrolia")
                End If
            Next

            ' Only rows whose dtLog compares at or below the last row added to the body are
            ' marked. Later rows stay pending for the next run.
            db.doQuery("UPDATE logJalrolia SET blnEmail = 1 WHERE blnEmail = 0 AND dtLog <= '" & MaxDtLog & "'")

        Catch ex As Exception
            ' Setting -1 takes these rows out of every future email, because the query only
            ' selects blnEmail = 0. The error row written next has blnEmail 0, so the next run
            ' reports it.
            db.doQuery("UPDATE logJalrolia SET blnEmail = -1 WHERE blnEmail = 0")
            WriteLog("error", "Jalrolia Daily 2", "Email Log", ex.Message & " :: " & ex.StackTrace, 0, "logJalrolia")
        End Try


    End Sub
    ''' <summary>
    ''' On Mondays only, it emails a table of approved requisitions that have no invoice number.
    ''' Each is older than 14 days and has an active request type. Nothing is sent when no rows
    ''' match.
    ''' </summary>
    Public Shared Sub EmailUninvoicedRequisitions()
        Dim SMTP As SmtpClient
        Dim MyMailMessage As MailMessage
        Dim FromEmail As String = ""
        Dim email As String
        Dim body As String

        SMTP = New SmtpClient(My.Settings.SMTPHost)
        FromEmail = "FreeStock Requisition <administrator@company.example>"
        Dim dst As DataSet
        Dim dr As DataRow

        body = ""
        email = ""


        ' The cutoff is sent to SQL in the sortable "s" format (yyyy-MM-ddTHH:mm:ss).
        Dim ENDDATE = Date.Now.AddDays(-14)

        If Date.Now.DayOfWeek = DayOfWeek.Monday Then

            dst = db.doQuery(
                "SELECT fsrRequisition.RequisitionID, strPinkSlipNumber, mstUser.strUserName, fsrRequestType.strRequestType, " +
                "LEFT(CONVERT(varchar(24),fsrRequisition.dtDate,120), 10)  AS dtDate, fsrRequisition.strRegion," +
                "fsrRequisition.strExpense,ISNULL(tBillTo.strCustomerName, '') AS strBillToAccount, " +
                " ISNULL(tShipTo.strCustomerName, '') AS strShipToAccount, fsrRequisition.strContactPerson ," +
                "fsrRequisition.txtRequestDetail, fsrRequisition.strContactNumber, fsrRequisition.blnDelivery, fsrRequisition.strStatus," +
                " fsrRequisition.strInvoiceNumber, fsrRequisition.dtLastEdit, fsrRequisition.strAuthorizedBy, Item.TotalValue" +
                " FROM fsrRequisition" +
                " INNER JOIN mstUser ON fsrRequisition.refUserID = mstUser.UserID" +
                " INNER JOIN fsrRequestType ON fsrRequisition.refRequestTypeID = fsrRequestType.RequestTypeID" +
                " LEFT OUTER JOIN (SELECT refRequisitionID, SUM(dblTotal) AS TotalValue FROM fsrItem GROUP BY refRequisitionID) AS Item ON" +
                " fsrRequisition.RequisitionID = Item.refRequisitionID" +
                " LEFT OUTER JOIN dwdCustomer AS tShipTo ON fsrRequisition.strShipToAccount = tShipTo.strCustomerNo" +
                " LEFT OUTER JOIN dwdCustomer AS tBillTo ON fsrRequisition.strBillToAccount = tBillTo.strCustomerNo" +
                " WHERE (fsrRequestType.blnActive = 1) AND strStatus = 'Approved' AND (strInvoiceNumber IS NULL OR strInvoiceNumber = '') " +
                "AND dtDate < '" & ENDDATE.ToString("s") & "'" +
                " ORDER BY fsrRequisition.dtDate DESC, mstUser.strUserName, fsrRequestType.strRequestType, " +
                "fsrRequisition.strStatus, fsrRequisition.strBillToAccount, fsrRequisition.strShipToAccount"
                )

            If dst.Tables(0).Rows.Count > 0 Then
                body &= "<BODY><style>body{ font-family: Arial; color: #333333; font-size: 11px;}</style><div style='border: 1px solid black; width: 100%;'><table width='100%' cellpadding='2' cellspacing='1' border='0' style='border: 1px solid maroon;'><tr bgcolor='#E0E0E0'><th nowrap><b>Pink Slip Number</b></th><th>Requested By</th><th>Date</th><th>Bill-To Account</th><th>Ship-To Account</th><th>Request Type</th><th> Detail of Request</th><th> Contact </th><th>Manager Email Address</th><th>Alternative Manager Email Address</th><th> Executive Manager Email Address</th></tr>"
                For Each dstRow As DataRow In dst.Tables(0).Rows

                    ' A second query per requisition fetches the manager, alternate manager and
                    ' executive manager emails. ISNULL turns a missing user into an empty cell
                    ' rather than a DBNull.
                    dr = db.getRow("SELECT fsrRequisition.RequisitionID, " +
                                "ISNULL(fsrRequisition.refManagerID, '0') AS refManagerID, " +
                                "ISNULL(fsrRequisition.refAlternateManagerID, '0') AS refAlternateManagerID, ISNULL(mstUser.strEmail, '') AS ManagerEmail, " +
                                "ISNULL(mstUser.refManagerExecutiveID, '0') AS refManagerExecutiveID, ISNULL(mstUser_2.strEmail, '') " +
                                " AS ExecutiveManagerEmail, ISNULL(mstUser_1.strEmail, '') AS AltManagerEmail " +
                                "FROM fsrRequisition LEFT OUTER JOIN " +
                                "mstUser AS mstUser_2 ON fsrRequisition.refExecutiveManagerID = mstUser_2.UserID LEFT OUTER JOIN " +
                                "mstUser AS mstUser_1 ON fsrRequisition.refAlternateManagerID = mstUser_1.UserID LEFT OUTER JOIN " +
                                "mstUser ON fsrRequisition.refManagerID = mstUser.UserID " +
                                "WHERE(fsrRequisition.RequisitionID = " & dstRow("RequisitionID") & ")", False)

                    body &= "<tr><td>" & dstRow("strPinkSlipNumber") & "</td><td>" & dstRow("strUserName") & "</td><td>" & dstRow("dtDate") & "  </td><td> " & dstRow("strBillToAccount") & " </td><td>  " & dstRow("strShipToAccount") & " </td><td> " & dstRow("strRequestType") & " </td><td>" & dstRow("txtRequestDetail") & "  </td><td>" & dstRow("strContactPerson") & " - " & dstRow("strContactNumber") & " </td><td> " & dr("ManagerEmail") & " </td><td> " & dr("AltManagerEmail") & " </td><td> " & dr("ExecutiveManagerEmail") & " </td></tr>"

                Next
                body &= "</table></div></BODY>"

                email = "accounts@company.example"

                If email.Length > 0 Then
                    MyMailMessage = New MailMessage(FromEmail, email, "Un-Invoiced Requisitions ", body)
                    MyMailMessage.IsBodyHtml = True
                    Dim CC1 As New MailAddress("support1@vendor.example")
                    MyMailMessage.CC.Add(CC1)
                    Dim CC2 As New MailAddress("support2@vendor.example")
                    MyMailMessage.CC.Add(CC2)
                    SMTP.Send(MyMailMessage)

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' When Diff reports under 30 between the newest stored period and the current yyyyMM, it
    ''' appends the six periods after the newest one to mstPeriod. Each new row carries calendar and
    ''' fiscal year, quarter and month.
    ''' </summary>
    Public Shared Sub CheckPeriods()
        'Checking periods to make sure theyre still up to date
        Dim dr As DataRow

        Dim P As Duodecimal
        Dim iDiff As Double

        Dim intFiscalYear As Integer
        Dim intFiscalMonth As Integer
        Dim intFiscalQtr As Integer

        ' The DESC ordering on the text key picks the latest period, because yyyyMM strings sort
        ' chronologically.
        dr = db.getRow("SELECT TOP 1 * FROM mstPeriod ORDER BY strPeriod DESC", False)

        P = New Duodecimal(dr("strPeriod").ToString)
        iDiff = P.Diff(Date.Now.ToString("yyyyMM"))

        ' dr is reused. From here on it holds the company row whose strFYStart gives the
        ' fiscal-year start month.
        dr = db.getRow("SELECT * FROM mstCompany WHERE strCompany = 'TORTERIO'", False)

        If iDiff < 30 Then
            For i As Integer = 1 To 6
                Try
                    ' P advances before the insert. A period whose insert fails is therefore
                    ' logged and skipped rather than retried.
                    P.Add(1)

                    Dim FSPeriod As New Duodecimal(P.getPeriod)
                    ' A fiscal year is labelled by the calendar year it ends in. With strFYStart
                    ' 7, month 3 stays in P.Year and month 8 belongs to P.Year + 1.
                    If P.Month < CInt(dr("strFYStart")) Then
                        intFiscalYear = P.Year '2013
                    Else
                        intFiscalYear = P.Year + 1 '2014
                    End If
                    intFiscalMonth = CInt(FSPeriod.Add((-1 * CInt(dr("strFYStart"))) + 1))
                    ' Quarters come from integer division. Fiscal month 5 gives (4 \ 3) + 1 = 2,
                    ' and the calendar quarter in the insert uses the same formula on P.Month.
                    intFiscalQtr = ((intFiscalMonth - 1) \ 3) + 1

                    db.doQuery(vbCr & "INSERT INTO mstPeriod(strPeriod, intFiscalYear, intCalendarYear, intFiscalQuarter, intCalendarQuarter, intFiscalMonth, intCalendarMonth, strMonth) " & _
                            " VALUES('" & P.getPeriod & "'," & intFiscalYear & "," & P.Year & "," & intFiscalQtr & "," & ((P.Month - 1) \ 3) + 1 & "," & intFiscalMonth & "," & P.Month & ",'" & P.DuoDate.ToString("MMMM") & "');")
                Catch ex As Exception
                    WriteLog("error", "Jalrolia Daily 2", "Check mstPeriod", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
                End Try
            Next
        End If


    End Sub

    ''' <summary>
    ''' Records one daily row with the current tick stamp, the yyyyMMdd date and the current
    ''' customer and product counts. COUNT on a column skips NULL codes.
    ''' </summary>
    Public Shared Sub LogDWD()
        Try
            If 1 = 1 Then
                db.doQuery("INSERT INTO dlyDataWarehouse(dtStamp, strDate, intCustomers, intProducts) " & _
                "SELECT '" & Date.Now.Ticks & "' AS dt,'" & Date.Now.ToString("yyyyMMdd") & "' AS strDate," & _
                            "(SELECT COUNT(strCustomerNo) FROM dwdCustomer) as C," & _
                            "(SELECT COUNT(strProdCode) FROM dwdProduct) as P" _
                            )

            End If
        Catch ex As Exception
            WriteLog("error", "Jalrolia Daily 2", "Log DWD", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
        End Try


    End Sub

    ''' <summary>
    ''' On Mondays, it copies each promotion table into a new table named with a yyyyMMdd suffix.
    ''' SELECT INTO fails if that table already exists, so a second run on the same day logs an
    ''' error. Each copy has its own Try, so one failing does not stop the other.
    ''' </summary>
    Public Shared Sub BackupMintPromos()

        If Date.Today.DayOfWeek = DayOfWeek.Monday Then
            Try
                db.doQuery("SELECT * INTO xOffconPromo_" & Date.Now.ToString("yyyyMMdd") & " FROM dwfOffconPromo")
                WriteLog("info", "Jalrolia Daily 2", "Backup OffconPromo", "Backup Complete", 0, "stgJalroliaLog")
            Catch ex As Exception
                WriteLog("error", "Jalrolia Daily 2", "Backup OffconPromo", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
            End Try
            Try
                db.doQuery("SELECT * INTO xOnconPromo_" & Date.Now.ToString("yyyyMMdd") & " FROM dwfOnconPromo")
                WriteLog("info", "Jalrolia Daily 2", "Backup OnconPromo", "Backup Complete", 0, "stgJalroliaLog")
            Catch ex As Exception
                WriteLog("error", "Jalrolia Daily 2", "Backup OnconPromo", ex.Message & " :: " & ex.StackTrace, 0, "stgJalroliaLog")
            End Try
        End If

    End Sub

End Class
