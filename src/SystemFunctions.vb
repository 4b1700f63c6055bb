''' <summary>
''' Shared helpers for display formatting and fiscal dates. DisplayDate turns compact digit strings
''' into readable dates, the two fiscal functions read company 1 and the current month's period row
''' through db to find the first and last months of the last completed fiscal year, and the colour
''' functions turn a digit string or any text into a pale hex colour.
''' </summary>
Public Class SystemFunctions
    Public Shared Function DisplayDate(strDT As String, Optional format As String = "") As String
        Try
            ' Length picks the layout: 6 is yyyyMM (day 1), 8 is yyyyMMdd, 12 adds HHmm and 14
            ' adds seconds; other lengths return Nothing. Non-digit parts raise
            ' InvalidCastException and give "n/a", and out-of-range values give "err".
            Select Case strDT.Length
                Case 6
                    Dim dtDate As New Date(strDT.Substring(0, 4), strDT.Substring(4, 2), 1)
                    If format = "" Then
                        Return dtDate.ToString("MMM yyyy")
                    Else
                        Return dtDate.ToString(format)
                    End If
                Case 8
                    Dim dtDate As New Date(strDT.Substring(0, 4), strDT.Substring(4, 2), strDT.Substring(6, 2))
                    If format = "" Then
                        Return dtDate.ToString("d MMM yyyy")
                    Else
                        Return dtDate.ToString(format)
                    End If
                Case 12
                    ' The input has no seconds, so the seconds are set to 1.
                    Dim dtDate As New Date(strDT.Substring(0, 4), strDT.Substring(4, 2), strDT.Substring(6, 2), strDT.Substring(8, 2), strDT.Substring(10, 2), 1)
                    If format = "" Then
                        Return dtDate.ToString("d MMM yyyy HH:mm")
                    Else
                        Return dtDate.ToString(format)
                    End If
                Case 14
                    Dim dtDate As New Date(strDT.Substring(0, 4), strDT.Substring(4, 2), strDT.Substring(6, 2), strDT.Substring(8, 2), strDT.Substring(10, 2), strDT.Substring(12, 2))
                    If format = "" Then
                        Return dtDate.ToString("d MMM yyyy HH:mm")
                    Else
                        Return dtDate.ToString(format)
                    End If
                Case 18
                    ' An 18-character string is converted to a Long and used as the tick count.
                    Dim dtDate As New Date(strDT)
                    If format = "" Then
                        Return dtDate.ToString("d MMM yyyy HH:mm:ss")
                    Else
                        Return dtDate.ToString(format)
                    End If
            End Select
        Catch ex As InvalidCastException
            Return "n/a"
        Catch ex As Exception
            Return "err"
        End Try
    End Function
    Public Shared Function getLastCompletedFiscalStart() As Date
        Dim dtCompany As Object = db.getRow("SELECT * FROM mstCompany WHERE CompanyID = 1", False)
        Dim dtPeriod As Object = db.getRow("SELECT * FROM mstPeriod WHERE strPeriod = '" & Date.Today.ToString("yyyyMM") & "'", False)
        ' A January start means the fiscal year matches the calendar year, so the last completed
        ' year began on 1 January one year back; otherwise it began in month strFYStart two years
        ' back, e.g. fiscal year N with start "07" gives 1 July of N−2.
        If dtCompany("strFYStart") = "01" Then
            Return New Date(dtPeriod("intFiscalYear") - 1, 1, 1)
        Else
            Return New Date(dtPeriod("intFiscalYear") - 2, CInt(dtCompany("strFYStart")), 1)
        End If
    End Function

    Public Shared Function getLastCompletedFiscalEnd() As Date
        Dim dtCompany As Object = db.getRow("SELECT * FROM mstCompany WHERE CompanyID = 1", False)
        Dim dtPeriod As Object = db.getRow("SELECT * FROM mstPeriod WHERE strPeriod = '" & Date.Today.ToString("yyyyMM") & "'", False)
        If dtCompany("strFYStart") = "01" Then
            ' Returns the first day of the completed year's last month: December of the previous
            ' year, or month strFYEnd of it.
            Return New Date(dtPeriod("intFiscalYear") - 1, 12, 1)
        Else
            Return New Date(dtPeriod("intFiscalYear") - 1, dtCompany("strFYEnd"), 1)
        End If
    End Function

    Public Shared Function getHexColour(strTime As String) As String
        ' Each two-digit pair is halved, rounded to Integer and raised by 200, so each component
        ' stays within 200–250 and prints as two hex digits; e.g. "123456" gives #CED9E4.
        Dim intT1 As Integer = strTime.Substring(0, 2) / 2
        Dim intT2 As Integer = strTime.Substring(2, 2) / 2
        Dim intT3 As Integer = strTime.Substring(4, 2) / 2
        Return "#" & Hex(intT1 + 200) & Hex(intT2 + 200) & Hex(intT3 + 200)
    End Function

    Public Shared Function getHexColourString(strText As String) As String
        Dim dblTime As Double = 1
        For Each ch As Char In strText.ToCharArray
            dblTime += Asc(ch)
        Next
        ' The sum starts at 1, so the product is at least 314159.26 and its first six characters
        ' are always digits; e.g. "A" sums to 66, giving 20734511.5… and #D2ECDE.
        dblTime = dblTime * Math.PI * 100000

        Return getHexColour(dblTime.ToString)
    End Function
End Class
