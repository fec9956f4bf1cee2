''' <summary>
''' Alarm mail tests: a fatal high voltage reading past the start delay must command shutdown and
''' produce exactly one alert mail carrying the status and the log file name; a send to an
''' unreachable server must count the failure and keep its error message.
''' </summary>
Public Class AlarmMailTests

    <Fact>
    Public Sub FatalMeterSendsOneAlertMailWithStatusAndLogfile()
        Station.Reset()
        Dim f As Form1 = MainForm
        ' Moving the start a minute back puts the program past the start delay, within which no
        ' alarm is raised.
        cThisApp.AppStarted = Now.AddMinutes(-1)
        SetCard(0, "10000000", "10000", 255, 51)
        ' Mails are counted only from this point on, so mails sent by earlier tests are left out.
        Dim lngFrom As Long = SmtpLength()

        Tick(f.tmrBoard)
        Assert.True(AlarmStatus.blnVoltageHighAlarm)
        Assert.Equal("Automatic shutdown has been commanded.", AlarmStatus.AutomatedAction)
        Assert.False(SwitchedCircuit(0).IsClosed)
        ' A second tick while the alarm lasts must not send another mail; Assert.Single checks
        ' this.
        Tick(f.tmrBoard)

        Dim mails() As String = MailsSince(lngFrom)
        Assert.Single(mails)
        Dim strMail As String = mails(0)
        Assert.Contains("Subject: [K8055RC] !!! DARES Station alert from TEST-STATION Voltage High Alarm detected. !!!", strMail)
        Assert.Contains("To: operator@localhost", strMail)
        Assert.Contains(Path.GetFileName(cThisApp.strLogfileName), strMail)
        Dim strBody As String = Text.RegularExpressions.Regex.Replace(strMail, "\s+", " ")
        ' Skip(1) drops the status's first line; whitespace is collapsed on both sides, so lines
        ' wrapped in the mail still match.
        For Each strLine As String In get_current_status().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Skip(1)
            Assert.Contains(strLine.Trim(), strBody)
        Next
    End Sub

    <Fact>
    Public Sub MailWithoutServerCountsTheFailureAndKeepsTheError()
        Station.Reset()
        ' No server answers at this address, so the send fails. Finally restores localhost for the
        ' tests that follow.
        Email.SMTP = "127.0.0.2"
        Dim intFailed As Integer = InternetStatus.intSMTPFailed
        Try
            do_sendmail()
        Finally
            Email.SMTP = "localhost"
        End Try
        Assert.Equal(intFailed + 1, InternetStatus.intSMTPFailed)
        Assert.False(String.IsNullOrEmpty(InternetStatus.strSMTPErrorMessage))
        Assert.NotEqual("N/A", InternetStatus.strSMTPErrorMessage)
    End Sub

End Class
