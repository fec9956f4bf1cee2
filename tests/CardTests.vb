''' <summary>
''' Card tests drive Form1's buttons and tmrBoard ticks against the state file, in which each card's
''' line starts with its number and its eight output bits. They cover connecting both cards, switch
''' presses, the battery path, meter readings and the fire shutdown. Each test starts from
''' Station.Reset().
''' </summary>
Public Class CardTests

    <Fact>
    Public Sub ConnectFailsWhenOneCardIsMissingAndSucceedsWithBoth()
        Station.Reset()
        Dim f As Form1 = MainForm
        ' Button1 disconnects first, so the label shows the disconnected text and the connected
        ' flag is off.
        f.Button1.PerformClick()
        Assert.Equal("K8055(s) disconnected.", f.ToolStripStatusLabel1.Text)
        Assert.False(AppEnvironment.blnConnected)

        ' With only card 0's line in the file, card 1 fails to connect and the board timer must
        ' stay off.
        File.WriteAllText(StateFile, "0 00000000 10000 128 51 0 0" & vbLf)
        f.Button2.PerformClick()
        Assert.Equal("K8055(s) Connect failed!,  (Card 0=OK Card 1=FAIL )", f.ToolStripStatusLabel1.Text)
        Assert.False(f.tmrBoard.Enabled)
        Assert.False(AppEnvironment.blnConnected)

        File.WriteAllText(StateFile, Cards)
        ' SwitchedCircuit is zero-based: index 3 is the switch that btnSwitch4 drives.
        SwitchedCircuit(3).IsClosed = True
        f.Button2.PerformClick()
        Assert.Equal("K8055(s) Connected!,  (Card 0=OK Card 1=OK )", f.ToolStripStatusLabel1.Text)
        Assert.True(f.tmrBoard.Enabled)
        ' Outputs 1 and 3 of card 0 follow the closed mains and TRX switches.
        Assert.StartsWith("0 10100000 ", State().First(Function(l) l.StartsWith("0 ")))
        ' The card asked for is opened, not the one last stored.
        Assert.False(myK8055.Connect(2))
        ' The message has two spaces after "Card", exactly as the text holds it.
        Assert.Equal("Card  2 not found", myK8055.ErrorMesage)
    End Sub

    <Fact>
    Public Sub ConnectPulsesTheDossOutputOfAClosedDossSwitchOnly()
        Station.Reset()
        Dim pulsed As New HashSet(Of Integer)
        ' While Connect runs, the watcher polls card 0's outputs 6 and 7 every 10 ms, because any
        ' pulse is over by the time PerformClick returns.
        Dim blnWatching As Boolean = True
        ' Winlink TRX closed with DOSS output 6, Transponder open with DOSS output 7.
        With SwitchedCircuit(3) : .IsClosed = True : .DOSS = True : .DigOutChannelDOSS = 6 : End With
        With SwitchedCircuit(4) : .DOSS = True : .DigOutChannelDOSS = 7 : End With
        Dim watcher As New Threading.Thread(Sub()
                                                While blnWatching
                                                    Dim strOut As String = State().First(Function(l) l.StartsWith("0 ")).Substring(2, 8)
                                                    For intOut As Integer = 6 To 7
                                                        ' Output n is character n-1 of the bit string: in
                                                        ' "00000100", output 6 is on.
                                                        If strOut(intOut - 1) = "1"c Then pulsed.Add(intOut)
                                                    Next
                                                    Threading.Thread.Sleep(10)
                                                End While
                                            End Sub)
        watcher.Start()
        Try
            MainForm.Button2.PerformClick()
        Finally
            ' This runs in Finally, so the thread ends and the DOSS flags are cleared even if the
            ' click throws.
            blnWatching = False
            watcher.Join()
            SwitchedCircuit(3).DOSS = False
            SwitchedCircuit(4).DOSS = False
        End Try
        ' Only 6 is expected: switch 5, with DOSS output 7, is open and must not be pulsed.
        Assert.Equal({6}, pulsed.ToArray())
        Assert.StartsWith("0 10100000 ", State().First(Function(l) l.StartsWith("0 ")))
    End Sub

    <Fact>
    Public Sub SwitchButtonClosesTheSwitchLogsThePressAndRedrawsTheDiagram()
        Station.Reset()
        Dim f As Form1 = MainForm
        f.btnSwitch4.PerformClick()

        Assert.True(SwitchedCircuit(3).IsClosed)
        Assert.StartsWith("0 10100000 ", State().First(Function(l) l.StartsWith("0 ")))
        ' The log name joins the folder, the K8055RC_logfile prefix and today's date as yyyyMMdd.
        Assert.Equal(Path.Combine(cThisApp.strLogfileFolder, "K8055RC_logfile_" & Format(Now, "yyyyMMdd") & ".log"), cThisApp.strLogfileName)
        Assert.Contains(" I USER : switch Winlink TRX pressed to close", LogText())
        ' The closed blade shows, the open one is gone.
        Assert.True(f.ls4_contact1.Visible)
        Assert.False(f.ls4_contact2.Visible)
        ' The hidden open blade leaves black at its middle.
        Assert.Equal(Color.Black.ToArgb(), Painted(Middle(f.ls4_contact2)).ToArgb())
        Assert.Equal(PushButtonOpen, f.btnSwitch4.Text)

        ' No feedback on input 3: the next board tick shows it unconfirmed; with it, confirmed.
        Tick(f.tmrBoard)
        Assert.Equal(Col_Switch_Closed_Unconfirmed.ToArgb(), Painted(Middle(f.ls4_contact1)).ToArgb())
        ' Input 3 is the third character of "10100", the closed switch's feedback.
        SetCard(0, "10100000", "10100", 128, 51)
        Tick(f.tmrBoard)
        Assert.Equal(Col_Switch_Closed_Confirmed.ToArgb(), Painted(Middle(f.ls4_contact1)).ToArgb())
    End Sub

    <Fact>
    Public Sub SwitchButtonsDoNothingWhileDisconnected()
        Station.Reset()
        Dim f As Form1 = MainForm
        f.Button1.PerformClick()
        ' The log's length before and after the press shows that no entry was written.
        Dim intLength As Integer = LogText().Length
        f.btnSwitch5.PerformClick()
        Assert.False(SwitchedCircuit(4).IsClosed)
        Assert.Equal(intLength, LogText().Length)
    End Sub

    <Fact>
    Public Sub BatteryButtonGoesThroughChargingControlUnlessAnAlarmIsPresent()
        Station.Reset()
        Dim f As Form1 = MainForm
        ' The charger is not powered: charging control keeps the battery switch closed.
        SwitchedCircuit(1).IsClosed = True
        f.btnSwitch2.PerformClick()
        Assert.True(SwitchedCircuit(1).IsClosed)

        ' With an alarm present the button switches it directly.
        AlarmStatus.blnAlarmPresent = True
        f.btnSwitch2.PerformClick()
        Assert.False(SwitchedCircuit(1).IsClosed)
    End Sub

    <Fact>
    Public Sub BoardTickShowsTheAnalogInputsAsMeterValues()
        Station.Reset()
        Dim f As Form1 = MainForm
        ' Analog value 204 must read as 20.0 to three decimals, a high-fatal level with the rising
        ' trend "^^^".
        SetCard(0, "10000000", "10000", 204, 51)
        Tick(f.tmrBoard)
        Assert.Equal(20.0, MeterCircuit(0).MeterValue, 3)
        Assert.Equal(MeterAlarms.HighFatal, CType(MeterCircuit(0).MeterAlarm, MeterAlarms))
        Assert.Equal("20.0", f.lblVoltageValue.Text)
        Assert.Equal("^^^", MeterCircuit(0).TrendVector)
        ' Within the start delay no alarm is raised.
        Assert.False(AlarmStatus.blnAlarmPresent)
    End Sub

    <Fact>
    Public Sub FireInputRaisesTheFireAlarmAndShutsDownAfterTheStartDelay()
        Station.Reset()
        Dim f As Form1 = MainForm
        DigiInputs(0).blnPressed = False
        ' Web logging is off and mail goes to an address with no server, so the alarm's reports
        ' reach no service.
        InternetStatus.blnAllowed = False
        Email.SMTP = "127.0.0.2"
        cThisApp.AppStarted = Now.AddMinutes(-1)
        SwitchedCircuit(3).IsClosed = True
        ' Compared with the normal "10000", the inputs add input 5, which the tick reads as fire.
        SetCard(0, "10010000", "10001", 128, 51)
        Try
            Tick(f.tmrBoard)
            Assert.True(AlarmStatus.blnFireAlarm)
            Assert.Equal("Fire Alarm detected.", f.lblAlarmDescription.Text)
            Assert.Equal("!! Fire !!", f.lblFireAlarm.Text)
            Assert.False(SwitchedCircuit(0).IsClosed)
            Assert.False(SwitchedCircuit(3).IsClosed)
            Assert.False(f.btnSwitch4.Enabled)
            ' After the shutdown every output of card 0 is off, mains and TRX included.
            Assert.StartsWith("0 00000000 ", State().First(Function(l) l.StartsWith("0 ")))
        Finally
            ' Cleared again and mail restored to localhost whatever the outcome, for the tests
            ' that follow.
            DigiInputs(0).blnPressed = False
            Email.SMTP = "localhost"
        End Try
    End Sub

End Class
