''' <summary>
''' Tests the exchange with the web logger. Each test resets the station, posts a profile or command
''' with WebPost, then runs read_params_web or WebGetCommand and checks shared module state and form
''' controls. Because that state is global, each test restores what it changed in Finally blocks.
''' Tick runs the every-second timer once to apply a pending remote command.
''' </summary>
Public Class WebLoggerTests

    <Fact>
    Public Sub ProfileSetOnTheWebLoggerDefinesTheMonitors()
        Station.Reset()
        ' The posted profile should yield two monitors, the second named Modem.
        WebPost("profile", "station", "TEST-STATION", "profile", Profile)
        read_params_web()
        Assert.Equal(2, myPerformance.monitor_count)
        Assert.Equal("Modem", myPerformance.monitor_name(2))
        Assert.Equal("Station, 7", MainForm.ToolStripStatusLabel5.Text)

        ' An ADD line that lacks its last switch is reported.
        WebPost("profile", "station", "TEST-STATION", "profile", "MONITOR ADD PROCESS NAME=Modem INSTANCE=x WARNING=-1 ERROR=1 INTERVAL=1")
        Try
            ' The Finally block reposts the valid profile so later tests read a good one.
            Assert.Equal("K8055RC V1.0.0.0: Invalid command line option : , expected REPEATCOUNT=<value>", MessageOf(Sub() read_params_web()))
        Finally
            WebPost("profile", "station", "TEST-STATION", "profile", Profile)
        End Try
    End Sub

    <Fact>
    Public Sub RemoteOffSwitchesTheTrxCircuitsOffAndLocksTheirButtons()
        Station.Reset()
        Dim f As Form1 = MainForm
        ' Close the TRX circuits first so the remote off has something to open.
        f.btnSwitch4.PerformClick()
        f.btnSwitch5.PerformClick()
        ' The previous command differs from the posted OFF,OFF.
        RemoteCommand.strPreviousCommand = "ON,ON"
        WebPost("command", "station", "TEST-STATION", "command", "OFF,OFF")
        Try
            WebGetCommand()
            Assert.Equal("OFF,OFF", RemoteCommand.strCommand)
            Assert.Equal("OFF,OFF", InternetStatus.strCommandStatus)
            ' One timer tick applies the fetched command to the circuits.
            Tick(f.tmrEverySecond)
            Assert.False(SwitchedCircuit(3).IsClosed)
            Assert.False(SwitchedCircuit(4).IsClosed)
            Assert.False(f.btnSwitch4.Enabled)
            Assert.False(f.btnSwitch5.Enabled)
            Assert.StartsWith("0 10000000 ", State().First(Function(l) l.StartsWith("0 ")))
            Assert.Contains("TRX(s) are switched off by remote.", LogText())
        Finally
            ' Clear the posted command so it doesn't reach other tests.
            WebPost("command", "station", "TEST-STATION", "command", "")
        End Try
    End Sub

    <Fact>
    Public Sub ExchangeWithTheWebLoggerDownCountsAFailureAndMarksTheLinkDown()
        Station.Reset()
        Dim f As Form1 = MainForm
        ' Port 1 on localhost makes the exchange fail.
        AppEnvironment.strHostWebLogger = "localhost:1"
        RemoteCommand.strCommand = "OFF,OFF"
        RemoteCommand.strPreviousCommand = "ON,ON"
        f.btnSwitch4.PerformClick()
        StationInfo.IsRMSRelay = True
        ' Capture the count so the test can check it rises by exactly one.
        Dim intFailed As Integer = InternetStatus.intHTTPFailed
        Try
            WebGetCommand()
            Assert.Equal(intFailed + 1, InternetStatus.intHTTPFailed)
            Assert.True(AlarmStatus.blnInternetLinkDown)
            Assert.False(InternetStatus.blnAvailable)
            Assert.Equal("Internet link down", f.ToolStripStatusLabel2.Text)
            ' An RMS relay ignores a remote off while the link is down.
            Tick(f.tmrEverySecond)
            Assert.True(SwitchedCircuit(3).IsClosed)
            Assert.Contains("TRX(s) switch off by remote ignored", LogText())
        Finally
            StationInfo.IsRMSRelay = False
            AppEnvironment.strHostWebLogger = "localhost"
        End Try
        ' With the host restored, a good exchange clears the link-down alarm.
        WebGetCommand()
        Assert.False(AlarmStatus.blnInternetLinkDown)
        Assert.Equal("Internet link up", f.ToolStripStatusLabel2.Text)
    End Sub

    <Fact>
    Public Sub LogEntriesLandInTheDaysFileAndAtTheWebLogger()
        Station.Reset()
        ' A GUID keeps the message unique, so earlier log entries can't match it.
        Dim strMessage As String = "test entry " & Guid.NewGuid().ToString()
        Log(strMessage, "TEST", "W")
        Assert.Contains(" W TEST : " & strMessage, LogText())
        Assert.Equal("logged", InternetStatus.strLogStatus)
        Assert.Contains(strMessage, WebPage())
    End Sub

End Class
