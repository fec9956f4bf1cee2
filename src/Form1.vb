' Main window that turns button presses, menu choices and timer ticks into calls on module-level
' routines that switch circuits, read the board, raise alarms, log events and talk to a web
' logger. Switch buttons act only while AppEnvironment.blnConnected is set. Each one disables
' itself while it works and logs its direction from the circuit's IsClosed state before switching.
' Three timers drive the work: the board timer polls inputs and draws meters and switches, the
' one-second timer shows uptime and applies remote ON/OFF commands, and the minute timer runs the
' countdown schedules. WndProc records a session-end query so the Closing handler can log it, and
' closing, disposing and File Exit all route to exit_app.
Imports System.ComponentModel

Public Class Form1

    ''' <summary>
    ''' Windows message id for a query to end the session, which is sent on logoff, shutdown or
    ''' reboot.
    ''' </summary>
    Private Shared WM_QUERYENDSESSION As Integer = &H11
    ''' <summary>
    ''' Shared flag that WndProc sets and Form1_Closing reads and clears; it separates a session end
    ''' from an ordinary close in the log.
    ''' </summary>
    Private Shared systemShutdown As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' tmrEveryMinute_Tick has no Handles clause, so it is attached here; without this line the
        ' minute schedule never runs.
        AddHandler tmrEveryMinute.Tick, AddressOf tmrEveryMinute_Tick
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Only the flag is set here; the message still goes on to the base handler below, so
        ' Windows gets its normal reply.
        If m.Msg = WM_QUERYENDSESSION Then
            systemShutdown = True
        End If

        ' Messages reach the base WndProc only once the window handle exists.
        If Me.IsHandleCreated Then
            MyBase.WndProc(m)
        End If

    End Sub 'WndProc

    ''' <summary>
    ''' Both Disposed and FormClosing call exit_app, so it can be reached more than once in one
    ''' shutdown, each time with a different reason string.
    ''' </summary>
    Private Sub Form1_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        exit_app("form disposed")
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        exit_app("form closing")
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        init_app()
    End Sub

    ''' <summary>
    ''' Each switch button follows the same pattern: it checks for a connection, disables itself,
    ''' logs, switches through its circuit index and enables itself again.
    ''' </summary>
    Private Sub btnSwitch1_Click(sender As Object, e As EventArgs) Handles btnSwitch1.Click
        If AppEnvironment.blnConnected Then
            btnSwitch1.Enabled = False
            With SwitchedCircuit(0)
                ' The log text comes from the state before switching, so a circuit that is closed
                ' now is logged as being opened.
                If .IsClosed Then
                    ModLogging.Log("switch " & .Label & " pressed to open", "USER", "I")
                Else
                    ModLogging.Log("switch " & .Label & " pressed to close", "USER", "I")
                End If
            End With
            DoSwitch(0)
            btnSwitch1.Enabled = True
        End If
    End Sub

    Private Sub btnSwitch2_Click(sender As Object, e As EventArgs) Handles btnSwitch2.Click
        If AppEnvironment.blnConnected Then
            btnSwitch2.Enabled = False
            With SwitchedCircuit(1)
                If .IsClosed Then
                    ModLogging.Log("switch " & .Label & " pressed to open", "USER", "I")
                Else
                    ModLogging.Log("switch " & .Label & " pressed to close", "USER", "I")
                End If
            End With
            ' Circuit 1 uses DoSwitch only while an alarm is present; otherwise it goes through
            ' ModCharging.Control with its current closed state and False.
            If AlarmStatus.blnAlarmPresent Then
                DoSwitch(1)
            Else
                ModCharging.Control(1, SwitchedCircuit(1).IsClosed, False)
            End If
            btnSwitch2.Enabled = True
        End If
    End Sub

    Private Sub btnSwitch3_Click(sender As Object, e As EventArgs) Handles btnSwitch3.Click
        If AppEnvironment.blnConnected Then
            btnSwitch3.Enabled = False
            With SwitchedCircuit(2)
                If .IsClosed Then
                    ModLogging.Log("switch " & .Label & " pressed to open", "USER", "I")
                Else
                    ModLogging.Log("switch " & .Label & " pressed to close", "USER", "I")
                End If
            End With
            ' Circuit 2 always goes through ModCharging.Control rather than DoSwitch.
            ModCharging.Control(2, SwitchedCircuit(2).IsClosed, False)
            btnSwitch3.Enabled = True
        End If
    End Sub

    Private Sub btnSwitch4_Click(sender As Object, e As EventArgs) Handles btnSwitch4.Click
        If AppEnvironment.blnConnected Then
            btnSwitch4.Enabled = False
            With SwitchedCircuit(3)
                If .IsClosed Then
                    ModLogging.Log("switch " & .Label & " pressed to open", "USER", "I")
                Else
                    ModLogging.Log("switch " & .Label & " pressed to close", "USER", "I")
                End If
            End With
            DoSwitch(3)
            btnSwitch4.Enabled = True
        End If
    End Sub

    Private Sub btnSwitch5_Click(sender As Object, e As EventArgs) Handles btnSwitch5.Click
        If AppEnvironment.blnConnected Then
            btnSwitch5.Enabled = False
            With SwitchedCircuit(4)
                If .IsClosed Then
                    ModLogging.Log("switch " & .Label & " pressed to open", "USER", "I")
                Else
                    ModLogging.Log("switch " & .Label & " pressed to close", "USER", "I")
                End If
            End With
            DoSwitch(4)
            btnSwitch5.Enabled = True
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        My.Forms.AboutBox1.Show()
        modEncryption.Main()
    End Sub

    Private Sub SimulateToolStripMenuItem_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Disconnect_Cards()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Connect_Cards()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        exit_app("menu FileExit")
    End Sub

    Private Sub tmrEverySecond_Tick(sender As Object, e As EventArgs) Handles tmrEverySecond.Tick
        ToolStripStatusLabel4.Text = "Uptime App:" & myPerformance.AppUptimeString & " System:" & myPerformance.SysUptimeString
        With RemoteCommand
            ' Commands act on a change: a new command string is handled once and then stored in
            ' strPreviousCommand. For example, with strCommand "ON,ON" and a previous value of
            ' "OFF,OFF", circuits 3 and 4 are closed if they were open, buttons 4 and 5 are
            ' enabled, and the previous value becomes "ON,ON", so later ticks do nothing. Any
            ' other string is never stored, so it is compared again on every tick without effect.
            If .strCommand <> .strPreviousCommand Then
                If .strCommand = "OFF,OFF" Then
                    ' On an RMS relay whose internet link is down, OFF is ignored, but
                    ' strPreviousCommand is still updated below, so the same OFF is not acted on
                    ' later.
                    If StationInfo.IsRMSRelay And AlarmStatus.blnInternetLinkDown Then
                        ModLogging.Log("TRX(s) switch off by remote ignored: Internet link down and RMS Relay.", "Remote", "I")
                    Else
                        ' The buttons stay disabled after a remote OFF until an ON,ON enables them
                        ' again. IsClosed is changed first, and set_switch runs only for a circuit
                        ' whose state actually differs.
                        btnSwitch4.Enabled = False
                        If SwitchedCircuit(3).IsClosed Then
                            SwitchedCircuit(3).IsClosed = False
                            set_switch(3)
                        End If
                        btnSwitch5.Enabled = False
                        If SwitchedCircuit(4).IsClosed Then
                            SwitchedCircuit(4).IsClosed = False
                            set_switch(4)
                        End If
                        ModLogging.Log("TRX(s) are switched off by remote.", "Remote", "I")
                    End If
                    .strPreviousCommand = .strCommand
                End If
                If .strCommand = "ON,ON" Then
                    btnSwitch4.Enabled = True
                    If Not SwitchedCircuit(3).IsClosed Then
                        SwitchedCircuit(3).IsClosed = True
                        set_switch(3)
                    End If
                    btnSwitch5.Enabled = True
                    If Not SwitchedCircuit(4).IsClosed Then
                        SwitchedCircuit(4).IsClosed = True
                        set_switch(4)
                    End If
                    ModLogging.Log("TRX(s) are switched on by remote.", "Remote", "I")
                    .strPreviousCommand = .strCommand
                End If
            End If
        End With
    End Sub

    Private Sub tmrEmail_Tick(sender As Object, e As EventArgs)
    End Sub

    Private Sub InfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InfoToolStripMenuItem.Click
        Dim msg As String
        With ModLogging.InternetStatus
            msg = "Status text= " & .StatusText & vbCrLf & "Register : " & .strRegisterStatus & vbCrLf & "Log status : " & .strLogStatus & vbCrLf & "Command status : " & .strCommandStatus & vbCrLf
            If cThisApp.webProtocol = "https://" Then
                msg &= "HTTPS"
            Else
                msg &= "HTTP"
            End If
            msg = msg & " Send : " & CStr(.intHTTPSend) & ", Failed : " & CStr(.intHTTPFailed) & vbCrLf & "SMTP Send : " & CStr(.intSMTPSend) & ", Failed : " & CStr(.intSMTPFailed) & ", Error : " & .strSMTPErrorMessage
        End With
        MsgBox(msg, MsgBoxStyle.Information, cThisApp.strTitle)
    End Sub

    Private Sub TestToolStripMenuItem_Click(sender As Object, e As EventArgs)
        My.Forms.Form2.Show()
    End Sub

    Private Sub CheckForUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForUpdateToolStripMenuItem.Click
        check4update(True)
    End Sub

    Private Sub ProbleemoplosingsinformatieToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProbleemoplosingsinformatieToolStripMenuItem.Click
        MsgBox("Operating System = " & GetOSName() & ", Version " & GetOSVersion() & vbCrLf & "Program Path = " & Application.StartupPath & vbCrLf & "App Data Path = " & cThisApp.strAppDataPath & vbCrLf & "Configuration file = " & cThisApp.strIniFilePath, MsgBoxStyle.MsgBoxSetForeground, cThisApp.strTitle & " Probleemoplossingsinformatie")
    End Sub

    Private Sub EmailSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmailSettingsToolStripMenuItem.Click
        My.Forms.frmEmailSettings.Show()
    End Sub

    Private Sub MonitorSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MonitorSettingsToolStripMenuItem.Click
        My.Forms.frmListProfile.Show()
    End Sub

    Private Sub OpenLogfileFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenLogfileFolderToolStripMenuItem.Click
        Try
            ' Opens the folder in Explorer; a failure is shown in a message box rather than
            ' thrown.
            Process.Start("explorer.exe", cThisApp.strLogfileFolder)
        Catch ex As Exception
            MsgBox("Can not open the logfile folder : " & cThisApp.strLogfileFolder & vbCrLf & ex.Message, MsgBoxStyle.Critical, cThisApp.strTitle & " , Error")
        End Try
    End Sub

    Private Sub OpenSettingsFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenSettingsFolderToolStripMenuItem.Click
        Try
            Process.Start("explorer.exe", cThisApp.strSettingsFolder)
        Catch ex As Exception
            MsgBox("Can not open the settings folder : " & cThisApp.strSettingsFolder & vbCrLf & ex.Message, MsgBoxStyle.Critical, cThisApp.strTitle & " , Error")
        End Try
    End Sub

    Private Sub GotoWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GotoWebsiteToolStripMenuItem.Click
        Dim url As String = cThisApp.webProtocol & AppEnvironment.strHostWebLogger & "/" & AppEnvironment.strWebLoggerPath
        Try
            Process.Start(url)
        Catch ex As Exception
            MsgBox("Error starting webbrowser for " & url, MsgBoxStyle.Exclamation, cThisApp.strTitle)
        End Try
    End Sub

    Private Sub OSMonitorInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OSMonitorInfoToolStripMenuItem.Click
        My.Forms.frmOSMonitorStatus.Show()
    End Sub

    Private Sub tmrBoard_Tick(sender As Object, e As EventArgs) Handles tmrBoard.Tick
        CheckAnalogIn()
        CheckDigiInputs()
        DrawMeter()
        CheckSwitch()
        DrawSwitch()
        ' Inputs, meters and switches are handled on every tick. Alarm checks, temperature,
        ' fire-alarm drawing and alarm actions start only when DateDiff reports more than 30
        ' seconds since cThisApp.AppStarted; at exactly 30 they are still skipped.
        If DateDiff(DateInterval.Second, cThisApp.AppStarted, DateTime.Now) > 30 Then
            CheckAlarms()
            CheckTemp()
            DrawFireAlarm()
            PerformAlarmAction()
        End If
        ' CircuitCheck runs on every tick, whether or not the alarm section has started.
        CircuitCheck()
    End Sub

    ''' <summary>
    ''' The minute schedule: OS monitors, fan minutes, charging schedule, the remote command, and
    ''' each TimeTo countdown, which is loaded again from its Every value when it reaches 0.
    ''' </summary>
    Private Sub tmrEveryMinute_Tick(sender As Object, e As EventArgs)
        ' Maps monitor_severity to a log level: 0 gives "I", 1 gives "W" and 2 gives "E"; any
        ' other value would throw IndexOutOfRangeException.
        Dim strSeverity() As String = {"I", "W", "E"}

        ' The minute counter is increased before do_monitor gets it, so the first tick passes 1 if
        ' the counter started at 0.
        Scheduler.Minute += 1
        myPerformance.do_monitor(Scheduler.Minute)
        myPerformance.Tick()
        If myPerformance.monitor_StateChanged Then
            ' Monitors are indexed from 1 to monitor_count, and only those whose state changed are
            ' logged.
            For i As Integer = 1 To myPerformance.monitor_count
                If myPerformance.monitor_statechanged(i) Then
                    ModLogging.Log(myPerformance.monitor_status_text(i), "Monitor", strSeverity(myPerformance.monitor_severity(i)))
                End If
            Next
        End If

        ' Counts the minutes the fan has been on, one for each tick while blnFanIsOn is set.
        If blnFanIsOn Then intFanOnMinutes += 1

        ' The Lite build skips the scheduled charging check.
        If Not cThisApp.blnLite Then ModCharging.ScheduledCheck()

        WebGetCommand()

        With Scheduler
            ' Each countdown falls by one per minute and fires at 0 or below, then reloads from
            ' its Every value. For example, with SendMailEvery 15 and TimeToSendMail 1, the
            ' counter reaches 0, reloads to 15 and mail is sent, so the next send is 15 ticks
            ' later.
            .TimeToSendMail -= 1
            If .TimeToSendMail <= 0 Then
                .TimeToSendMail = .SendMailEvery
                do_sendmail()
            End If
            .TimeToWebLogger -= 1
            If .TimeToWebLogger <= 0 Then
                .TimeToWebLogger = .WebLoggerEvery
                ' Lite logs only switches 3 and 4; the full build logs switches 0 to 4, then
                ' meters 0 and 1.
                For i As Integer = If(cThisApp.blnLite, 3, 0) To 4
                    ModLogging.Log(get_switch_settings(i), "Switch", get_switch_severity(i))
                Next
                For i As Integer = 0 To 1
                    ModLogging.Log(get_meter_values(i), "Meter", get_meter_severity(i))
                Next
            End If
            .TimeToSendInfo -= 1
            If .TimeToSendInfo <= 0 Then
                .TimeToSendInfo = .SendInfoEvery
                WebSendInfo()
            End If
            ' CheckForUpdate is itself the countdown; the automatic check passes False, while the
            ' menu item passes True.
            .CheckForUpdate -= 1
            If .CheckForUpdate <= 0 Then
                .CheckForUpdate = .CheckForUpdateEvery
                check4update(False)
            End If
        End With
    End Sub

    Private Sub TimezoneInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TimezoneInfoToolStripMenuItem.Click
        MsgBox("Name " & Name_Timezone() & vbCrLf & "DST " & CStr(Is_DST()) & vbCrLf & "UTC offset(seconds): " & CStr(UTC_Offset_seconds()), MsgBoxStyle.Information, "Timezone information")
    End Sub

    Private Sub Form1_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' The flag is cleared once it has been logged, so the message is written once for each
        ' session-end query.
        If systemShutdown Then
            systemShutdown = False
            ModLogging.Log("System shutdown, reboot or logoff detected", "Program", "I")
        End If
    End Sub

End Class
