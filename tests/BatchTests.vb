Public Class BatchTests : Inherits JobTest

    <Fact>
    Public Sub UnattendedBatchRunsEveryStepLogsItAndEmailsTheLog()
        Dim intDays As Integer = Rows("SELECT * FROM dlyDataWarehouse").Count
        Setting("Debug") = False
        Dim frm As frmMain = Start()

        Dim lines As String() = Log()
        Assert.StartsWith("Jalrolia Daily 2 | Batch Start", lines.First())
        Assert.Contains(lines, Function(l) l.StartsWith("Jalrolia Daily 2 | Batch Completed"))
        Assert.Contains(lines, Function(l) l.StartsWith("Planned Promotions | Process Completed"))
        Assert.Equal(intDays + 1, Rows("SELECT * FROM dlyDataWarehouse").Count)
        Assert.Equal(0, Rows("SELECT * FROM logJalrolia WHERE blnEmail <> 1").Count)
        Assert.Equal(2, Mails().Length)
        Assert.True(frm.IsDisposed)
    End Sub

End Class
