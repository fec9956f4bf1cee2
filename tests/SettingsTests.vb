''' <summary>
''' These tests check the INI round trip: values are written by Ini_Write or by the email settings
''' form, cleared or changed in memory, then read back with Ini_Read_part1 and Ini_Read_part2. Every
''' test ends with Restore in Finally, so later tests start from the shipped INI and its values.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' Back to the shipped INI and the values it gives.
    ''' </summary>
    Private Sub Restore()
        ' The True argument overwrites the INI changed by the test.
        File.Copy(Path.Combine(RepoFolder, "stubs", "K8055RC.ini"), IniPath, True)
        Ini_Read_part1()
        Ini_Read_part2()
    End Sub

    <Fact>
    Public Sub SettingsWrittenAtExitAreReadBackAtTheNextStart()
        Station.Reset()
        Try
            SwitchedCircuit(2).Label = "Main Batt 2"
            SwitchedCircuit(2).DigOutChannel = 12
            cThisApp.blnLite = True
            Charging.startHourBatt2 = 21
            Charging.DurationBatt2 = 45
            Email.Password = "s3cret pw"
            Ini_Write()
            Dim strIni As String = File.ReadAllText(cThisApp.strIniFilePath)
            ' A written INI begins with its header comment line.
            Assert.StartsWith("; Settings for a run", strIni)
            ' The password is written in a form other than plain text, yet reading it back below
            ' gives the original.
            Assert.DoesNotContain("s3cret", strIni)
            Assert.Contains("[Digital Inputs]", strIni)

            ' Clearing every changed value first means a passing read-back can only have come from
            ' the file.
            SwitchedCircuit(2).Label = ""
            SwitchedCircuit(2).DigOutChannel = 0
            cThisApp.blnLite = False
            Charging.startHourBatt2 = 0
            Charging.DurationBatt2 = 0
            Email.Password = ""
            Ini_Read_part1()
            Ini_Read_part2()
            Assert.Equal("Main Batt 2", SwitchedCircuit(2).Label)
            Assert.Equal(12, SwitchedCircuit(2).DigOutChannel)
            Assert.True(cThisApp.blnLite)
            Assert.Equal(21, Charging.startHourBatt2)
            Assert.Equal(45, Charging.DurationBatt2)
            Assert.Equal("s3cret pw", Email.Password)
        Finally
            Restore()
        End Try
    End Sub

    <Fact>
    Public Sub HandWrittenIniGivesItsValuesAndTheDefaultsForTheRest()
        Station.Reset()
        Try
            ' Section and key names are written here in a different case from the shipped file,
            ' and one section has only one key. Reading must still find these values and fall back
            ' to defaults for all the rest.
            File.WriteAllLines(cThisApp.strIniFilePath, {"[main]", "k8055_cardids = 0", "[Email]", "Password=typed plain",
                                                        "SendEveryMinutes=often", "[StationInfo]", "Street Address=Dijk 5, Urk"})
            Ini_Read_part1()
            Ini_Read_part2()
            ' This shows that section and key names are matched regardless of case.
            Assert.Equal("0", AppEnvironment.K8055_CardIDs)
            Assert.Equal("typed plain", Email.Password)
            ' "often" is not a number, so the default of 360 minutes is used.
            Assert.Equal(360, Scheduler.SendMailEvery)
            ' The comma inside the value does not split it.
            Assert.Equal("Dijk 5, Urk", StationInfo.StreetAddress)
            Assert.Equal("NOCALL", StationInfo.Callsign)
            Assert.Equal(11, Charging.startHourBatt1)
            Assert.Equal("Switch_0_label", SwitchedCircuit(0).Label)
            Assert.Equal(5, SwitchedCircuit(4).DigInChannel)
            Assert.False(cThisApp.blnLite)
        Finally
            Restore()
        End Try
    End Sub

    <Fact>
    Public Sub EmailSettingsSaveStoresAndWritesAndCancelLeavesThem()
        Station.Reset()
        Try
            MainForm.EmailSettingsToolStripMenuItem.PerformClick()
            Dim frm As frmEmailSettings = K8055_RC.My.MyProject.Forms.frmEmailSettings
            Assert.Equal("K8055RC V1.0.0.0, Email settings", frm.Text)
            Assert.Equal("localhost", frm.txtSMTP.Text)
            ' The dialog opens with the values read from the shipped INI.
            Assert.Equal("5", frm.txtSendMailEvery.Text)
            Assert.Equal("your_email_password", frm.txtPassword.Text)
            frm.txtSMTP.Text = "mail.example.org"
            frm.txtSendMailEvery.Text = "30"
            ' Save stores the values, writes the INI and hides the dialog.
            frm.btnSave.PerformClick()
            Assert.False(frm.Visible)
            Assert.Equal("mail.example.org", Email.SMTP)
            Assert.Equal(30, Scheduler.SendMailEvery)
            Assert.Contains("SMTP=mail.example.org", File.ReadAllText(cThisApp.strIniFilePath))

            MainForm.EmailSettingsToolStripMenuItem.PerformClick()
            frm = K8055_RC.My.MyProject.Forms.frmEmailSettings
            frm.txtSMTP.Text = "other.example.org"
            frm.txtSendMailEvery.Text = "99"
            ' Cancel leaves the stored values as Save left them.
            frm.btnCancel.PerformClick()
            Assert.Equal("mail.example.org", Email.SMTP)
            Assert.Equal(30, Scheduler.SendMailEvery)
        Finally
            Restore()
        End Try
    End Sub

End Class
