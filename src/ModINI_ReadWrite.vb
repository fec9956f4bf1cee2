''' <summary>
''' Loads and saves the program's settings in the INI file at cThisApp.strIniFilePath through
''' IniFile, and every read falls back to a default when the key is absent. Ini_Read_part1 covers
''' window position, card IDs, mail, station, web-logger and charging-schedule values.
''' Ini_Read_part2 covers five switched circuits, two meters and the digital inputs. Ini_Write
''' stores the same sections under the same key names the readers use, except for the derived meter
''' values, which are recomputed on every read. setFormPos places the main form from the saved
''' coordinates and otherwise centres it on the primary screen.
''' </summary>
Module ModINI_ReadWrite

    Public Sub Ini_Read_part1()

        Dim myIniFile As New IniFile(cThisApp.strIniFilePath)
        Dim section As String

        section = "Main"
        Dim intTop, intLeft As Integer
        ' A default of -1 marks a missing position, which setFormPos treats as out of range and
        ' replaces with a centred one.
        intTop = myIniFile.GetInteger(section, "Top", -1)
        intLeft = myIniFile.GetInteger(section, "Left", -1)
        setFormPos(Form1, intTop, intLeft)

        AppEnvironment.K8055_CardIDs = myIniFile.GetString(section, "K8055_CardIDs", "0;1")
        cThisApp.blnLite = myIniFile.GetBoolean(section, "Lite", False)

        section = "Email"
        Email.AddressFrom = myIniFile.GetString(section, "From", "john.doe@domain.com")
        Email.SMTP = myIniFile.GetString(section, "SMTP", "smtp.yourdomain.com")
        Email.Username = myIniFile.GetString(section, "Username", "your-username")
        ' Ini_Write saves the password through EnCrypt with the same key argument. The value read
        ' here is reversed with DeCrypt unless it matches the literal tested below.
        Email.Password = myIniFile.GetString(section, "Password", "your-password")
        If Email.Password <> "your_email_password" Then
            Email.Password = DeCrypt(Email.Password, "ENCRYPTION_KEY_PLACEHOLDER")
        End If
        Email.AddressTo = myIniFile.GetString(section, "To", "john.doe@domain.com")
        Email.AddressCc = myIniFile.GetString(section, "Cc", "john.doe@domain.com")
        Email.SubjectPrefix = myIniFile.GetString(section, "SubjectPrefix", "//WL2K R/ ")
        ' These intervals are in minutes, as the key names say, and are stored on Scheduler for
        ' its timing.
        Scheduler.SendMailEvery = myIniFile.GetInteger(section, "SendEveryMinutes", 360)

        section = "StationInfo"  'Read into weblogging program
        StationInfo.Callsign = myIniFile.GetString(section, "Callsign", "NOCALL")
        StationInfo.StationCode = myIniFile.GetString(section, "StationCode", "not defined")
        StationInfo.ContactInfo = myIniFile.GetString(section, "ContactInfo", "John Doe phone +123 456 7890")
        StationInfo.MH_Locator = myIniFile.GetString(section, "Maidenhead_locator", "JO21AX")
        StationInfo.StreetAddress = myIniFile.GetString(section, "Street Address", "Zenderstraat 73, Ham-city")
        StationInfo.PHG = myIniFile.GetString(section, "PHG", "P=10 Watt, H=10 meter, G=6 dB")
        StationInfo.Frequency = myIniFile.GetString(section, "Frequency", "not defined")
        StationInfo.IsRMSRelay = myIniFile.GetBoolean(section, "IsRMSRelay", False)

        section = "WebLogger"
        AppEnvironment.strHostWebLogger = myIniFile.GetString(section, "HostWebLogger", "127.0.0.1")
        AppEnvironment.strWebLoggerPath = myIniFile.GetString(section, "PathWebLogger", "logger")
        Scheduler.WebLoggerEvery = myIniFile.GetInteger(section, "LogEveryMinutes", 15)

        section = "ChargingSchedule"
        ' These fields feed CheckCharging. Hours and minutes combine into minutes since midnight,
        ' and durations are in minutes, so the defaults give battery 1 from 11:00 to 12:00 and
        ' battery 2 from 15:00 to 17:00.
        With Charging
            .startHourBatt1 = myIniFile.GetInteger(section, "StartHourBattery1", 11)
            .startMinuteBatt1 = myIniFile.GetInteger(section, "StartMinuteBattery1", 0)
            .DurationBatt1 = myIniFile.GetInteger(section, "DurationBattery1", 60)
            .startHourBatt2 = myIniFile.GetInteger(section, "StartHourBattery2", 15)
            .startMinuteBatt2 = myIniFile.GetInteger(section, "StartMinuteBattery2", 0)
            .DurationBatt2 = myIniFile.GetInteger(section, "DurationBattery2", 120)
        End With
    End Sub

    Public Sub Ini_Read_part2()

        Dim myIniFile As New IniFile(cThisApp.strIniFilePath)
        Dim section As String, prefix As String

        section = "Switches"
        ' The fixed bound of 0 To 4 reads exactly five circuits, matching the loop in Ini_Write.
        ' The default output and input channel is i + 1, so circuit 0 uses channel 1 and circuit 4
        ' uses channel 5.
        For i As Integer = 0 To 4
            prefix = "Switch_" & i & "_"
            With SwitchedCircuit(i)
                .Label = myIniFile.GetString(section, prefix & "Label", prefix & "label")
                .DigOutChannel = myIniFile.GetInteger(section, prefix & "DigitalOUT", i + 1)
                .DigInChannel = myIniFile.GetInteger(section, prefix & "DigitalIN", i + 1)
                .IsClosed = myIniFile.GetBoolean(section, prefix & "IsClosed", False)
                .DOSS = myIniFile.GetBoolean(section, prefix & "DOSS", False)
                .DigOutChannelDOSS = myIniFile.GetInteger(section, prefix & "DigitalOUTDOSS", i + 1)
            End With
        Next

        section = "Meters"
        ' Two meters are read, and Ini_Write uses the same bounds. The analog channel is stored
        ' under the key "DigitalIN", and both sides use that key.
        For i As Integer = 0 To 1
            prefix = "Meter_" & i & "_"
            With MeterCircuit(i)
                .Label = myIniFile.GetString(section, prefix & "Label", prefix & "label")
                .intAnalogIn = myIniFile.GetInteger(section, prefix & "DigitalIN", i + 1)
                .MeterUnits = myIniFile.GetString(section, prefix & "Units", "X")
                .ScaleRangeStart = myIniFile.GetInteger(section, prefix & "scalerangestart", 0)
                .ScaleRangeEnd = myIniFile.GetInteger(section, prefix & "scalerangeend", 100)
                .minLowFatalValue = myIniFile.GetInteger(section, prefix & "minlowfatal", 0)
                .maxLowFatalValue = myIniFile.GetInteger(section, prefix & "maxlowfatal", 0)
                .minLowWarningValue = myIniFile.GetInteger(section, prefix & "minlowwarning", 0)
                .maxLowWarningValue = myIniFile.GetInteger(section, prefix & "maxlowwarning", 0)
                .minOKValue = myIniFile.GetInteger(section, prefix & "minOK", 0)
                .maxOKValue = myIniFile.GetInteger(section, prefix & "maxOK", 70)
                .minHighWarningValue = myIniFile.GetInteger(section, prefix & "minhighwarning", 0)
                .maxHighWarningValue = myIniFile.GetInteger(section, prefix & "maxhighwarning", 0)
                .minHighFatalValue = myIniFile.GetInteger(section, prefix & "minhighfatal", 70)
                .maxHighFatalValue = myIniFile.GetInteger(section, prefix & "maxhighfatal", 100)
                .intDigitalOutWarning = myIniFile.GetInteger(section, prefix & "DigitalOUTwarning", -1)
                .intDigitalOutFatal = myIniFile.GetInteger(section, prefix & "DigitalOUTfatal", -1)
                ' ScaleRange is the absolute span, so the scale can run in either direction. With
                ' the defaults of 0 and 100 the span is 100, and the change steps below become
                ' 0.5, 1.5 and 5.
                .ScaleRange = Math.Abs(.ScaleRangeStart - .ScaleRangeEnd)
                ' These steps are derived on each read and never written to the file. Changing the
                ' scale ends in the INI therefore rescales them at the next load.
                .Meter_Small_Change = 0.005 * .ScaleRange
                .Meter_Medium_Change = 0.015 * .ScaleRange
                .Meter_Large_Change = 0.05 * .ScaleRange
            End With
        Next

        section = "Digital Inputs"
        ' UBound follows the declared size of DigiInputs, so adding inputs there needs no change
        ' here or in Ini_Write. Every missing label defaults to "FireAlarm".
        For i As Integer = 0 To UBound(DigiInputs)

            prefix = "DigitalInput_" & i & "_"
            With DigiInputs(i)
                .Label = myIniFile.GetString(section, prefix & "Label", "FireAlarm")
                .intDigitalIn = myIniFile.GetInteger(section, prefix & "DigitalIN", i + 1)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Only the primary screen's bounds are used. A saved value is kept only if it is non-negative
    ''' and lies strictly before the point where the form would extend past the right or bottom
    ''' edge.
    ''' </summary>
    Public Sub setFormPos(ByVal ctlForm As Control, ByVal intTop As Integer, ByVal intLeft As Integer)
        'intTop=_Top value from ini
        'intLeft=_Left value from Ini
        Dim intStartX As Integer, intStartY As Integer
        Dim intMaxX As Integer, intMaxY As Integer
        Dim intBottom As Integer, intRight As Integer

        intMaxY = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        intMaxX = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        intRight = intMaxX - ctlForm.Width
        intBottom = intMaxY - ctlForm.Height
        ' Integer division centres the form. For example, on a 1920x1080 screen an 800x600 form
        ' gets intRight 1120, intBottom 480 and a centre of (560, 240), so a saved Top of 500 is
        ' replaced by 240.
        intStartY = (intMaxY - ctlForm.Height) \ 2
        intStartX = (intMaxX - ctlForm.Width) \ 2
        If intTop < 0 Or intTop >= intBottom Then
            ctlForm.Top = intStartY
        Else
            ctlForm.Top = intTop
        End If

        If intLeft < 0 Or intLeft >= intRight Then
            ctlForm.Left = intStartX
        Else
            ctlForm.Left = intLeft
        End If
    End Sub

    Public Sub Ini_Write()
        Dim myIniFile As New IniFile(cThisApp.strIniFilePath)
        Dim section As String, prefix As String

        section = "Main"
        ' The position is skipped while minimised, so the coordinates of a minimised window do not
        ' overwrite the last normal position kept in the file.
        If Form1.WindowState <> FormWindowState.Minimized Then
            myIniFile.WriteInteger(section, "Top", Form1.Top)
            myIniFile.WriteInteger(section, "Left", Form1.Left)
        End If
        myIniFile.WriteString(section, "K8055_CardIDs", AppEnvironment.K8055_CardIDs)
        myIniFile.WriteBoolean(section, "Lite", cThisApp.blnLite)
        section = "Email"
        myIniFile.WriteString(section, "From", Email.AddressFrom)
        myIniFile.WriteString(section, "SMTP", Email.SMTP)
        myIniFile.WriteString(section, "Username", Email.Username)
        ' The password is encrypted on every save, which is what the DeCrypt call in
        ' Ini_Read_part1 expects when it loads the value.
        myIniFile.WriteString(section, "Password", EnCrypt(Email.Password, "ENCRYPTION_KEY_PLACEHOLDER"))
        myIniFile.WriteString(section, "To", Email.AddressTo)
        myIniFile.WriteString(section, "Cc", Email.AddressCc)
        myIniFile.WriteString(section, "SubjectPrefix", Email.SubjectPrefix)
        myIniFile.WriteInteger(section, "SendEveryMinutes", Scheduler.SendMailEvery)

        section = "StationInfo"  'Read into weblogging program
        myIniFile.WriteString(section, "Callsign", StationInfo.Callsign)
        myIniFile.WriteString(section, "StationCode", StationInfo.StationCode)
        myIniFile.WriteString(section, "ContactInfo", StationInfo.ContactInfo)
        myIniFile.WriteString(section, "Maidenhead_locator", StationInfo.MH_Locator)
        myIniFile.WriteString(section, "Street Address", StationInfo.StreetAddress)
        myIniFile.WriteString(section, "PHG", StationInfo.PHG)
        myIniFile.WriteString(section, "Frequency", StationInfo.Frequency)
        myIniFile.WriteBoolean(section, "IsRMSRelay", StationInfo.IsRMSRelay)

        section = "WebLogger"
        myIniFile.WriteString(section, "HostWebLogger", AppEnvironment.strHostWebLogger)
        myIniFile.WriteString(section, "PathWebLogger", AppEnvironment.strWebLoggerPath)
        myIniFile.WriteInteger(section, "LogEveryMinutes", Scheduler.WebLoggerEvery)

        section = "Switches"
        ' The bounds and key prefixes here must stay in step with Ini_Read_part2, or saved
        ' circuits will not be found on the next read.
        For i As Integer = 0 To 4
            prefix = "Switch_" & i & "_"
            With SwitchedCircuit(i)
                myIniFile.WriteString(section, prefix & "Label", .Label)
                myIniFile.WriteInteger(section, prefix & "DigitalOUT", .DigOutChannel)
                myIniFile.WriteInteger(section, prefix & "DigitalIN", .DigInChannel)
                myIniFile.WriteBoolean(section, prefix & "IsClosed", .IsClosed)
                myIniFile.WriteBoolean(section, prefix & "DOSS", .DOSS)
                myIniFile.WriteInteger(section, prefix & "DigitalOUTDOSS", .DigOutChannelDOSS)
            End With
        Next

        section = "Meters"
        For i As Integer = 0 To 1
            prefix = "Meter_" & i & "_"
            With MeterCircuit(i)
                myIniFile.WriteString(section, prefix & "Label", .Label)
                myIniFile.WriteInteger(section, prefix & "DigitalIN", .intAnalogIn)
                myIniFile.WriteString(section, prefix & "Units", .MeterUnits)
                ' CInt turns each meter threshold into an Integer before saving, so any fractional
                ' value is rounded.
                myIniFile.WriteInteger(section, prefix & "scalerangestart", CInt(.ScaleRangeStart))
                myIniFile.WriteInteger(section, prefix & "scalerangeend", CInt(.ScaleRangeEnd))
                myIniFile.WriteInteger(section, prefix & "minlowfatal", CInt(.minLowFatalValue))
                myIniFile.WriteInteger(section, prefix & "maxlowfatal", CInt(.maxLowFatalValue))
                myIniFile.WriteInteger(section, prefix & "minlowwarning", CInt(.minLowWarningValue))
                myIniFile.WriteInteger(section, prefix & "maxlowwarning", CInt(.maxLowWarningValue))
                myIniFile.WriteInteger(section, prefix & "minOK", CInt(.minOKValue))
                myIniFile.WriteInteger(section, prefix & "maxOK", CInt(.maxOKValue))
                myIniFile.WriteInteger(section, prefix & "minhighwarning", CInt(.minHighWarningValue))
                myIniFile.WriteInteger(section, prefix & "maxhighwarning", CInt(.maxHighWarningValue))
                myIniFile.WriteInteger(section, prefix & "minhighfatal", CInt(.minHighFatalValue))
                myIniFile.WriteInteger(section, prefix & "maxhighfatal", CInt(.maxHighFatalValue))
                myIniFile.WriteInteger(section, prefix & "DigitalOUTwarning", .intDigitalOutWarning)
                myIniFile.WriteInteger(section, prefix & "DigitalOUTfatal", .intDigitalOutFatal)
            End With
        Next

        section = "Digital Inputs"
        ' This uses the same UBound loop and keys as the reader, so each input's label and channel
        ' round-trip by index.
        For i As Integer = 0 To UBound(DigiInputs)

            prefix = "DigitalInput_" & i & "_"
            With DigiInputs(i)
                myIniFile.WriteString(section, prefix & "Label", .Label)
                myIniFile.WriteInteger(section, prefix & "DigitalIN", .intDigitalIn)
            End With
        Next

        ' The schedule is saved from the same Charging fields Ini_Read_part1 fills. The runtime
        ' flags reset by Define_Charging are not stored.
        section = "ChargingSchedule"
        With Charging
            myIniFile.WriteInteger(section, "StartHourBattery1", .startHourBatt1)
            myIniFile.WriteInteger(section, "StartMinuteBattery1", .startMinuteBatt1)
            myIniFile.WriteInteger(section, "DurationBattery1", .DurationBatt1)
            myIniFile.WriteInteger(section, "StartHourBattery2", .startHourBatt2)
            myIniFile.WriteInteger(section, "StartMinuteBattery2", .startMinuteBatt2)
            myIniFile.WriteInteger(section, "DurationBattery2", .DurationBatt2)

        End With

    End Sub

End Module
