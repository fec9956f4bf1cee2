Public Class MinuteTests

    Private Sub QuietMinutes()
        Station.Reset()
        Scheduler.CheckForUpdate = 1000
        Scheduler.TimeToSendMail = 1000
    End Sub

    <Fact>
    Public Sub StatusMailGoesOutEverySendMailEveryMinutes()
        QuietMinutes()
        Scheduler.SendMailEvery = 2
        Scheduler.TimeToSendMail = 2
        Dim lngFrom As Long = SmtpLength()
        Tick(MainForm.tmrEveryMinute)
        Assert.Equal(1, Scheduler.TimeToSendMail)
        Tick(MainForm.tmrEveryMinute)
        Assert.Equal(2, Scheduler.TimeToSendMail)
        Dim mails() As String = MailsSince(lngFrom)
        Assert.Single(mails)
        Assert.Contains("Subject: [K8055RC]DARES Station info from TEST-STATION", mails(0))
    End Sub

    <Fact>
    Public Sub ScheduleSwitchesTheBatteryWhoseWindowIsOpenToCharging()
        QuietMinutes()
        ChargerPowered(True)
        With Charging
            .startHourBatt1 = Now.Hour
            .startMinuteBatt1 = Now.Minute
            .startHourBatt2 = (Now.Hour + 12) Mod 24
        End With
        SwitchedCircuit(1).IsClosed = True
        SwitchedCircuit(2).IsClosed = True
        Try
            Tick(MainForm.tmrEveryMinute)
            Assert.Equal(1, Charging.intBattCharging)
            Assert.False(SwitchedCircuit(1).IsClosed)
            Assert.True(SwitchedCircuit(2).IsClosed)
            Assert.StartsWith("charging battery 1", MainForm.ToolStripStatusLabel3.Text)
        Finally
            Ini_Read_part1()
        End Try
    End Sub

    <Fact>
    Public Sub MonitorStateChangesAreLoggedWithTheirSeverity()
        QuietMinutes()
        For Each strLine As String In Profile.Split(CChar(vbLf))
            cli_main(strLine, 0)
        Next
        Tick(MainForm.tmrEveryMinute)
        Dim strLog As String = LogText()
        Assert.Matches(" I Monitor : App uptime  \d+s OK", strLog)
        Assert.Contains(" E Monitor : Modem nosuchprocess 0x process missing", strLog)
    End Sub

    <Fact>
    Public Sub WebLoggerIntervalLogsEachSwitchAndMeter()
        QuietMinutes()
        Scheduler.TimeToWebLogger = 1
        Tick(MainForm.tmrBoard)
        Tick(MainForm.tmrEveryMinute)
        Dim strLog As String = LogText()
        Assert.Contains(" I Switch : TRU=closed", strLog)
        Assert.Contains(" I Meter : Voltage:12.55", strLog)
        Assert.Equal(Scheduler.WebLoggerEvery, Scheduler.TimeToWebLogger)
    End Sub

End Class
