''' <summary>
''' These tests run the main form's one-minute timer through Tick and check what one tick does: the
''' status-mail countdown, the charging schedule, monitor logging and the web logger interval.
''' QuietMinutes resets the station and pushes the mail and update countdowns far out, so a tick
''' does only what each test sets up. Tests that change schedule values reload them from the INI
''' with Ini_Read_part1 in Finally.
''' </summary>
Public Class MinuteTests

    Private Sub QuietMinutes()
        Station.Reset()
        ' At 1000 minutes, neither countdown can reach its end within the few ticks a test makes.
        Scheduler.CheckForUpdate = 1000
        Scheduler.TimeToSendMail = 1000
    End Sub

    <Fact>
    Public Sub StatusMailGoesOutEverySendMailEveryMinutes()
        QuietMinutes()
        ' Trace: the countdown starts at 2, the first tick brings it to 1, and the second reaches
        ' the end, sends a mail and reloads it to SendMailEvery, which is 2.
        Scheduler.SendMailEvery = 2
        Scheduler.TimeToSendMail = 2
        ' The SMTP log length is recorded before the ticks, so MailsSince counts only mails sent
        ' by this test.
        Dim lngFrom As Long = SmtpLength()
        Try
            Tick(MainForm.tmrEveryMinute)
            Assert.Equal(1, Scheduler.TimeToSendMail)
            Tick(MainForm.tmrEveryMinute)
            Assert.Equal(2, Scheduler.TimeToSendMail)
        Finally
            Ini_Read_part1()
        End Try
        Dim mails() As String = MailsSince(lngFrom)
        Assert.Single(mails)
        Assert.Contains("Subject: [K8055RC]DARES Station info from TEST-STATION", mails(0))
    End Sub

    ''' <summary>
    ''' The battery's window opened a minute ago; one of 1439 minutes passes midnight (unless it
    ''' opened at 00:00 or 00:01). The other battery's window is twelve hours away.
    ''' </summary>
    <Theory>
    <InlineData(1, 60)>
    <InlineData(1, 1439)>
    <InlineData(2, 1439)>
    Public Sub ScheduleSwitchesTheBatteryWhoseWindowIsOpenToCharging(ByVal intBattery As Integer, ByVal intDuration As Integer)
        QuietMinutes()
        ChargerPowered(True)
        ' Starting one minute ago means the window is open at the tick. With 1439 minutes and a
        ' start just before midnight, the window runs into the next day.
        Dim dtStart As Date = Now.AddMinutes(-1)
        ' Only the other battery's hour is set, twelve hours away, so its window cannot be open
        ' now.
        Dim dtOther As Date = Now.AddHours(12)
        With Charging
            If intBattery = 1 Then
                .startHourBatt1 = dtStart.Hour : .startMinuteBatt1 = dtStart.Minute : .DurationBatt1 = intDuration
                .startHourBatt2 = dtOther.Hour
            Else
                .startHourBatt2 = dtStart.Hour : .startMinuteBatt2 = dtStart.Minute : .DurationBatt2 = intDuration
                .startHourBatt1 = dtOther.Hour
            End If
        End With
        ' Both switches start closed, so a change at the tick can only come from the schedule.
        SwitchedCircuit(1).IsClosed = True
        SwitchedCircuit(2).IsClosed = True
        Try
            Tick(MainForm.tmrEveryMinute)
            Assert.Equal(intBattery, Charging.intBattCharging)
            Assert.False(SwitchedCircuit(intBattery).IsClosed)
            ' 3 - intBattery gives the other battery: 1 maps to 2 and 2 maps to 1.
            Assert.True(SwitchedCircuit(3 - intBattery).IsClosed)
            Assert.StartsWith("charging battery " & intBattery, MainForm.ToolStripStatusLabel3.Text)
        Finally
            Ini_Read_part1()
        End Try
    End Sub

    <Fact>
    Public Sub MonitorStateChangesAreLoggedWithTheirSeverity()
        QuietMinutes()
        ' Each line of the profile goes through cli_main as one command, from MONITOR STOP to
        ' MONITOR START.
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
        ' With the countdown at 1, the next minute tick reaches web logging.
        Scheduler.TimeToWebLogger = 1
        ' A board tick first reads the card state, so switch and meter values exist when the
        ' minute tick logs them.
        Tick(MainForm.tmrBoard)
        Tick(MainForm.tmrEveryMinute)
        Dim strLog As String = LogText()
        Assert.Contains(" I Switch : TRU=closed", strLog)
        Assert.Contains(" I Meter : Voltage:12.55", strLog)
        ' After logging, the countdown is reloaded with the full interval.
        Assert.Equal(Scheduler.WebLoggerEvery, Scheduler.TimeToWebLogger)
    End Sub

End Class
