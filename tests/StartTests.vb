''' <summary>
''' After Station.Reset, these checks confirm the start the main form performed: its title and
''' station name, both cards connected, the board timer running, and the voltage labels. They also
''' check card output following the mains switch, registration with the local web logger, the
''' station page and the start line in the log.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartReadsIniConnectsCardsDrawsAndRegisters()
        Station.Reset()
        Dim f As Form1 = MainForm

        Assert.Equal("K8055RC V1.0.0.0", f.Text)
        Assert.Equal("TEST-STATION", f.GroupBox1.Text)
        Assert.Equal("K8055(s) Connected!,  (Card 0=OK Card 1=OK )", f.ToolStripStatusLabel1.Text)
        Assert.True(f.tmrBoard.Enabled)
        Assert.Equal("Voltage", f.lblVoltage.Text)
        Assert.Equal("V.", f.lblVoltageUnits.Text)
        ' The INI closes the mains switch; the card's output 1 follows it.
        Assert.True(f.ls1_contact1.Visible)
        ' In card 0's line of the state file, the output field comes after the card number.
        Assert.StartsWith("0 10000000 ", State().First(Function(l) l.StartsWith("0 ")))

        Assert.Equal("registered TEST-STATION", InternetStatus.strRegisterStatus)
        Dim strPage As String = WebPage()
        Assert.Contains("Station street 1, Test town", strPage)
        Assert.Contains(" started.", LogText())
    End Sub

End Class
