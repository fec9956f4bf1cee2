''' <summary>
''' These tests click main-form menu items and check the forms and texts that result. MessageOf
''' catches a message box the click shows, closes it and returns its caption and text. ArgumentsTo
''' puts a recording script first on PATH so an external program the click starts reports its
''' arguments. Forms are read through their default instances, and each test begins with
''' Station.Reset.
''' </summary>
Public Class ScreenTests

    <Fact>
    Public Sub AboutShowsProductAndVersionAndLogsTheEncryptionCheck()
        Station.Reset()
        MainForm.AboutToolStripMenuItem.PerformClick()
        ' The default instance read here is the same one the menu item showed.
        Dim about As AboutBox1 = K8055_RC.My.MyProject.Forms.AboutBox1
        Assert.True(about.Visible)
        Assert.Equal("About K8055RC V1.0.0.0", about.Text)
        Assert.Equal("K8055RC", about.LabelProductName.Text)
        Assert.Equal("Version 1.0.0.0", about.LabelVersion.Text)
        ' The About action also runs an encryption check and logs its outcome.
        Assert.Matches(" I Encryption : Encryption check: .* decrypted OK", LogText())
        about.OKButton.PerformClick()
        Assert.False(about.Visible)
    End Sub

    <Fact>
    Public Sub OsMonitorInfoShowsTheOverviewAndOneLinePerMonitor()
        Station.Reset()
        For Each strLine As String In Profile.Split(CChar(vbLf))
            cli_main(strLine, 0)
        Next
        MainForm.OSMonitorInfoToolStripMenuItem.PerformClick()
        Dim frm As frmOSMonitorStatus = K8055_RC.My.MyProject.Forms.frmOSMonitorStatus
        Assert.Contains("2 monitors", frm.rtbOverallStatus.Text)
        ' Before any monitor has run, each monitor has only a placeholder line; blank lines are
        ' dropped before comparing.
        Assert.Equal({"App uptime ...", "Modem ..."}, frm.rtbMonitorStatus.Lines.Where(Function(l) l <> "").ToArray())
        frm.Close()

        myPerformance.do_monitor(1)
        MainForm.OSMonitorInfoToolStripMenuItem.PerformClick()
        ' The closed form is disposed, so the default instance is read again to get the one the
        ' second click opened.
        frm = K8055_RC.My.MyProject.Forms.frmOSMonitorStatus
        Dim lines() As String = frm.rtbMonitorStatus.Lines.Where(Function(l) l <> "").ToArray()
        Assert.Equal(2, lines.Length)
        Assert.Matches("^App uptime  \d+s OK$", lines(0))
        Assert.Equal("Modem nosuchprocess 0x process missing", lines(1))
        frm.Close()
    End Sub

    <Fact>
    Public Sub MonitorProfileScreenReloadsTheProfileAndOpensItForEditing()
        Station.Reset()
        ' The profile is posted to the local web logger for this station, so that the reload
        ' button below has something to fetch.
        WebPost("profile", "station", "TEST-STATION", "profile", Profile)
        Dim frm As frmListProfile = K8055_RC.My.MyProject.Forms.frmListProfile
        frm.Show()
        Assert.Equal("K8055RC V1.0.0.0, Monitor parameters", frm.Text)
        frm.btnReloadProfile.PerformClick()
        Assert.Contains("MONITOR SET NAME=Station VERSION=7", frm.TextBox1.Text)
        Assert.Contains("MONITOR ADD PROCESS NAME=Modem INSTANCE=nosuchprocess WARNING=-1 ERROR=1 INTERVAL=1 REPEATCOUNT=1", frm.TextBox1.Text)
        ' The edit button starts notepad.exe, which ArgumentsTo replaces with a script that
        ' records the file path passed to it.
        Dim strArguments As String = ArgumentsTo("notepad.exe", Sub() frm.btnEditProfile.PerformClick())
        Assert.EndsWith("monitor_parameters.txt", strArguments)
        frm.btnQuit.PerformClick()
        Assert.False(frm.Visible)
    End Sub

    <Fact>
    Public Sub FolderMenusOpenTheLogfileAndTheSettingsFolder()
        Station.Reset()
        ' Explorer is started with the log folder as its argument.
        Assert.Equal(cThisApp.strLogfileFolder, ArgumentsTo("explorer.exe", Sub() MainForm.OpenLogfileFolderToolStripMenuItem.PerformClick()))
        ' Both are the program's folder; a settings folder of its own is the one opened.
        cThisApp.strSettingsFolder = Path.GetTempPath()
        Try
            Assert.Equal(Path.GetTempPath(), ArgumentsTo("explorer.exe", Sub() MainForm.OpenSettingsFolderToolStripMenuItem.PerformClick()))
        Finally
            ' The settings folder is put back to the app data path so later tests see it as it
            ' was.
            cThisApp.strSettingsFolder = cThisApp.strAppDataPath
        End Try
    End Sub

    <Fact>
    Public Sub GotoWebsiteNamesTheWebLoggersPage()
        Station.Reset()
        ' Mono here reaches no browser for a URL, and the program then shows the address.
        Dim strMessage As String = MessageOf(Sub() MainForm.GotoWebsiteToolStripMenuItem.PerformClick())
        ' MessageOf joins the box's caption and text with ": ".
        Assert.Equal("K8055RC V1.0.0.0: Error starting webbrowser for https://localhost/logger", strMessage)
    End Sub

    <Fact>
    Public Sub HelpMessagesShowTheProblemInformationAndTheTimezone()
        Station.Reset()
        Dim strMessage As String = MessageOf(Sub() MainForm.ProbleemoplosingsinformatieToolStripMenuItem.PerformClick())
        Assert.StartsWith("K8055RC V1.0.0.0 Probleemoplossingsinformatie: Operating System = ", strMessage)
        Assert.Contains("Configuration file = " & cThisApp.strIniFilePath, strMessage)
        strMessage = MessageOf(Sub() MainForm.TimezoneInfoToolStripMenuItem.PerformClick())
        ' The message must carry the same offset that UTC_Offset_seconds computes.
        Assert.Contains("UTC offset(seconds): " & CStr(UTC_Offset_seconds()), strMessage)
    End Sub

    <Fact>
    Public Sub WebInfoShowsTheCountersAndTheAnswers()
        Station.Reset()
        ' Sending info first fills the register and log status and the HTTP counters that the Info
        ' box shows.
        WebSendInfo()
        Dim strMessage As String = MessageOf(Sub() MainForm.InfoToolStripMenuItem.PerformClick())
        Assert.Contains("Register : registered TEST-STATION", strMessage)
        Assert.Contains("Log status : logged", strMessage)
        Assert.Contains("HTTPS Send : " & InternetStatus.intHTTPSend & ", Failed : " & InternetStatus.intHTTPFailed, strMessage)
    End Sub

End Class
