''' <summary>
''' Builds a fixed list of import jobs and export jobs when the form loads, then runs each job whose
''' matching checkbox is ticked. Each job is stored as a name/job pair. For imports, the name picks
''' which wrapper class runs the job; exports run directly. Checkboxes and progress bars are found
''' by the names "chk" and "bar" followed by the job's ID, so designer controls must follow that
''' pattern. Outside debug mode, loading the form runs the whole batch and then closes it. Log
''' entries for a run go to a staging table and are copied to the permanent log at the end.
''' </summary>
Public Class frmMain

    Private Const VersionDate As String = "19 August 2019"

    ''' <summary>
    ''' The keys are the job names given at load. Run compares them against literal strings, so a
    ''' job whose name is changed in only one place falls through to Case Else and is skipped.
    ''' </summary>
    Public lstImport As List(Of KeyValuePair(Of String, Process))
    Public lstExport As List(Of KeyValuePair(Of String, Export_Process))

    Private ds As DataSet
    Private dr As DataRow

    Private Sub frmMain_Load(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) _
        Handles MyBase.Load

        ' The version is built from the assembly's build and revision numbers. For example, build
        ' 5 and revision 12 show as "2.5.12".
        lblVersion.Text = "TORTERIO Jalrolia Daily Version 2." & My.Application.Info.Version.Build.ToString & "." & My.Application.Info.Version.Revision.ToString & " - " & VersionDate

        Dim p As Process
        Dim ep As Export_Process
        Dim ADMLoc As String = "\\fileserver.example\Sales\ADM\"
        Dim W2Loc As String = "\\fileserver.example\Sales\2WaySystem\"

        ' The folder settings are reset to subfolders of the executable's directory on every load,
        ' so any previously saved values are replaced before they are used.
        My.Settings.dirImports = AppDomain.CurrentDomain.BaseDirectory & "Imports\"
        My.Settings.dirImported = AppDomain.CurrentDomain.BaseDirectory & "Imported\"
        My.Settings.dirExports = AppDomain.CurrentDomain.BaseDirectory & "Exports\"

        lblDirImports.Text = My.Settings.dirImports
        lblDirImported.Text = My.Settings.dirImported
        lblDirExports.Text = My.Settings.dirExports

        lstImport = New List(Of KeyValuePair(Of String, Process))
        lstExport = New List(Of KeyValuePair(Of String, Export_Process))

        ' The last argument is one string of field names, comma-separated when there are several,
        ' such as the three fields of the Offcon Survey job.
        p = New Process("Offcon Promo", "OffPremisePromoSurvey.csv", W2Loc, "strRecordID")
        lstImport.Add(New KeyValuePair(Of String, Process)(p.Name, p))

        p = New Process("Offcon Survey", "OffPremiseSurvey.csv", ADMLoc, "strCustomerNo,strProdCode,strDateSurveyed")
        lstImport.Add(New KeyValuePair(Of String, Process)(p.Name, p))

        p = New Process("Oncon Promo", "OnPromoSurvey.csv", ADMLoc, "strCustomerNo,strBrand,strDatePromo")
        lstImport.Add(New KeyValuePair(Of String, Process)(p.Name, p))

        p = New Process("Oncon Survey", "OnPremiseSurvey.csv", ADMLoc, "strCustomerNo,strBrand,strDateSurveyed")
        lstImport.Add(New KeyValuePair(Of String, Process)(p.Name, p))

        p = New Process("Rep Calls", "eSalesCharter_CallsAndOrders.csv", ADMLoc, "strDate,RepID")
        lstImport.Add(New KeyValuePair(Of String, Process)(p.Name, p))

        ' For the Vendor and GL Code jobs, the third argument is a view name, while the other
        ' imports get a folder path.
        p = New Process("Vendor", "apvendors_.csv", "vwAPVendors", "VendorID")
        lstImport.Add(New KeyValuePair(Of String, Process)(p.Name, p))

        p = New Process("GL Code", "GLCodes.csv", "vwGLAccounts", "GLCode")
        lstImport.Add(New KeyValuePair(Of String, Process)(p.Name, p))

        ' Each export's SQL is not written here. It is read from the memQuery column of the
        ' sysQuery row with the given ID, so changing an export's output means editing that row.
        dr = db.getRow("SELECT * FROM sysQuery WHERE ID = 35", False)
        ep = New Export_Process("AdvPDA CRM", "pda_crm.csv", ADMLoc, dr("memQuery"))
        lstExport.Add(New KeyValuePair(Of String, Export_Process)(ep.Name, ep))

        dr = db.getRow("SELECT * FROM sysQuery WHERE ID = 37", False)
        ep = New Export_Process("AdvPDA ExpCRM", "exposure_pda_crm.csv", ADMLoc, dr("memQuery"))
        lstExport.Add(New KeyValuePair(Of String, Export_Process)(ep.Name, ep))

        dr = db.getRow("SELECT * FROM sysQuery WHERE ID = 36", False)
        ep = New Export_Process("AdvPDA PROD", "pda_prod.csv", ADMLoc, dr("memQuery"))
        lstExport.Add(New KeyValuePair(Of String, Export_Process)(ep.Name, ep))

        dr = db.getRow("SELECT * FROM sysQuery WHERE ID = 59", False)
        ep = New Export_Process("Planned Promotions", "PlannedPromotions.csv", ADMLoc, dr("memQuery"))
        lstExport.Add(New KeyValuePair(Of String, Export_Process)(ep.Name, ep))

        ' Run and Close are called from inside Load, so in non-debug mode the form closes before
        ' the user can interact with it.
        If Not My.Settings.Debug Then
            Run()
            Me.Close()
        End If

    End Sub

    Private Sub Run()
        ' The staging log is emptied first so that only this run's entries are copied to
        ' logJalrolia at the end.
        db.doQuery("TRUNCATE TABLE stgJalroliaLog")
        ProjectFunctions.WriteLog("info", "Jalrolia Daily 2", "Batch Start", "Batch Start: " & Date.Now.ToString("u"), 0, "stgJalroliaLog")

        ' These calls come before any job, so their log entries come first in the staging table.
        ProjectFunctions.CheckPeriods()
        ProjectFunctions.LogDWD()

        'Do Imports
        For Each kp As KeyValuePair(Of String, Process) In lstImport
            Dim Process As Process = kp.Value
            Dim Name As String = kp.Key
            Dim chk As CheckBox = New CheckBox
            ' If no control is named "chk" plus the ID, Find returns an empty array and indexing
            ' it throws. The catch then leaves the new unticked checkbox in place, so the job is
            ' skipped instead of stopping the batch.
            Try
                chk = Me.Controls.Find("chk" & Process.ID, True)(0)
            Catch ex As Exception
                chk.Checked = False
            End Try
            Dim bar As ProgressBar = New ProgressBar
            ' If no bar is found, barProcess is not assigned and the job keeps whatever value it
            ' already had.
            Try
                bar = Me.Controls.Find("bar" & Process.ID, True)(0)
                Process.barProcess = bar
            Catch ex As Exception

            End Try

            If chk.Checked = True Then
                ' Each import name creates its own wrapper class around the shared Process object
                ' and runs it.
                Select Case Name

                    Case "Offcon Promo"
                        Dim op As New OffconPromo_Process(Process)
                        op.Run()

                    Case "Offcon Survey"
                        Dim os As New OffconSurvey_Process(Process)
                        os.Run()

                    Case "Oncon Promo"
                        Dim op As New OnconPromo_Process(Process)
                        op.Run()

                    Case "Oncon Survey"
                        Dim os As New OnconSurvey_Process(Process)
                        os.Run()

                    Case "Rep Calls"
                        Dim rc As New RepCalls_Process(Process)
                        rc.Run()

                    Case "Vendor"
                        Dim v As New VendorImport_Process(Process)
                        v.Run()

                    Case "GL Code"
                        Dim v As New GLCodeImport_Process(Process)
                        v.Run()

                    Case Else

                End Select
            End If

        Next

        'Do Exports
        For Each kp As KeyValuePair(Of String, Export_Process) In lstExport
            Dim Process As Export_Process = kp.Value
            Dim Name As String = kp.Key
            Dim chk As CheckBox = New CheckBox
            Try
                chk = Me.Controls.Find("chk" & Process.ID, True)(0)
            Catch ex As Exception
                chk.Checked = False
            End Try
            Dim bar As ProgressBar = New ProgressBar
            Try
                bar = Me.Controls.Find("bar" & Process.ID, True)(0)
                Process.barProcess = bar
            Catch ex As Exception

            End Try

            If chk.Checked = True Then
                ' All four listed exports make the same call. Any export whose name is not listed
                ' here is skipped even when its box is ticked.
                Select Case Name

                    Case "AdvPDA CRM"
                        Process.Run()

                    Case "AdvPDA ExpCRM"
                        Process.Run()

                    Case "AdvPDA PROD"
                        Process.Run()

                    Case "Planned Promotions"
                        Process.Run()

                End Select
            End If
        Next

        ProjectFunctions.WriteLog("info", "Jalrolia Daily 2", "Batch Completed", "Batch Completed: " & Date.Now.ToString("u"), 0, "stgJalroliaLog")
        ' This copy must come after the closing log entry so that it is included. Because the
        ' staging table was truncated at the start, only this run's entries are added.
        db.doQuery("INSERT INTO logJalrolia (strStamp, dtLog, strType, strProcess, strAction, txtLog) SELECT strStamp, dtLog, strType, strProcess, strAction, txtLog FROM stgJalroliaLog")
        ' The email is sent after the copy, so it goes out after the run's entries, including the
        ' closing one, are in the permanent log.
        ProjectFunctions.EmailLog()

    End Sub

    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Run()
    End Sub

    Private Sub btnEmailLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailLog.Click

        ProjectFunctions.EmailLog()

    End Sub

    Public Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Reads every dwdCustomer row and passes the first table to the dataExport constructor,
        ' which is given a fixed CSV path.
        ds = db.doQuery("SELECT * FROM dwdCustomer")
        Dim o As dataExport = New dataExport(ds.Tables(0), "c:\temp\info.csv", Nothing, "Export Class")
    End Sub

    Private Sub btnEmailRequisitions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailRequisitions.Click
        ProjectFunctions.EmailUninvoicedRequisitions()
    End Sub

End Class
