''' <summary>
''' Tests that CheckPeriods grows mstPeriod and that Duodecimal counts months across year ends.
''' </summary>
Public Class PeriodTests : Inherits JobTest

    <Fact>
    Public Sub CheckPeriodsAddsSixPeriodsAtATimeWhileFewerThan30MonthsLieAhead()
        db.doQuery("DELETE FROM mstPeriod")
        db.doQuery("INSERT INTO mstPeriod (strPeriod) VALUES (to_char(CURRENT_DATE, 'YYYYMM'))")

        ProjectFunctions.CheckPeriods()
        ' Starting from the current month alone, one call adds six months: 7 rows.
        Assert.Equal(7, Rows("SELECT * FROM mstPeriod").Count)
        For i As Integer = 1 To 5
            ProjectFunctions.CheckPeriods()
        Next
        ' Four more calls add 24, for 31 rows with 30 months ahead; the fifth call adds none.
        Assert.Equal(31, Rows("SELECT * FROM mstPeriod").Count)

        ' mstCompany's fiscal year starts in July.
        Dim july As DataRow = Rows("SELECT * FROM mstPeriod WHERE strPeriod LIKE '%07' ORDER BY strPeriod DESC")(0)
        Dim y As Integer = CInt(july("strPeriod").ToString.Substring(0, 4))
        Assert.Equal($"{y + 1},{y},1,3,1,7,July", String.Join(",", july.ItemArray.Skip(1)))
        Dim june As DataRow = Rows("SELECT * FROM mstPeriod WHERE strPeriod LIKE '%06' ORDER BY strPeriod DESC")(0)
        y = CInt(june("strPeriod").ToString.Substring(0, 4))
        Assert.Equal($"{y},{y},4,2,12,6,June", String.Join(",", june.ItemArray.Skip(1)))
    End Sub

    <Fact>
    Public Sub DuodecimalCountsMonthsAcrossYearEnds()
        Dim p As New Duodecimal("202602")
        ' 2026 × 12 + 2 − 1 − 3 = 24310; 24310 \ 12 = 2025, and 24310 Mod 12 + 1 = 11.
        Assert.Equal(11, p.Add(-3))
        Assert.Equal("202511", p.getPeriod)
        Assert.Equal(New Date(2025, 11, 1), p.DuoDate)
        Assert.Equal(1, p.Add(14))
        Assert.Equal("202701", p.getPeriod)
        ' From 202511 to 202701 is 14 months, and the sign flips when the two periods are swapped.
        Assert.Equal(14, p.Diff("202511"))
        Assert.Equal(-14, New Duodecimal("202511").Diff("202701"))
    End Sub

End Class
