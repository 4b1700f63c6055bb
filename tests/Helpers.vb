''' <summary>
''' What the tests share: the program's window as the user has it, the stand-in database, the shares
''' and the SMTP stand-in's Maildir. Each test starts with empty logs and no mail.
''' </summary>
Public MustInherit Class JobTest
    Implements IDisposable

    Public Const ADM As String = "\\fileserver.example\Sales\ADM\"
    Public Const W2 As String = "\\fileserver.example\Sales\2WaySystem\"
    Public Const Maildir As String = "/tmp/alnetor-smtp/new"

    Protected Sub New()
        ' Under xunit's AppDomain, Mono's settings provider does not read the test's config file, and
        ' the base directory has no closing separator: frmMain_Load's folders are made as it names them.
        Dim section = CType(ConfigurationManager.GetSection("applicationSettings/AlneTor.My.MySettings"), ClientSettingsSection)
        For Each s As SettingElement In section.Settings
            Setting(s.Name) = Convert.ChangeType(s.Value.ValueXml.InnerText, Global.AlneTor.My.MySettings.Default.Properties(s.Name).PropertyType)
        Next
        For Each dir As String In {"Imports\", "Imported\", "Exports\"}
            Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & dir)
        Next
        db.doQuery("TRUNCATE TABLE logJalrolia")
        For Each f As String In Directory.GetFiles(Maildir)
            File.Delete(f)
        Next
        Setting("Debug") = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Global.AlneTor.My.MyProject.Forms.frmMain.Dispose()
    End Sub

    Protected Shared Property Setting(name As String) As Object
        Get
            Return Global.AlneTor.My.MySettings.Default(name)
        End Get
        Set(value As Object)
            Global.AlneTor.My.MySettings.Default(name) = value
        End Set
    End Property

    ''' <summary>
    ''' The program's main form, shown: with Debug False its load runs the batch and closes it.
    ''' </summary>
    Protected Shared Function Start() As frmMain
        Dim frm As frmMain = Global.AlneTor.My.MyProject.Forms.frmMain
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Opens the window, leaves only the named processes ticked, and presses Run.
    ''' </summary>
    Protected Shared Function RunOnly(ParamArray names As String()) As frmMain
        Dim frm As frmMain = Start()
        For Each name As String In frm.lstImport.Select(Function(kp) kp.Key).Concat(frm.lstExport.Select(Function(kp) kp.Key))
            CType(frm.Controls.Find("chk" & name.Replace(" ", ""), True)(0), CheckBox).Checked = names.Contains(name)
        Next
        frm.btnRun.PerformClick()
        Return frm
    End Function

    Protected Shared Function Rows(sql As String) As DataRowCollection
        Return db.doQuery(sql).Tables(0).Rows
    End Function

    Protected Shared Function Log() As String()
        Return (From r As DataRow In Rows("SELECT strProcess, strAction, txtLog FROM logJalrolia ORDER BY ID")
                Select String.Join(" | ", r.ItemArray)).ToArray()
    End Function

    Protected Shared Function Mails() As String()
        Return Directory.GetFiles(Maildir).Select(Function(f) File.ReadAllText(f)).ToArray()
    End Function

    ''' <summary>
    ''' Writes a CSV file with a header line onto a share.
    ''' </summary>
    Protected Shared Sub PutFile(path As String, lines As IEnumerable(Of String))
        File.WriteAllLines(path, {"header"}.Concat(lines))
    End Sub

End Class
