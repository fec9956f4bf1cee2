' Runs a station control panel: it drives relay outputs and reads digital and analog inputs
' through myK8055, sorts two meter readings into alarm bands, and draws the power circuit on
' Form1. init_app reads the settings in two parts around the Define_* calls, which build the
' shared SwitchedCircuit, MeterCircuit, StaticCircuit and DigiInputs arrays. It then validates the
' channels, lays out the drawing, starts the minute and second timers and connects the cards. The
' Check* routines write hardware readings into those arrays and into AlarmStatus, and the Draw*
' routines and CircuitCheck repaint from the same state, so a check has to run before the draw
' that shows it. PerformAlarmAction turns latched alarms into cleared outputs and a single email,
' and the get_* functions turn the state into report text and I/W/E severity letters.
Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic.PowerPacks

Module Module1

    'Public Functions to get time, offset etc, to add to system date/time values.


    Public Function UTC_Offset() As Double
        ' Returns the offset of local time from UTC in seconds, taken for the current moment, so
        ' daylight saving is included while it is in force. A zone one hour ahead of UTC in summer
        ' time gives 7200. The result always equals UTC_Offset_seconds, because both read
        ' TotalSeconds of the same offset.
        Dim tz As TimeZone = TimeZone.CurrentTimeZone
        Dim dtTime As Date = Date.Now

        UTC_Offset = tz.GetUtcOffset(dtTime).TotalSeconds

    End Function


    ''' <summary>
    ''' Gives the same offset as UTC_Offset, but in minutes. A zone at UTC+5:30 gives 330, and a
    ''' zone one hour ahead in summer time gives 120.
    ''' </summary>
    Public Function UTC_Offset_minutes() As Double
        Dim tz As TimeZone = TimeZone.CurrentTimeZone
        Dim dtTime As Date = Date.Now

        UTC_Offset_minutes = tz.GetUtcOffset(dtTime).TotalMinutes

    End Function

    ''' <summary>
    ''' Reads TotalSeconds exactly as UTC_Offset does, so callers may use either name and get the
    ''' same number.
    ''' </summary>
    Public Function UTC_Offset_seconds() As Double
        Dim tz As TimeZone = TimeZone.CurrentTimeZone
        Dim dtTime As Date = Date.Now

        UTC_Offset_seconds = tz.GetUtcOffset(dtTime).TotalSeconds

    End Function

    ''' <summary>
    ''' Returns fractional hours as a Double, so a zone at UTC+5:30 gives 5.5. Because the offset is
    ''' taken for Date.Now, the value moves by one hour when daylight saving starts or ends.
    ''' </summary>
    Public Function UTC_Offset_hours() As Double
        Dim tz As TimeZone = TimeZone.CurrentTimeZone
        Dim dtTime As Date = Date.Now

        UTC_Offset_hours = tz.GetUtcOffset(dtTime).TotalHours

    End Function


    ''' <summary>
    ''' Asks the machine's current zone whether the present local time falls inside its daylight
    ''' saving period.
    ''' </summary>
    Public Function Is_DST() As Boolean
        Dim tz As TimeZone = TimeZone.CurrentTimeZone
        Dim dtTime As Date = Date.Now

        Is_DST = tz.IsDaylightSavingTime(dtTime)

    End Function

    ''' <summary>
    ''' Returns the standard-time name of the zone even while daylight saving is active, because the
    ''' daylight name is never read.
    ''' </summary>
    Public Function Name_Timezone() As String

        Name_Timezone = TimeZone.CurrentTimeZone.StandardName

    End Function

    ''' <summary>
    ''' Turns one monitor description and its threshold list into a "MONITOR ADD" command string,
    ''' then hands it to cli_main with 0 as the second argument. strMonitor is "NAME" or
    ''' "NAME,instance"; PINGLIST needs three fields. strParameter must hold at least four
    ''' comma-separated whole numbers, in the order warning, error, interval and repeat count. An
    ''' empty name does nothing, and a name not listed below is built into no command at all.
    ''' </summary>
    Public Sub define_monitors(ByVal strMonitor As String, ByVal strParameter As String)

        Dim strParams() As String
        Dim strMonitorParams() As String

        Dim intWarning As Integer
        Dim intError As Integer
        Dim intInterval As Integer
        Dim intRepeat As Integer
        Dim strName As String
        Dim strInstance As String
        Dim strCmd As String
        Dim blnISValid As Boolean



        strInstance = ""
        ' Split returns at least one element even for empty input, so index 0 always exists. Only
        ' a second field is used as the instance; any further fields are ignored except by
        ' PINGLIST.
        strMonitorParams = Split(strMonitor, ",")
        strName = strMonitorParams(0)
        If strMonitorParams.Count > 1 Then strInstance = strMonitorParams(1)

        If strName <> "" Then
            ' With fewer than four fields, an index below throws IndexOutOfRangeException, and a
            ' field CInt cannot convert throws as well; nothing here catches either. CInt rounds,
            ' so "12.6" becomes 13.
            strParams = Split(strParameter, ",")
            intWarning = CInt(strParams(0))
            intError = CInt(strParams(1))
            intInterval = CInt(strParams(2))
            intRepeat = CInt(strParams(3))

            ' Worked example: strMonitor "PROCESS,proc1" with strParameter "80,90,60,3" produces
            ' "MONITOR ADD PROCESS NAME=Process INSTANCE=proc1 WARNING=80 ERROR=90 INTERVAL=60
            ' REPEATCOUNT=3". The key appears twice, once after ADD and once as the NAME label.
            strCmd = "MONITOR ADD " & strName
            Select Case strName
                ' MEM, APPUPTIME, SYSUPTIME, CPU_BUSY and CPU_QL always send an empty INSTANCE=
                ' and ignore any instance given. PROCESS, DISK_FREEMB and PING pass strInstance
                ' through, which is empty when strMonitor had no comma.
                Case "MEM"
                    strCmd = strCmd & " NAME=Memory" & " INSTANCE=" & " WARNING=" & CStr(intWarning) & " ERROR=" & CStr(intError) & " INTERVAL=" & CStr(intInterval) & " REPEATCOUNT=" & CStr(intRepeat)
                    blnISValid = True
                Case "PROCESS"
                    strCmd = strCmd & " NAME=Process" & " INSTANCE=" & strInstance & " WARNING=" & CStr(intWarning) & " ERROR=" & CStr(intError) & " INTERVAL=" & CStr(intInterval) & " REPEATCOUNT=" & CStr(intRepeat)
                    blnISValid = True
                Case "APPUPTIME"
                    strCmd = strCmd & " NAME=AppUptime" & " INSTANCE=" & " WARNING=" & CStr(intWarning) & " ERROR=" & CStr(intError) & " INTERVAL=" & CStr(intInterval) & " REPEATCOUNT=" & CStr(intRepeat)
                    blnISValid = True
                Case "SYSUPTIME"
                    strCmd = strCmd & " NAME=SysUptime" & " INSTANCE=" & " WARNING=" & CStr(intWarning) & " ERROR=" & CStr(intError) & " INTERVAL=" & CStr(intInterval) & " REPEATCOUNT=" & CStr(intRepeat)
                    blnISValid = True
                Case "CPU_BUSY"
                    strCmd = strCmd & " NAME=CPU" & " INSTANCE=" & " WARNING=" & CStr(intWarning) & " ERROR=" & CStr(intError) & " INTERVAL=" & CStr(intInterval) & " REPEATCOUNT=" & CStr(intRepeat)
                    blnISValid = True
                Case "CPU_QL"
                    strCmd = strCmd & " NAME=CPU_QL" & " INSTANCE=" & " WARNING=" & CStr(intWarning) & " ERROR=" & CStr(intError) & " INTERVAL=" & CStr(intInterval) & " REPEATCOUNT=" & CStr(intRepeat)
                    blnISValid = True
                Case "DISK_FREEMB"
                    strCmd = strCmd & " NAME=Disk" & " INSTANCE=" & strInstance & " WARNING=" & CStr(intWarning) & " ERROR=" & CStr(intError) & " INTERVAL=" & CStr(intInterval) & " REPEATCOUNT=" & CStr(intRepeat)
                    blnISValid = True
                ' PINGLIST takes both its NAME and its INSTANCE from strMonitor instead of a fixed
                ' label, so "PINGLIST,lan,host1" sends NAME=lan INSTANCE=host1. With fewer than
                ' three fields, strMonitorParams(2) throws.
                Case "PINGLIST"
                    strCmd = strCmd & " NAME=" & strMonitorParams(1) & " INSTANCE=" & strMonitorParams(2) & " WARNING=" & CStr(intWarning) & " ERROR=" & CStr(intError) & " INTERVAL=" & CStr(intInterval) & " REPEATCOUNT=" & CStr(intRepeat)
                    blnISValid = True
                Case "PING"
                    strCmd = strCmd & " NAME=Ping" & " INSTANCE=" & strInstance & " WARNING=" & CStr(intWarning) & " ERROR=" & CStr(intError) & " INTERVAL=" & CStr(intInterval) & " REPEATCOUNT=" & CStr(intRepeat)
                    blnISValid = True
                ' An unknown name leaves blnISValid False, so the partly built command is dropped
                ' and nothing reaches cli_main.
                Case Else
                    blnISValid = False
            End Select
            If blnISValid Then
                cli_main(strCmd, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both objects are created when the module is first used and are shared by every routine here.
    ''' Every hardware read and write in this module goes through myK8055.
    ''' </summary>
    Public myK8055 As New clsK8055
    Public myPerformance As New clsOS_Performance

    ''' <summary>
    ''' Breedte (600) is the x position of SwitchedCircuit(0) in the full layout. LeftOfCircuit (70)
    ''' is where every rail starts and where the rail labels are right-aligned. DOSS_DELAY is the
    ''' time in milliseconds that DoSwitch and set_switch hold a DOSS output high.
    ''' </summary>
    Public Const Breedte As Integer = 600
    Public Const ACMains As Integer = 40
    Public Const LeftOfCircuit As Integer = 70
    Public Const SC_linepart As Integer = 40
    Public Const SC_contactpoint As Integer = 5
    Public Const DOSS_DELAY As Integer = 500

    ''' <summary>
    ''' Describes one relay-driven circuit. IsClosed is the commanded state, and DigOutChannel is
    ''' the output that carries it. When DOSS is True, DigOutChannelDOSS gets a DOSS_DELAY pulse on
    ''' close and is cleared on open. DigInChannel is a feedback input, with a negative value
    ''' meaning none. blnSwitchGood records whether that input agreed with IsClosed at the last
    ''' read. blnIsSwitching stays True while DoSwitch or set_switch drives the outputs, and
    ''' CheckSwitch stops its loop when it sees it.
    ''' </summary>
    Public Structure Switched_Circuit_Struct

        ''' <summary>
        ''' Define_Switches sets this only in lite mode. DrawSwitch and Draw_SwitchedCircuit show
        ''' circuits 0 to 2 in lite mode only when it is True.
        ''' </summary>
        Public blnLitePart As Boolean

        Public Name As String
        Public Label As String

        ''' <summary>
        ''' Anchor of the drawing in Form1 pixels: left is the x of the vertical wire and top is the
        ''' y where that wire leaves its rail. Draw_SwitchedCircuit places every part of the circuit
        ''' at fixed offsets from this point.
        ''' </summary>
        Public top As Integer
        Public left As Integer
        ''' <summary>
        ''' CircuitCheck sets this from the voltage meter's class. A load's lower wiring is drawn as
        ''' up only when both this and IsClosed are True.
        ''' </summary>
        Public HasPower As Boolean

        Public IsClosed As Boolean

        Public DOSS As Boolean
        Public DigOutChannel As Integer
        Public DigOutChannelDOSS As Integer

        Public DigInChannel As Integer
        Public blnSwitchGood As Boolean

        Public blnIsSwitching As Boolean

    End Structure

    ''' <summary>
    ''' Describes an unswitched load. Only index 0 exists; Draw_Static draws it at its left, and
    ''' CircuitCheck sets HasPower from the voltage meter.
    ''' </summary>
    Public Structure Static_Circuit_Struct

        Public Name As String
        Public Label As String

        Public top As Integer
        Public left As Integer
        Public HasPower As Boolean

    End Structure

    ''' <summary>
    ''' Describes a digital input read by CheckDigiInputs. blnCurrent follows the live input.
    ''' blnPressed latches True on the first high reading, and in this module only Define_DigiInputs
    ''' sets it back to False.
    ''' </summary>
    Public Structure DigiInputs_Struct

        Public Label As String
        Public intDigitalIn As Integer
        Public blnPressed As Boolean
        Public blnCurrent As Boolean

    End Structure

    ''' <summary>
    ''' Describes one analog reading and its alarm bands. Each band is a min/max pair, and a pair
    ''' with equal ends counts as absent in both Draw_MeterCircuit and CheckAnalogIn. ScaleRange is
    ''' |end - start|, and Define_Meters sets the three change thresholds to 0.5%, 1.5% and 5% of
    ''' it. The Scale* pixel fields are filled in by Draw_MeterCircuit and read by DrawMeter, so the
    ''' layout must be drawn before the first DrawMeter.
    ''' </summary>
    Public Structure Meter_Circuit_Struct

        Public Name As String
        Public Label As String

        Public top As Integer
        Public left As Integer

        Public MeterUnits As String
        Public MeterValue As Double
        ''' <summary>
        ''' CheckAnalogIn compares this with the new MeterValue to pick TrendVector, then overwrites
        ''' it. It starts at 0, so the first trend reflects the whole first reading.
        ''' </summary>
        Public MeterLastValue As Double
        Public MeterTrendVector As String
        Public ResetAlarmDelta As Double

        Public ScaleRangeStart As Double
        Public ScaleRangeEnd As Double
        Public ScaleRange As Double
        Public ScaleTop As Integer
        Public ScaleLeft As Integer
        Public ScaleWidth As Integer
        Public ScaleHeight As Integer

        ''' <summary>
        ''' Band order matters only in CheckAnalogIn. It tests the bands from low fatal to high
        ''' fatal, and a later match replaces an earlier one.
        ''' </summary>
        Public minLowFatalValue As Double
        Public maxLowFatalValue As Double
        Public minLowWarningValue As Double
        Public maxLowWarningValue As Double
        Public minOKValue As Double
        Public maxOKValue As Double
        Public minHighWarningValue As Double
        Public maxHighWarningValue As Double
        Public minHighFatalValue As Double
        Public maxHighFatalValue As Double

        ''' <summary>
        ''' DrawMeter writes this from MeterAlarm, then uses it for the meter's box border, its
        ''' value text and its indicator.
        ''' </summary>
        Public MeterColor As Color
        Public MeterAlarm As Integer 'MeterAlarms 'Integer (MeterAlarms constant defined below, but in VB.net the Enum can only be Integer, not Double (double would be good, why, oh why...)

        ''' <summary>
        ''' check_K8055_channels tests intAnalogIn against channel range 1..2 and both digital
        ''' outputs against 1..8. A value of 0 or below skips the test, so Define_Meters can use -1
        ''' to mark an output as unused.
        ''' </summary>
        Public intAnalogIn As Integer
        Public intDigitalOutWarning As Integer
        Public intDigitalOutFatal As Integer

        Public blnWarningAlarmActivated As Boolean
        Public blnFatalAlarmActivated As Boolean

        Public Meter_Small_Change As Double
        Public Meter_Medium_Change As Double
        Public Meter_Large_Change As Double
        Public TrendVector As String

    End Structure

    ''' <summary>
    ''' The values rise from low fatal through OK to high fatal.
    ''' </summary>
    Public Enum MeterAlarms
        LowFatal = 1
        LowWarning = 2
        OK = 3
        HighWarning = 4
        HighFatal = 5
    End Enum

    ''' <summary>
    ''' K8055_CardIDs is a ';'-separated list of card IDs such as "0;1". Connect_Cards and InRange
    ''' split it the same way. blnConnected becomes True only after every listed card has connected.
    ''' </summary>
    Public Structure AppEnvironment_Struct
        Public blnACMain As Boolean
        Public dblTemp As Double
        Public dblMainBattery As Double
        Public K8055_CardIDs As String
        Public strHostWebLogger As String
        Public strWebLoggerPath As String
        Public blnConnected As Boolean
        Public strWinlinkServers As String
    End Structure

    ''' <summary>
    ''' do_sendmail passes these fields one by one to ModEmail.SendMail, and SubjectPrefix is put in
    ''' front of every subject.
    ''' </summary>
    Public Structure Email_Struct
        Public AddressFrom As String
        Public SMTP As String
        Public Username As String
        Public Password As String
        Public AddressTo As String
        Public AddressCc As String
        Public SubjectPrefix As String
    End Structure

    ''' <summary>
    ''' StationCode titles GroupBox1, every mail subject and the status text, and ContactInfo ends
    ''' each status body.
    ''' </summary>
    Public Structure StationInfo_Struct
        Public Callsign As String
        Public MH_Locator As String
        Public QRG As String
        Public PHG As String
        Public StreetAddress As String
        Public ContactInfo As String
        Public Frequency As String
        Public StationCode As String
        Public IsRMSRelay As Boolean
        Public ProfileName As String
        Public ProfileVersion As String
    End Structure

    ''' <summary>
    ''' Alarm flags latch. CheckAlarms sets each one once, and the battery-only alarm is the only
    ''' one it clears. blnAlarmPresent turns the description red in PerformAlarmAction.
    ''' blnAlarmEmailSend stops that routine from mailing the same alarm twice. Description holds
    ''' the text of the alarm raised most recently.
    ''' </summary>
    Public Structure Alarm_Struct
        Public blnAlarmPresent As Boolean
        Public Description As String
        Public AutomatedAction As String
        Public blnFireAlarm As Boolean
        Public blnTempFatalAlarm As Boolean
        Public blnVoltageHighAlarm As Boolean
        Public blnVoltageLowAlarm As Boolean
        Public blnBatteryOnlyAlarm As Boolean 'AC Mains lost
        Public blnInternetLinkDown As Boolean
        Public blnAlarmEmailSend As Boolean

    End Structure

    ''' <summary>
    ''' init_app sets both fields to "ON,ON", so at startup the current and previous commands are
    ''' the same.
    ''' </summary>
    Public Structure RemoteCommand_Struct
        Public strCommand As String
        Public strPreviousCommand As String
    End Structure

    ''' <summary>
    ''' Holds countdown pairs. init_app starts each TimeTo/CheckFor field at its matching Every
    ''' value, after fixing SendInfoEvery at 15 and CheckForUpdateEvery at 2.
    ''' </summary>
    Public Structure Scheduler_Struct
        Public Minute As Integer
        Public TimeToSendMail As Long
        Public SendMailEvery As Integer
        Public TimeToWebLogger As Long
        Public WebLoggerEvery As Integer
        Public TimeToSendInfo As Long
        Public SendInfoEvery As Integer
        Public CheckForUpdate As Integer
        Public CheckForUpdateEvery As Integer
    End Structure

    ''' <summary>
    ''' Holds process-wide settings built by init_app. The ini, log and settings locations all come
    ''' from strAppDataPath, and blnLite selects the reduced layout that shows and drives only
    ''' switches 3 and 4.
    ''' </summary>
    Public Structure ThisApp
        Public strTitle As String
        Public strIniFilePath As String
        Public strLogfileFolder As String
        Public strLogfileName As String
        Public strLogfileNamePrefix As String
        Public strSettingsFolder As String
        Public AppStarted As Date
        Public strAppUptime As String
        Public unixAppUptime As Long
        Public ComputerStarted As Date
        Public blnLite As Boolean
        Public blnSendToWeblogger As Boolean
        Public strAppDataPath As String
        Public webProtocol As String
        Public strApplication As String
    End Structure

    ''' <summary>
    ''' Colour scheme shared by every Draw routine and by CircuitCheck. Unknown (white) is used
    ''' before any state has been evaluated, and Up and Down mark powered and dead wiring.
    ''' </summary>
    Public Col_Circuit_Unknown As Color = Color.White
    Public Col_Circuit_Up As Color = Color.Green
    Public Col_Circuit_Down As Color = Color.Red
    Public Col_Labels As Color = Color.Yellow

    Public Col_Switch_Closed_Confirmed As Color = Color.Green '(close, power on ?)
    Public Col_Switch_Closed_Unconfirmed As Color = Color.Orange '(closed, waiting for power feedback ?)
    Public Col_Switch_Open As Color = Color.Tan

    Public Col_Alarm_Off As Color = Color.Green
    Public Col_Alarm_On As Color = Color.Red

    Public Col_Meter_OK As Color = Color.Green
    Public Col_Meter_Warning As Color = Color.Orange
    Public Col_Meter_Fatal As Color = Color.Red
    Public Col_Meter_Units As Color = Color.LightSteelBlue
    Public Col_Meter_TrendVector As Color = Color.LightSteelBlue
    Public Col_Meter_Scale_Edges As Color = Color.White

    Public Col_Button_Text As Color = Color.Tan

    ''' <summary>
    ''' CircuitCheck recomputes this on every call. It is always True in lite mode; otherwise it is
    ''' True only when SwitchedCircuit(0) is closed and its feedback agreed.
    ''' </summary>
    Public blnMainsPowerOn As Boolean = True

    Public Monitor_1 As String
    Public Monitor_2 As String
    Public Monitor_3 As String
    Public Monitor_4 As String
    Public Monitor_5 As String
    Public Monitor_6 As String
    Public Monitor_7 As String
    Public Monitor_8 As String
    Public Monitor_9 As String
    Public Monitor_10 As String
    Public Monitor_11 As String
    Public Monitor_12 As String

    Public Parameter_1 As String
    Public Parameter_2 As String
    Public Parameter_3 As String
    Public Parameter_4 As String
    Public Parameter_5 As String
    Public Parameter_6 As String
    Public Parameter_7 As String
    Public Parameter_8 As String
    Public Parameter_9 As String
    Public Parameter_10 As String
    Public Parameter_11 As String
    Public Parameter_12 As String


    ''' <summary>
    ''' The Define_* routines size these arrays: SwitchedCircuit 0..4, MeterCircuit 0..1, and
    ''' StaticCircuit and DigiInputs 0..0. Most routines index them with fixed numbers, so the
    ''' Define_* calls must run before any Check*, Draw* or get_* routine.
    ''' </summary>
    Public Email As Email_Struct
    Public AppEnvironment As AppEnvironment_Struct
    Public SwitchedCircuit() As Switched_Circuit_Struct
    Public StaticCircuit() As Static_Circuit_Struct
    Public MeterCircuit() As Meter_Circuit_Struct
    Public DigiInputs() As DigiInputs_Struct
    Public StationInfo As StationInfo_Struct
    Public AlarmStatus As Alarm_Struct

    Public cThisApp As ThisApp

    ''' <summary>
    ''' VU_led_height (10) is also a general 10 px drawing offset.
    ''' </summary>
    Public Const VU_led_width As Integer = 6
    Public Const VU_led_top As Integer = 6
    Public Const VU_led_height As Integer = 10
    Public Const VU_led_spacing As Integer = 1
    Public Const VU_led_left As Integer = 6

    Public Const PushButtonOpen As String = "Push to Open"
    Public Const PushButtonClose As String = "Push to Close"

    ''' <summary>
    ''' blnFanIsOn is the fan state that DrawFan shows and CheckTemp tests. intFanOnMinutes is
    ''' cleared when CheckTemp starts the fan and must exceed intFanMinimumMinutes (10) before
    ''' CheckTemp will stop it.
    ''' </summary>
    Public blnFanIsOn As Boolean
    Public intFanOnMinutes As Integer
    Public intFanMinimumMinutes As Integer = 10

    Public RemoteCommand As RemoteCommand_Struct
    Public Scheduler As Scheduler_Struct


    Public myMeter2 As clsMeter = New clsMeter(Form2, 100, 100, 12)

    ''' <summary>
    ''' Toggles one switch after a user action: an open switch is closed and a closed one is opened.
    ''' The outputs are driven through myK8055, then CircuitCheck and DrawSwitch repaint. intSwitch
    ''' must be 0..4. Closing a DOSS switch blocks the calling thread for DOSS_DELAY (500 ms) while
    ''' the pulse is held.
    ''' </summary>
    Public Sub DoSwitch(ByVal intSwitch As Integer)

        ' user door clicken van de switch belandt hij hier
        Dim intSwitchChannel As Integer

        'myK8055 heeft de switch subs
        With SwitchedCircuit(intSwitch)

            ' Stays True until the outputs are set, and CheckSwitch leaves its loop when it finds
            ' it True.
            .blnIsSwitching = True
            intSwitchChannel = .DigOutChannel

            If .IsClosed Then

                ' Opening clears the main output and, for a DOSS switch, its DOSS output as well.
                myK8055.DigitalClear(intSwitchChannel)

                If .DOSS Then
                    myK8055.DigitalClear(.DigOutChannelDOSS)
                End If
                .IsClosed = False
            Else

                'This is the function that will switch the digital switch on, setting the output
                myK8055.DigitalSet(intSwitchChannel)
                If .DOSS Then
                    myK8055.DigitalSet(.DigOutChannelDOSS)
                    Sleep(DOSS_DELAY)
                    myK8055.DigitalClear(.DigOutChannelDOSS)
                End If
                .IsClosed = True

            End If

            ' Feedback is not re-read here. The repaint uses blnSwitchGood from the last
            ' CheckSwitch or set_switch, so the colour reflects the previous agreement until the
            ' next read.
            .blnIsSwitching = False
            CircuitCheck()
            DrawSwitch()

        End With
    End Sub

    ''' <summary>
    ''' Saves the settings with Ini_Write and logs the reason, then the End statement stops the
    ''' process at once. End skips form closing events and any code that would follow, so whatever
    ''' must be saved has to happen before it.
    ''' </summary>
    Public Sub exit_app(ByVal strReason As String)

        Ini_Write()
        Log("Closing App " & cThisApp.strTitle & ", (" & strReason & ")", "Program", "I")

        End

    End Sub

    ''' <summary>
    ''' Checks the channel numbers of the five switches and the two meters against the card list.
    ''' Each bad value pops a critical message naming the circuit, and if any was bad the program
    ''' ends after a final message. Feedback and meter channels of 0 or below count as unused and
    ''' are skipped, but DigOutChannel is always checked. With card IDs "0", a DigOutChannel of 9 or
    ''' 13 fails; with "0;1", 13 passes as channel 3 of card 1.
    ''' </summary>
    Public Sub check_K8055_channels()

        Dim blnErrorsFound As Boolean = False
        Dim strCardIDs As String = AppEnvironment.K8055_CardIDs


        ' The fixed bound 4 relies on Define_Switches having sized SwitchedCircuit to five
        ' entries; the same holds for bound 1 and MeterCircuit below.
        For i As Integer = 0 To 4

            With SwitchedCircuit(i)

                If .DigInChannel > 0 Then
                    If Not InRange(strCardIDs, .DigInChannel, 1, 8) Then
                        MsgBox("Invalid digin channel switch " & .Label & " " & CStr(.DigInChannel) & " , strCardIDs = " & strCardIDs, MsgBoxStyle.Critical, cThisApp.strTitle)
                        blnErrorsFound = True
                    End If
                End If

                If Not InRange(strCardIDs, .DigOutChannel, 1, 8) Then
                    MsgBox("Invalid digout channel switch " & .Label & " " & CStr(.DigOutChannel) & " , strCardIDs = " & strCardIDs, MsgBoxStyle.Critical, cThisApp.strTitle)
                    blnErrorsFound = True
                End If

                ' A DOSS output is validated only when DOSS is True, because otherwise it is never
                ' driven.
                If .DOSS Then

                    If .DigOutChannelDOSS = -1 Then
                        MsgBox("Invalid digoutDOSS channel switch " & .Label & " " & "-1" & " , DOSS is True", MsgBoxStyle.Critical, cThisApp.strTitle)
                        blnErrorsFound = True
                    End If

                    If Not InRange(strCardIDs, .DigOutChannelDOSS, 1, 8) Then
                        MsgBox("Invalid digoutDOSS channel switch " & .Label & " " & CStr(.DigOutChannelDOSS) & " , strCardIDs = " & strCardIDs, MsgBoxStyle.Critical, cThisApp.strTitle)
                        blnErrorsFound = True
                    End If
                End If

            End With

        Next i

        ' Analog inputs are tested against 1..2 and the meters' digital outputs against 1..8,
        ' using the same card offset rule as the switches.
        For i As Integer = 0 To 1

            With MeterCircuit(i)

                If .intAnalogIn > 0 Then
                    If Not InRange(strCardIDs, .intAnalogIn, 1, 2) Then
                        MsgBox("Invalid analog in channel meter " & .Label & " " & CStr(.intAnalogIn) & " , strCardIDs = " & strCardIDs, MsgBoxStyle.Critical, cThisApp.strTitle)
                        blnErrorsFound = True
                    End If
                End If

                If .intDigitalOutWarning > 0 Then
                    If Not InRange(strCardIDs, .intDigitalOutWarning, 1, 8) Then
                        MsgBox("Invalid Warning digout channel meter " & .Label & " " & CStr(.intDigitalOutWarning) & " , strCardIDs = " & strCardIDs, MsgBoxStyle.Critical, cThisApp.strTitle)
                        blnErrorsFound = True
                    End If
                End If
                If .intDigitalOutFatal > 0 Then
                    If Not InRange(strCardIDs, .intDigitalOutFatal, 1, 8) Then
                        MsgBox("Invalid Fatal digout channel meter " & .Label & " " & CStr(.intDigitalOutFatal) & " , strCardIDs = " & strCardIDs, MsgBoxStyle.Critical, cThisApp.strTitle)
                        blnErrorsFound = True
                    End If
                End If

            End With

        Next i

        ' Every message has already been shown before this point, so the user sees all bad
        ' channels in one run before the program stops.
        If blnErrorsFound Then
            MsgBox("Program stop because of errors in .INI file", MsgBoxStyle.Critical, cThisApp.strTitle)
            End
        End If

    End Sub

    ''' <summary>
    ''' Checks a channel number against every card in the ';'-separated ID list. Channel numbers
    ''' carry the card ID in the tens: the card ID times 10 is subtracted before the range test.
    ''' With IDs "0;1", channel 13 fails for card 0 (13 is outside 1..8) and passes for card 1
    ''' (13 - 10 = 3). The first card that fits returns True; if none fits the result stays False.
    ''' </summary>
    Public Function InRange(ByVal strCardIDs As String, ByVal intChannel As Integer, ByVal intLower As Integer, intUpper As Integer) As Boolean

        Dim strArrayCardIDs() As String
        Dim intCardIDVal As Integer
        Dim intCompensatedChannel As Integer


        InRange = False

        strArrayCardIDs = Split(strCardIDs, ";")

        For Each strCardID As String In strArrayCardIDs ' channel of the card in software layer
            ' Val reads the leading number, so " 1" or "1x" give 1, and an entry with no leading
            ' digits counts as card 0. CInt then narrows the Double.
            intCardIDVal = CInt(Val(strCardID))
            intCompensatedChannel = intChannel - intCardIDVal * 10 ' channel on actual card

            ' Both ends are inclusive. With 1..8 on card 0, channels 1 and 8 pass while 0 and 9
            ' fail.
            If intCompensatedChannel >= intLower And intCompensatedChannel <= intUpper Then
                InRange = True
                Exit For
            End If
        Next strCardID


    End Function

    ''' <summary>
    ''' Builds a clsUpdate for this executable, chooses where it downloads from and runs Process;
    ''' blnInteractive is passed through unchanged. The first of the two environment variables that
    ''' is set wins, and the built-in address is used only when both are empty or undefined.
    ''' </summary>
    Public Sub check4update(ByVal blnInteractive As Boolean)

        Dim myUpdate As New clsUpdate
        Dim strDLURL As String
        Dim strDLURLOSMMapTool As String

        myUpdate.AppPath = Application.ExecutablePath()
        myUpdate.Interactive = blnInteractive

        strDLURL = Environment.GetEnvironmentVariable("VELSAVIO_DOWNLOAD") ' settings for my local win7 laptop, so new releases are available on my network, for windows update service home auto pc's and update via internet
        strDLURLOSMMapTool = Environment.GetEnvironmentVariable("VELSAVIO_DOWNLOAD_OSMMAPTOOL") ' settings for my local win7 laptop, so new releases are available on my network, for windows update service home auto pc's and update via internet

        ' An undefined variable comes back as Nothing, which VB's string comparison treats as
        ' equal to "", so it falls through just like an empty one.
        If strDLURL <> "" Then
            myUpdate.DownloadURL = strDLURL
        ElseIf strDLURLOSMMapTool <> "" Then
            myUpdate.DownloadURL = strDLURLOSMMapTool
        Else
            myUpdate.DownloadURL = "https://www.velsavio.example/downloads"
        End If

        myUpdate.Process()

    End Sub

    ''' <summary>
    ''' Win32 Sleep from kernel32 suspends the calling thread for the given number of milliseconds
    ''' and pumps no messages meanwhile. DoSwitch, set_switch and Disconnect_Cards use it.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' Chooses the folder for the ini and log files. This is normally the executable's own folder,
    ''' but when the program runs from Program Files\CompanyName\ProductName it switches to the
    ''' all-users application data folder. The test is an exact, case-sensitive string comparison,
    ''' so any other install path keeps the startup folder.
    ''' </summary>
    Public Function getAppDataPath() As String

        getAppDataPath = Application.StartupPath
        Dim Folder As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\" & _
            Application.CompanyName & "\" & Application.ProductName
        If getAppDataPath = Folder Then
            getAppDataPath = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData

            ' AllUsersApplicationData ends in a folder named after the product version. Cutting at
            ' the last backslash keeps the data in the company\product folder, so it does not move
            ' from one version to the next.
            getAppDataPath = getAppDataPath.Substring(0, getAppDataPath.LastIndexOf("\"))
        End If

    End Function

    ''' <summary>
    ''' Maps the platform and version numbers to a name for the 9x family and for NT up to 5.x. NT 6
    ''' and later, and any other platform, return "Failed", as does an unlisted 9x or 5.x minor
    ''' version, which leaves the starting value in place.
    ''' </summary>
    Public Function getVersion() As String
        Dim myOS As OperatingSystem = System.Environment.OSVersion
        Dim myPlatform As PlatformID = myOS.Platform
        Dim version As String = "Failed"

        Select Case myPlatform
            Case PlatformID.Win32Windows
                Select Case myOS.Version.Minor

                    Case 0
                        version = "Windows 95"
                    Case 10
                        Select Case myOS.Version.Revision.ToString()
                            Case "2222A"
                                version = "Windows 98 Second Edition"
                            Case Else
                                version = "Windows 98"
                        End Select
                    Case 90
                        version = "Windows Me"
                End Select

            Case PlatformID.Win32NT
                Select Case myOS.Version.Major
                    Case 3
                        version = "Windows NT 3.51"

                    Case 4
                        version = "Windows NT 4.0"
                    Case 5
                        Select Case myOS.Version.Minor
                            Case 0
                                version = "Windows 2000"

                            Case 1
                                version = "Windows XP"

                            Case 2
                                version = "Windows Server 2003"

                        End Select
                    Case Else
                        version = "Failed"
                End Select

        End Select
        myOS = Nothing
        Return version
    End Function

    ''' <summary>
    ''' Returns short names, covering NT 6.0 to 6.2, with the service pack appended after a space.
    ''' Version 6.1 with "Service Pack 1" gives "Windows 7 Service Pack 1"; with no service pack the
    ''' result ends in a single space. Platforms outside the three listed return the PlatformID
    ''' name. Only Win32S returns early, without the service pack.
    ''' </summary>
    Function GetOSName() As String

        Dim ret As String = "Unknown"

        Select Case System.Environment.OSVersion.Platform

            Case PlatformID.Win32S
                ' This indicates Windows 3.1. The Common Language Infrastructure (CLI) shouldn't
                ' run on Win 3.1 but I included it as an "FYI".
                ret = "Win 3.1"
                Return ret
            Case PlatformID.Win32Windows

                ' This indicates Windows 95/98/Me
                Select Case System.Environment.OSVersion.Version.Minor
                    Case 0 : ret = "Win95"
                    Case 10 : ret = "Win98"
                    Case 90 : ret = "WinME"
                    Case Else : ret = "Unknown"
                End Select
            Case PlatformID.Win32NT

                Select Case System.Environment.OSVersion.Version.Major
                    Case 3 : ret = "NT 3.51"
                    Case 4 : ret = "NT 4.0"
                    Case 5
                        Select Case System.Environment.OSVersion.Version.Minor
                            Case 0 : ret = "Win2000"
                            Case 1 : ret = "WinXP"
                            Case 2 : ret = "Win2003"
                        End Select
                    Case 6 'Vista,Win7,Win8
                        Select Case System.Environment.OSVersion.Version.Minor
                            Case 0 : ret = "Vista/Win2008Server"
                            Case 1 : ret = "Windows 7"
                            Case 2 : ret = "Windows 8"
                        End Select

                    Case Else : ret = "Unknown"
                End Select

            Case Else
                ret = System.Environment.OSVersion.Platform.ToString
        End Select

        ' Most changes to a platform are in the form of a service pack. Let's see if
        ' we've got one installed.
        ret += " " + System.Environment.OSVersion.ServicePack

        Return ret

    End Function

    ''' <summary>
    ''' Joins the four version fields with dots. Major 6, minor 1, build 7601 and revision 0 give
    ''' "6.1.7601.0".
    ''' </summary>
    Function GetOSVersion() As String

        Dim ret As String = System.Environment.OSVersion.VersionString

        Dim ver As Integer = System.Environment.OSVersion.Version.Major
        Dim min As Integer = System.Environment.OSVersion.Version.Minor
        Dim bld As Integer = System.Environment.OSVersion.Version.Build
        Dim rev As Integer = System.Environment.OSVersion.Version.Revision

        ret = ver & "." & min & "." & bld & "." & rev

        Return ret

    End Function

    ''' <summary>
    ''' Adds nothing beyond Connect_Cards; init_app calls it as its last step.
    ''' </summary>
    Public Sub auto_connect_cards()
        Connect_Cards()
    End Sub

    ''' <summary>
    ''' tmrBoard is disabled first and the thread waits one second before myK8055.Disconnect, so the
    ''' timer raises no more ticks while the cards are released. blnConnected is cleared last, after
    ''' the status bar and the log have been updated.
    ''' </summary>
    Public Sub Disconnect_Cards()

        Form1.tmrBoard.Enabled = False
        Sleep(1000)
        myK8055.Disconnect()
        Form1.ToolStripStatusLabel1.Text = "K8055(s) disconnected."
        Form1.ToolStripStatusLabel1.BackColor = Color.OrangeRed

        Dim strMsg As String

        strMsg = "K8055(s) disconnected."
        Log(strMsg, "User : Button DisConnect", "I")
        AppEnvironment.blnConnected = False

    End Sub

    ''' <summary>
    ''' Connects each ID in K8055_CardIDs in turn through the single myK8055 object and builds a
    ''' status such as "Card 0=OK Card 1=FAIL ". Only when every card connects does it start
    ''' tmrBoard, push the stored switch states to the outputs with set_initial_state, reset the
    ''' error state and set blnConnected. A single failure leaves the timer as it was and
    ''' blnConnected False. CardID ends up holding the last ID in the list.
    ''' </summary>
    Public Sub Connect_Cards()

        Dim intID As Integer
        Dim blnAllCardsConnected As Boolean = True
        Dim strStatus As String = ""
        Dim arrCardIDs() As String
        Dim strMsg As String

        ' Cleared before the attempt, so nothing reads the cards as connected while they are being
        ' opened or after a partial failure.
        AppEnvironment.blnConnected = False

        arrCardIDs = Split(AppEnvironment.K8055_CardIDs, ";")

        For Each strCardID As String In arrCardIDs

            ' Uses the same Val parsing as InRange, so an entry with no leading digits becomes
            ' card 0.
            intID = CInt(Val(strCardID))
            myK8055.CardID = intID

            Form1.ToolStripStatusLabel1.Text = "K8055 Connecting....., " & "ID = " & myK8055.CardID

            If myK8055.Connect(myK8055.CardID) Then
                Form1.ToolStripStatusLabel1.Text = "K8055 Connected!, ID = " & myK8055.CardID
                strStatus = strStatus & "Card " & myK8055.CardID & "=OK "
            Else
                Form1.ToolStripStatusLabel1.Text = "K8055 ERROR, CardID =" & myK8055.CardID & " ErrMsg " & myK8055.ErrorMesage
                blnAllCardsConnected = False
                strStatus = strStatus & "Card " & myK8055.CardID & "=FAIL "
            End If

        Next strCardID


        If blnAllCardsConnected Then
            Form1.ToolStripStatusLabel1.Text = "K8055(s) Connected!" & ", " & " (" & strStatus & ")"
            Form1.ToolStripStatusLabel1.BackColor = Color.DarkSeaGreen
            Form1.tmrBoard.Enabled = True

            strMsg = "K8055(s) Connected!" & ", " & " (" & strStatus & ")"
            Log(strMsg, "USER", "I")
            set_initial_state()
            myK8055.ResetErrors()
            AppEnvironment.blnConnected = True
        Else
            Form1.ToolStripStatusLabel1.Text = "K8055(s) Connect failed!" & ", " & " (" & strStatus & ")"
            Form1.ToolStripStatusLabel1.BackColor = Color.IndianRed
            strMsg = "K8055(s) Connect failed!, " & " (" & strStatus & ")"
            Log(strMsg, "USER : Button Connect", "E")
            AppEnvironment.blnConnected = False
        End If


    End Sub

    Public Sub init_app()

        ' The title is the product name plus " V" and the version; " Lite" is added after
        ' Ini_Read_part1 has set blnLite.
        cThisApp.strTitle = Application.ProductName() & " V" & Application.ProductVersion
        cThisApp.strLogfileName = ""
        cThisApp.strLogfileNamePrefix = "K8055RC_logfile"
        cThisApp.strAppDataPath = getAppDataPath()
        ' The ini file is named after the product and lives in the data folder chosen by
        ' getAppDataPath, so that call must come first.
        cThisApp.strIniFilePath = cThisApp.strAppDataPath & "\" & Application.ProductName & ".ini"
        cThisApp.strLogfileFolder = cThisApp.strAppDataPath
        cThisApp.strSettingsFolder = cThisApp.strAppDataPath
        cThisApp.strApplication = Application.ProductName
        cThisApp.webProtocol = "https://"

        cThisApp.AppStarted = Date.Now

        AppEnvironment.blnConnected = False
        RemoteCommand.strCommand = "ON,ON"
        RemoteCommand.strPreviousCommand = RemoteCommand.strCommand

        Charging_init()

        ' Must run before the lite check below and before the scheduler countdowns, which copy
        ' SendMailEvery and WebLoggerEvery as they stand after this call.
        Ini_Read_part1()

        If cThisApp.blnLite Then cThisApp.strTitle = cThisApp.strTitle & " Lite"


        ' Each countdown starts at its full period. SendInfoEvery is forced to 15 before it is
        ' copied, so TimeToSendInfo starts at 15 and CheckForUpdate starts at 2.
        Scheduler.SendInfoEvery = 15
        Scheduler.TimeToSendMail = Scheduler.SendMailEvery
        Scheduler.TimeToWebLogger = Scheduler.WebLoggerEvery
        Scheduler.TimeToSendInfo = Scheduler.SendInfoEvery
        Scheduler.CheckForUpdateEvery = 2
        Scheduler.CheckForUpdate = Scheduler.CheckForUpdateEvery

        ' The Define_* calls rebuild the arrays and must come before Ini_Read_part2, which changes
        ' their values, and before check_K8055_channels validates them. Running Define_* later
        ' would wipe the ini settings.
        Define_Switches()
        Define_Static()
        Define_Meters()
        Define_DigiInputs()

        Form1.GroupBox1.ForeColor = Col_Button_Text
        Form1.Button1.ForeColor = Col_Button_Text
        Form1.Button2.ForeColor = Col_Button_Text

        '<<Ini_Read_part2() altered the Define_xxxx values, for various unit types (Lite/Full).
        Ini_Read_part2()
        check_K8055_channels()

        '3) Show application on screen with user related known info
        Form1.Text = cThisApp.strTitle
        Form1.GroupBox1.Text = StationInfo.StationCode

        '4) Set IO card status to unknown (unable to read,connect or write)
        Form1.ToolStripStatusLabel1.Text = "K8055 : not connected."
        Form1.ToolStripStatusLabel1.BackColor = Color.Orange

        '5) check is K8055 dll is present
        If Not myK8055.DLLVersion() = "4.0.0.0" Then
            MsgBox("Invalid K8055 DLL file.", MsgBoxStyle.Critical, cThisApp.strTitle)
            End
        End If

        '6) Reset the internet status
        InternetStatus.StatusText = "Internet status"
        InternetStatus.blnAllowed = True
        InternetStatus.blnAvailable = True
        InternetStatus.intHTTPSend = 0
        InternetStatus.intHTTPFailed = 0
        InternetStatus.intSMTPSend = 0
        InternetStatus.intSMTPFailed = 0
        InternetStatus.strSMTPErrorMessage = "N/A"
        Form1.ToolStripStatusLabel2.Text = InternetStatus.StatusText
        Form1.ToolStripStatusLabel2.BackColor = Color.MediumBlue

        '7) write system info to www server's
        cThisApp.blnSendToWeblogger = True
        WebSendInfo()

        If InternetStatus.strRegisterStatus.Contains("The underlying connection was closed:") Then
            cThisApp.webProtocol = "http://"
            WebSendInfo()
        End If
        If InternetStatus.strRegisterStatus.Contains("De onderliggende verbinding is gesloten:") Then
            cThisApp.webProtocol = "http://"
            WebSendInfo()
        End If

        '7b) log operating system
        Log("App " & cThisApp.strTitle & " started.", "Program", "I")

        Log(" OS : " & GetOSName(), "Program", "I")

        ' The charging schedule is logged only in full mode, because lite mode has no charger
        ' branch.
        If Not cThisApp.blnLite Then Log("Battery charging : " & get_charging_schedule(), "Program", "I")


        '11)Get params for the K8055 commadline tool from the text files
        read_params()

        '11)Show info on the screen.


        Draw_HorizontalLines()

        ' Draw order matters here. Draw_SwitchedCircuit(0) calls DrawSwitch, which reads all five
        ' switches. Draw_FireAlarm copies its size from RectTempAction, which only
        ' Draw_MeterCircuit(1) positions.
        Draw_SwitchedCircuit(0)
        Draw_SwitchedCircuit(1)
        Draw_SwitchedCircuit(2)
        Draw_SwitchedCircuit(3)
        Draw_SwitchedCircuit(4)

        Draw_Static(0)

        Draw_Charging()

        Draw_MeterCircuit(0)
        Draw_MeterCircuit(1)

        Draw_FireAlarm()

        ' Only the flag and the display are reset; SwitchFan is not called, so the fan output
        ' keeps its state until CheckTemp or PerformAlarmAction drives it.
        blnFanIsOn = False
        DrawFan()

        ' Clears all alarm flags, including the email guard, before the timers start, so the first
        ' alarm found afterwards is mailed.
        With AlarmStatus
            .blnFireAlarm = False
            .blnTempFatalAlarm = False
            .blnVoltageHighAlarm = False
            .blnVoltageLowAlarm = False
            .blnBatteryOnlyAlarm = False
            .Description = "No active alarm."
            .blnAlarmPresent = False
            .blnAlarmEmailSend = False
        End With

        'Setup timers
        Form1.tmrEveryMinute.Interval = 60000
        Form1.tmrEveryMinute.Enabled = True

        Form1.tmrEverySecond.Interval = 1000
        Form1.tmrEverySecond.Enabled = True

        ' Runs last, so the panel is fully laid out and the alarm state is reset before
        ' set_initial_state drives any output.
        auto_connect_cards()

    End Sub


    ''' <summary>
    ''' Writes every stored IsClosed to the hardware, reading feedback along the way, then repaints
    ''' the switches. Connect_Cards calls this right after all cards connect, so the outputs match
    ''' the in-memory state.
    ''' </summary>
    Public Sub set_initial_state()

        set_all_switches()
        DrawSwitch()

    End Sub

    ''' <summary>
    ''' ReDim without Preserve discards earlier contents. Only the position is set here; HasPower
    ''' stays False until CircuitCheck sets it.
    ''' </summary>
    Public Sub Define_Static()

        ReDim StaticCircuit(0)

        With StaticCircuit(0)
            .left = 120
            .top = 240
        End With

    End Sub

    ''' <summary>
    ''' Defines a single input on channel 5, labelled as the fire alarm. CheckDigiInputs,
    ''' CheckAlarms and DrawFireAlarm all read index 0 only.
    ''' </summary>
    Public Sub Define_DigiInputs()

        ReDim DigiInputs(0)

        With DigiInputs(0)

            .Label = "Fire Alarm"
            .intDigitalIn = 5
            .blnPressed = False
            .blnCurrent = False

        End With

    End Sub

    ''' <summary>
    ''' Builds the two meters. Voltage runs 0..25 with low fatal 0..10, OK 10..16 and high fatal
    ''' 16..25; its warning bands have min and max both 0, so they are absent. Temperature runs
    ''' 0..100 with OK 0..30, high warning 30..60 and high fatal 60..100. Lite mode places both
    ''' boxes 120 px further left.
    ''' </summary>
    Public Sub Define_Meters()

        ReDim MeterCircuit(1)

        With MeterCircuit(0)

            If cThisApp.blnLite Then
                .left = 120
                .top = 120
            Else
                .left = 240
                .top = 120
            End If

            .Label = "Voltage"
            .MeterUnits = "V."
            .ScaleRangeStart = 0
            .ScaleRangeEnd = 25

            .minLowFatalValue = 0
            .maxLowFatalValue = 10
            .minLowWarningValue = 0
            .maxLowWarningValue = 0
            .minOKValue = 10
            .maxOKValue = 16
            .minHighWarningValue = 0
            .maxHighWarningValue = 0
            .minHighFatalValue = 16
            .maxHighFatalValue = 25

            .intAnalogIn = 1
            .intDigitalOutWarning = -1 'disabled
            .intDigitalOutFatal = -1 'disabled

            ' ScaleRange is 25, which gives change thresholds of 0.125, 0.375 and 1.25 for the
            ' trend arrow.
            .ScaleRange = Math.Abs(.ScaleRangeStart - .ScaleRangeEnd)
            .Meter_Small_Change = 0.005 * .ScaleRange
            .Meter_Medium_Change = 0.015 * .ScaleRange
            .Meter_Large_Change = 0.05 * .ScaleRange

        End With


        With MeterCircuit(1)

            If cThisApp.blnLite Then
                .left = 240
                .top = 120
            Else
                .left = 360
                .top = 120
            End If

            .Label = "Temp"
            .MeterUnits = "C."
            .ScaleRangeStart = 0
            .ScaleRangeEnd = 100

            .minLowFatalValue = 0
            .maxLowFatalValue = 0
            .minLowWarningValue = 0
            .maxLowWarningValue = 0
            .minOKValue = 0
            .maxOKValue = 30
            .minHighWarningValue = 30
            .maxHighWarningValue = 60
            .minHighFatalValue = 60
            .maxHighFatalValue = 100

            .intAnalogIn = 2
            ' Warning and fatal both use channel 6. SwitchFan sets and clears
            ' intDigitalOutWarning, so this channel is the one the fan follows.
            .intDigitalOutWarning = 6
            .intDigitalOutFatal = 6

            ' ScaleRange is 100, which gives trend thresholds of 0.5, 1.5 and 5.
            .ScaleRange = Math.Abs(.ScaleRangeStart - .ScaleRangeEnd)
            .Meter_Small_Change = 0.005 * .ScaleRange
            .Meter_Medium_Change = 0.015 * .ScaleRange
            .Meter_Large_Change = 0.05 * .ScaleRange

        End With

    End Sub

    ''' <summary>
    ''' Only index 0 is handled. In lite mode the computer wire, box and label are hidden. Otherwise
    ''' a wire runs from y 200 down to the DC rail at y 240 at StaticCircuit(0).left, with the box
    ''' above it spanning y 160 to 200.
    ''' </summary>
    Public Sub Draw_Static(ByVal intStatic As Integer)

        With Form1

            Select Case intStatic

                Case Is = 0

                    If cThisApp.blnLite Then
                        .ls6_1.Visible = False
                        .RectComputer.Visible = False
                        .lblComputer.Visible = False
                    Else

                        .ls6_1.StartPoint = New Point(StaticCircuit(0).left, 200)
                        .ls6_1.EndPoint = New Point(StaticCircuit(0).left, 240)
                        .ls6_1.BorderColor = Col_Circuit_Unknown


                        .RectComputer.Top = 160
                        .RectComputer.Left = StaticCircuit(0).left - CInt(.Rect1.Width / 2)
                        .RectComputer.Height = 40
                        .RectComputer.BorderColor = Col_Circuit_Unknown

                        .lblComputer.Top = .RectComputer.Top + 20
                        .lblComputer.Left = .RectComputer.Left + 7
                        .lblComputer.ForeColor = Col_Labels


                    End If


            End Select

        End With

    End Sub

    ''' <summary>
    ''' Gives the fire alarm box the same top and size as RectTempAction and centres it on x 480, so
    ''' Draw_MeterCircuit(1) must already have placed RectTempAction. The label starts empty in the
    ''' unknown colour until DrawFireAlarm fills it in.
    ''' </summary>
    Public Sub Draw_FireAlarm()

        With Form1

            .RectFireAlarm.Top = .RectTempAction.Top
            .RectFireAlarm.Width = .RectTempAction.Width
            .RectFireAlarm.Height = .RectTempAction.Height
            .RectFireAlarm.Left = 480 - CInt(.RectFireAlarm.Width / 2)

            .RectFireAlarm.BorderColor = Col_Circuit_Unknown

            ' The label sits 10 px below the box's vertical middle and 10 px in from its left
            ' edge.
            .lblFireAlarm.Top = .RectFireAlarm.Top + CInt(.RectFireAlarm.Height / 2) + VU_led_height
            .lblFireAlarm.Left = .RectFireAlarm.Left + VU_led_height
            .lblFireAlarm.Text = ""
            .lblFireAlarm.ForeColor = Col_Circuit_Unknown

        End With

    End Sub

    ''' <summary>
    ''' Builds the five switches with fixed labels and channels. In full mode switch 0 sits at x 600
    ''' on the mains line (y 40), and the others sit at x 120, 240, 360 and 480 on the DC rail (y
    ''' 240). In lite mode switches 0 to 2 get blnLitePart False and no position, while 3 and 4 move
    ''' to x 120 and 240. DOSS is not set, so after the ReDim it is False and DigOutChannelDOSS is 0
    ''' for every switch.
    ''' </summary>
    Public Sub Define_Switches()

        ReDim SwitchedCircuit(4)

        With SwitchedCircuit(0)

            If cThisApp.blnLite Then
                .blnLitePart = False
            Else
                .left = Breedte
                .top = 40
            End If

            .HasPower = False
            .IsClosed = False
            .Label = "TRU"
            .DigOutChannel = 1 'relay will be switched (and on the K8055 relay board led visual feedback)
            .DigInChannel = 1 'Contact for current measurement
        End With

        With SwitchedCircuit(1)

            If cThisApp.blnLite Then
                .blnLitePart = False
            Else
                .left = 120
                .top = 240
            End If

            .HasPower = False
            .IsClosed = False
            .Label = "BU Batt"
            .DigOutChannel = 5 'relay will be switched (and on the K8055 relay board led visual feedback)
            ' With -1, DrawSwitch and set_switch skip feedback, so this switch is drawn confirmed
            ' whenever it is closed, and CheckSwitch always marks it good.
            .DigInChannel = -1 'no contact available
        End With

        With SwitchedCircuit(2)

            If cThisApp.blnLite Then
                .blnLitePart = False
            Else
                .left = 240
                .top = 240
            End If

            .HasPower = False
            .IsClosed = False
            .Label = "Main Batt"
            .DigOutChannel = 2 'relay will be switched (and on the K8055 relay board led visual feedback)
            .DigInChannel = 2 'Contact for current measurement
        End With

        With SwitchedCircuit(3)

            If cThisApp.blnLite Then
                .blnLitePart = True
                .left = 120
                .top = 240
            Else
                .left = 360
                .top = 240
            End If
            .HasPower = False
            .IsClosed = False
            .Label = "Winlink TRX"
            .DigOutChannel = 3
            .DigInChannel = 3

        End With

        With SwitchedCircuit(4)

            If cThisApp.blnLite Then
                .blnLitePart = True
                .left = 240
                .top = 240
            Else
                .left = 480
                .top = 240
            End If
            .HasPower = False
            .IsClosed = False
            .Label = "Transponder"
            .DigOutChannel = 4
            .DigInChannel = 4
        End With

    End Sub

    ''' <summary>
    ''' Lays out one meter box, 0 for voltage or 1 for temperature, with its coloured scale. The
    ''' scale starts 6 px inside the 82 px box and is 70 px wide. Each present band gets a rectangle
    ''' whose width is its share of ScaleRange, placed right after the previous one, so the bands
    ''' must be contiguous and ordered low to high to line up with the values. The pixel values are
    ''' stored back into the meter for DrawMeter.
    ''' </summary>
    Public Sub Draw_MeterCircuit(ByVal intMeter As Integer)

        Dim currentScaleLeft As Integer

        With Form1

            Select Case intMeter

                Case Is = 0

                    .RectVoltage.Top = MeterCircuit(0).top
                    .RectVoltage.Width = 82
                    .RectVoltage.Height = 80

                    .RectVoltage.Left = MeterCircuit(0).left - CInt(.RectVoltage.Width / 2)
                    .RectVoltage.BorderColor = Col_Circuit_Unknown


                    .lblVoltage.Top = MeterCircuit(0).top + VU_led_height
                    .lblVoltage.Left = .RectVoltage.Left + VU_led_height
                    .lblVoltage.Text = MeterCircuit(0).Label
                    .lblVoltage.ForeColor = Col_Labels

                    ' These stored values are what DrawMeter uses to position the indicator; the
                    ' scale is 10 px tall and starts 10 px below the box top.
                    MeterCircuit(0).ScaleTop = MeterCircuit(0).top + VU_led_height
                    MeterCircuit(0).ScaleHeight = VU_led_height
                    MeterCircuit(0).ScaleWidth = .RectVoltage.Width - 12
                    MeterCircuit(0).ScaleLeft = .RectVoltage.Left + 6

                    currentScaleLeft = MeterCircuit(0).ScaleLeft

                    .rectMeter0_1.Top = MeterCircuit(0).ScaleTop
                    .rectMeter0_2.Top = MeterCircuit(0).ScaleTop
                    .rectMeter0_3.Top = MeterCircuit(0).ScaleTop
                    .rectMeter0_4.Top = MeterCircuit(0).ScaleTop
                    .rectMeter0_5.Top = MeterCircuit(0).ScaleTop

                    .rectMeter0_1.Height = MeterCircuit(0).ScaleHeight
                    .rectMeter0_2.Height = MeterCircuit(0).ScaleHeight
                    .rectMeter0_3.Height = MeterCircuit(0).ScaleHeight
                    .rectMeter0_4.Height = MeterCircuit(0).ScaleHeight
                    .rectMeter0_5.Height = MeterCircuit(0).ScaleHeight

                    ' Equal min and max hide the rectangle and leave currentScaleLeft unchanged,
                    ' so the next band starts right after the last visible one.
                    If MeterCircuit(0).minLowFatalValue <> MeterCircuit(0).maxLowFatalValue Then
                        .rectMeter0_1.Visible = True
                        .rectMeter0_1.Left = currentScaleLeft
                        ' For voltage, ScaleWidth is 70 and ScaleRange 25. Low fatal 0..10 becomes
                        ' CInt(28) = 28 px, OK 10..16 becomes CInt(16.8) = 17 px and high fatal
                        ' 16..25 becomes CInt(25.2) = 25 px, 70 px in total. Because each band is
                        ' rounded on its own, other settings can leave the sum a pixel away from
                        ' the full width.
                        .rectMeter0_1.Width = CInt(MeterCircuit(0).ScaleWidth * (Math.Abs(MeterCircuit(0).maxLowFatalValue - MeterCircuit(0).minLowFatalValue) / MeterCircuit(0).ScaleRange))
                        currentScaleLeft = currentScaleLeft + .rectMeter0_1.Width
                        .rectMeter0_1.FillStyle = FillStyle.Solid
                        .rectMeter0_1.BorderColor = Col_Meter_Scale_Edges
                        .rectMeter0_1.FillColor = Col_Meter_Fatal
                    Else
                        .rectMeter0_1.Visible = False
                    End If

                    If MeterCircuit(0).minLowWarningValue <> MeterCircuit(0).maxLowWarningValue Then
                        .rectMeter0_2.Visible = True
                        .rectMeter0_2.Left = currentScaleLeft
                        .rectMeter0_2.Width = CInt(MeterCircuit(0).ScaleWidth * (Math.Abs(MeterCircuit(0).maxLowWarningValue - MeterCircuit(0).minLowWarningValue) / MeterCircuit(0).ScaleRange))
                        currentScaleLeft = currentScaleLeft + .rectMeter0_2.Width
                        .rectMeter0_2.FillStyle = FillStyle.Solid
                        .rectMeter0_2.BorderColor = Col_Meter_Scale_Edges
                        .rectMeter0_2.FillColor = Col_Meter_Warning
                    Else
                        .rectMeter0_2.Visible = False
                    End If

                    If MeterCircuit(0).minOKValue <> MeterCircuit(0).maxOKValue Then
                        .rectMeter0_3.Visible = True
                        .rectMeter0_3.Left = currentScaleLeft
                        .rectMeter0_3.Width = CInt(MeterCircuit(0).ScaleWidth * (Math.Abs(MeterCircuit(0).maxOKValue - MeterCircuit(0).minOKValue) / MeterCircuit(0).ScaleRange))
                        currentScaleLeft = currentScaleLeft + .rectMeter0_3.Width
                        .rectMeter0_3.FillStyle = FillStyle.Solid
                        .rectMeter0_3.BorderColor = Col_Meter_Scale_Edges
                        .rectMeter0_3.FillColor = Col_Meter_OK
                    Else
                        .rectMeter0_3.Visible = False
                    End If

                    If MeterCircuit(0).minHighWarningValue <> MeterCircuit(0).maxHighWarningValue Then
                        .rectMeter0_4.Visible = True
                        .rectMeter0_4.Left = currentScaleLeft
                        .rectMeter0_4.Width = CInt(MeterCircuit(0).ScaleWidth * (Math.Abs(MeterCircuit(0).maxHighWarningValue - MeterCircuit(0).minHighWarningValue) / MeterCircuit(0).ScaleRange))
                        currentScaleLeft = currentScaleLeft + .rectMeter0_4.Width
                        .rectMeter0_4.FillStyle = FillStyle.Solid
                        .rectMeter0_4.BorderColor = Col_Meter_Scale_Edges
                        .rectMeter0_4.FillColor = Col_Meter_Warning
                    Else
                        .rectMeter0_4.Visible = False
                    End If

                    If MeterCircuit(0).minHighFatalValue <> MeterCircuit(0).maxHighFatalValue Then
                        .rectMeter0_5.Visible = True
                        .rectMeter0_5.Left = currentScaleLeft
                        .rectMeter0_5.Width = CInt(MeterCircuit(0).ScaleWidth * (Math.Abs(MeterCircuit(0).maxHighFatalValue - MeterCircuit(0).minHighFatalValue) / MeterCircuit(0).ScaleRange))
                        currentScaleLeft = currentScaleLeft + .rectMeter0_5.Width
                        .rectMeter0_5.FillStyle = FillStyle.Solid
                        .rectMeter0_5.BorderColor = Col_Meter_Scale_Edges
                        .rectMeter0_5.FillColor = Col_Meter_Fatal
                    Else
                        .rectMeter0_5.Visible = False
                    End If

                    ' The indicator label sits 20 px below the scale at its left end, and
                    ' DrawMeter then moves it sideways to the reading.
                    .lblMeter0Indicator.Top = .rectMeter0_1.Top + .rectMeter0_1.Height + 20
                    .lblMeter0Indicator.Left = .RectVoltage.Left + 6

                    .lblVoltageValue.Top = MeterCircuit(0).top + 55
                    .lblVoltageValue.Left = MeterCircuit(0).left - CInt(.lblVoltageValue.Width / 2)
                    ' The placeholder stays until DrawMeter writes the first reading.
                    .lblVoltageValue.Text = "--.--"

                    .lblVoltageUnits.Top = MeterCircuit(0).top + 55
                    .lblVoltageUnits.Left = .lblVoltageValue.Left + .lblVoltageValue.Width
                    .lblVoltageUnits.ForeColor = Col_Meter_Units

                    .lblVoltageUnits.Text = MeterCircuit(0).MeterUnits

                    .lblMeter0_TrendVector.Top = MeterCircuit(0).top + 70
                    .lblMeter0_TrendVector.Left = MeterCircuit(0).left - CInt(.lblMeter0_TrendVector.Width / 2)
                    .lblMeter0_TrendVector.ForeColor = Col_Meter_TrendVector
                    .lblMeter0_TrendVector.Text = "---"

                    ' This wire runs from y 200 below the voltage box down to the DC rail at y
                    ' 240; CircuitCheck colours it from the voltage class.
                    .ls7_1.StartPoint = New Point(MeterCircuit(0).left, 200)
                    .ls7_1.EndPoint = New Point(MeterCircuit(0).left, 240)

                Case Is = 1

                    .RectTemperature.Top = MeterCircuit(1).top
                    .RectTemperature.Width = 82
                    .RectTemperature.Height = 80

                    .RectTemperature.Left = MeterCircuit(1).left - CInt(.RectTemperature.Width / 2)

                    .lblTemperature.Top = MeterCircuit(1).top + VU_led_height
                    .lblTemperature.Left = .RectTemperature.Left + VU_led_height
                    .lblTemperature.Text = MeterCircuit(1).Label
                    .lblTemperature.ForeColor = Col_Labels


                    MeterCircuit(1).ScaleTop = MeterCircuit(1).top + VU_led_height
                    MeterCircuit(1).ScaleHeight = VU_led_height
                    MeterCircuit(1).ScaleWidth = .RectTemperature.Width - 12
                    MeterCircuit(1).ScaleLeft = .RectTemperature.Left + 6

                    currentScaleLeft = MeterCircuit(1).ScaleLeft

                    .rectMeter1_1.Top = MeterCircuit(1).ScaleTop
                    .rectMeter1_2.Top = MeterCircuit(1).ScaleTop
                    .rectMeter1_3.Top = MeterCircuit(1).ScaleTop
                    .rectMeter1_4.Top = MeterCircuit(1).ScaleTop
                    .rectMeter1_5.Top = MeterCircuit(1).ScaleTop

                    .rectMeter1_1.Height = MeterCircuit(1).ScaleHeight
                    .rectMeter1_2.Height = MeterCircuit(1).ScaleHeight
                    .rectMeter1_3.Height = MeterCircuit(1).ScaleHeight
                    .rectMeter1_4.Height = MeterCircuit(1).ScaleHeight
                    .rectMeter1_5.Height = MeterCircuit(1).ScaleHeight

                    ' For temperature, OK 0..30 becomes CInt(21) = 21 px, high warning 30..60
                    ' another 21 px and high fatal 60..100 CInt(28) = 28 px. The empty low bands
                    ' are hidden, so the scale starts with the green band.
                    If MeterCircuit(1).minLowFatalValue <> MeterCircuit(1).maxLowFatalValue Then
                        .rectMeter1_1.Visible = True
                        .rectMeter1_1.Left = currentScaleLeft
                        .rectMeter1_1.Width = CInt(MeterCircuit(1).ScaleWidth * (Math.Abs(MeterCircuit(1).maxLowFatalValue - MeterCircuit(1).minLowFatalValue) / MeterCircuit(1).ScaleRange))
                        currentScaleLeft = currentScaleLeft + .rectMeter1_1.Width
                        .rectMeter1_1.FillStyle = FillStyle.Solid
                        .rectMeter1_1.BorderColor = Col_Meter_Scale_Edges
                        .rectMeter1_1.FillColor = Col_Meter_Fatal
                    Else
                        .rectMeter1_1.Visible = False
                    End If

                    If MeterCircuit(1).minLowWarningValue <> MeterCircuit(1).maxLowWarningValue Then
                        .rectMeter1_2.Visible = True
                        .rectMeter1_2.Left = currentScaleLeft
                        .rectMeter1_2.Width = CInt(MeterCircuit(1).ScaleWidth * (Math.Abs(MeterCircuit(1).maxLowWarningValue - MeterCircuit(1).minLowWarningValue) / MeterCircuit(1).ScaleRange))
                        currentScaleLeft = currentScaleLeft + .rectMeter1_2.Width
                        .rectMeter1_2.FillStyle = FillStyle.Solid
                        .rectMeter1_2.BorderColor = Col_Meter_Scale_Edges
                        .rectMeter1_2.FillColor = Col_Meter_Warning
                    Else
                        .rectMeter1_2.Visible = False
                    End If

                    If MeterCircuit(1).minOKValue <> MeterCircuit(1).maxOKValue Then
                        .rectMeter1_3.Visible = True
                        .rectMeter1_3.Left = currentScaleLeft
                        .rectMeter1_3.Width = CInt(MeterCircuit(1).ScaleWidth * (Math.Abs(MeterCircuit(1).maxOKValue - MeterCircuit(1).minOKValue) / MeterCircuit(1).ScaleRange))
                        currentScaleLeft = currentScaleLeft + .rectMeter1_3.Width
                        .rectMeter1_3.FillStyle = FillStyle.Solid
                        .rectMeter1_3.BorderColor = Col_Meter_Scale_Edges
                        .rectMeter1_3.FillColor = Col_Meter_OK
                    Else
                        .rectMeter1_3.Visible = False
                    End If

                    If MeterCircuit(1).minHighWarningValue <> MeterCircuit(1).maxHighWarningValue Then
                        .rectMeter1_4.Visible = True
                        .rectMeter1_4.Left = currentScaleLeft
                        .rectMeter1_4.Width = CInt(MeterCircuit(1).ScaleWidth * (Math.Abs(MeterCircuit(1).maxHighWarningValue - MeterCircuit(1).minHighWarningValue) / MeterCircuit(1).ScaleRange))
                        currentScaleLeft = currentScaleLeft + .rectMeter1_4.Width
                        .rectMeter1_4.FillStyle = FillStyle.Solid
                        .rectMeter1_4.BorderColor = Col_Meter_Scale_Edges
                        .rectMeter1_4.FillColor = Col_Meter_Warning
                    Else
                        .rectMeter1_4.Visible = False
                    End If

                    If MeterCircuit(1).minHighFatalValue <> MeterCircuit(1).maxHighFatalValue Then
                        .rectMeter1_5.Visible = True
                        .rectMeter1_5.Left = currentScaleLeft
                        .rectMeter1_5.Width = CInt(MeterCircuit(1).ScaleWidth * (Math.Abs(MeterCircuit(1).maxHighFatalValue - MeterCircuit(1).minHighFatalValue) / MeterCircuit(1).ScaleRange))
                        currentScaleLeft = currentScaleLeft + .rectMeter1_5.Width
                        .rectMeter1_5.FillStyle = FillStyle.Solid
                        .rectMeter1_5.BorderColor = Col_Meter_Scale_Edges
                        .rectMeter1_5.FillColor = Col_Meter_Fatal
                    Else
                        .rectMeter1_5.Visible = False
                    End If

                    .lblMeter1Indicator.Top = .rectMeter1_1.Top + .rectMeter1_1.Height + 20
                    .lblMeter1Indicator.Left = .RectTemperature.Left + 6

                    .lblTempValue.Top = MeterCircuit(1).top + 55
                    .lblTempValue.Left = MeterCircuit(1).left - CInt(.lblTempValue.Width / 2)
                    .lblTempValue.Text = "--.--"

                    .lblTempUnits.Top = MeterCircuit(1).top + 55
                    .lblTempUnits.Left = .lblTempValue.Left + .lblTempValue.Width
                    .lblTempUnits.ForeColor = Col_Meter_Units
                    .lblTempUnits.Text = MeterCircuit(1).MeterUnits

                    .lblMeter1_TrendVector.Top = MeterCircuit(1).top + 70
                    .lblMeter1_TrendVector.Left = MeterCircuit(1).left - CInt(.lblMeter1_TrendVector.Width / 2)
                    .lblMeter1_TrendVector.ForeColor = Col_Meter_TrendVector
                    .lblMeter1_TrendVector.Text = "---"

                    ' The action box is half the meter box's height, 40 px, and sits above it with
                    ' a 10 px gap. A box top of 120 gives 120 - 10 - 40 = 70. Draw_FireAlarm later
                    ' copies this geometry.
                    .RectTempAction.Top = .RectTemperature.Top - VU_led_height - CInt(.RectTemperature.Height / 2)
                    .RectTempAction.Width = .RectTemperature.Width
                    .RectTempAction.Height = CInt(.RectTemperature.Height / 2)
                    .RectTempAction.Left = .RectTemperature.Left

                    .lblTempAction.Top = .RectTempAction.Top + 20
                    .lblTempAction.Left = .RectTempAction.Left + VU_led_height
                    .lblTempAction.Text = ""

            End Select
        End With


    End Sub

    ''' <summary>
    ''' Applies the current AlarmStatus. It shows the description, picks an AutomatedAction text
    ''' and, for fire, voltage or fatal temperature alarms, clears the outputs of switches 0, 2, 3
    ''' and 4, marks them open and disables their buttons. Switch 1 is never touched. The first time
    ''' it sees blnAlarmPresent with blnAlarmEmailSend False, it logs the alarm and sends one mail.
    ''' </summary>
    Public Sub PerformAlarmAction()

        With AlarmStatus

            If .blnAlarmPresent Then
                Form1.lblAlarmDescription.Text = .Description
                Form1.lblAlarmDescription.ForeColor = Color.Red
            Else
                Form1.lblAlarmDescription.Text = "There is no active alarm."
                Form1.lblAlarmDescription.ForeColor = Color.Green

            End If

            ' When a battery-only alarm and a shutdown alarm are both set, the shutdown text wins,
            ' because it is assigned afterwards.
            If .blnBatteryOnlyAlarm Then
                AlarmStatus.AutomatedAction = "Batteries Charging Process has been disabled."
            End If

            ' Fire and voltage alarms also stop the fan and repaint. The fatal temperature branch
            ' below clears the same outputs but leaves the fan and the drawing alone.
            If .blnFireAlarm Or .blnVoltageHighAlarm Or .blnVoltageLowAlarm Then

                AlarmStatus.AutomatedAction = "Automatic shutdown has been commanded."

                ' Outputs are cleared directly rather than through DoSwitch, so DOSS outputs and
                ' blnIsSwitching are not involved and CircuitCheck is not called.
                With SwitchedCircuit(0)
                    myK8055.DigitalClear(.DigOutChannel)
                    .IsClosed = False
                    Form1.btnSwitch1.Enabled = False
                End With

                With SwitchedCircuit(2)
                    myK8055.DigitalClear(.DigOutChannel)
                    .IsClosed = False
                    Form1.btnSwitch3.Enabled = False
                End With

                With SwitchedCircuit(3)
                    myK8055.DigitalClear(.DigOutChannel)
                    .IsClosed = False
                    Form1.btnSwitch4.Enabled = False
                End With

                With SwitchedCircuit(4)
                    myK8055.DigitalClear(SwitchedCircuit(4).DigOutChannel)
                    .IsClosed = False
                    Form1.btnSwitch5.Enabled = False
                End With

                SwitchFan(False)
                DrawFan()
                DrawSwitch()

            End If

            If .blnTempFatalAlarm Then

                With SwitchedCircuit(0)
                    myK8055.DigitalClear(.DigOutChannel)
                    .IsClosed = False
                    Form1.btnSwitch1.Enabled = False
                End With

                With SwitchedCircuit(2)
                    myK8055.DigitalClear(.DigOutChannel)
                    .IsClosed = False
                    Form1.btnSwitch3.Enabled = False
                End With

                With SwitchedCircuit(3)
                    myK8055.DigitalClear(.DigOutChannel)
                    .IsClosed = False
                    Form1.btnSwitch4.Enabled = False
                End With

                With SwitchedCircuit(4)
                    myK8055.DigitalClear(SwitchedCircuit(4).DigOutChannel)
                    .IsClosed = False
                    Form1.btnSwitch5.Enabled = False
                End With

                AlarmStatus.AutomatedAction = "Automatic shutdown has been commanded."

            End If

            ' The guard makes each alarm mail only once. Only init_app and the battery-only
            ' recovery in CheckAlarms set blnAlarmEmailSend back to False.
            If .blnAlarmPresent = True And .blnAlarmEmailSend = False Then
                Log("Alarm detected: " & AlarmStatus.Description & ", executed automated action : " & AlarmStatus.AutomatedAction, "Program", "E")
                do_sendmail()

                .blnAlarmEmailSend = True

            End If

        End With

    End Sub

    ''' <summary>
    ''' Lite mode drives only switches 3 and 4, the same ones it draws and reports.
    ''' </summary>
    Public Sub set_all_switches()

        If Not cThisApp.blnLite Then
            For i As Integer = 0 To 4
                set_switch(i)
            Next
        Else
            For i As Integer = 3 To 4
                set_switch(i)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Drives one switch's outputs to its stored IsClosed without changing that state, then reads
    ''' the feedback. blnSwitchGood becomes True when the input agrees: closed with the input high,
    ''' or open with the input low. A negative channel skips the read and leaves blnSwitchGood as it
    ''' was.
    ''' </summary>
    Public Sub set_switch(ByVal intSwitch As Integer)

        'myK8055 heeft de switch subs
        With SwitchedCircuit(intSwitch)

            .blnIsSwitching = True

            If .IsClosed Then

                'This is the function that will switch the digital switch on, setting the output
                myK8055.DigitalSet(.DigOutChannel)
                ' As in DoSwitch, closing a DOSS switch pulses its DOSS output for DOSS_DELAY ms.
                If .DOSS Then
                    myK8055.DigitalSet(.DigOutChannelDOSS)
                    Sleep(DOSS_DELAY)
                    myK8055.DigitalClear(.DigOutChannelDOSS)
                End If
                If .DigInChannel >= 0 Then
                    If myK8055.DigitalGet(.DigInChannel) Then
                        .blnSwitchGood = True
                    Else
                        .blnSwitchGood = False
                    End If
                End If

            Else

                'This is the function that will switch the digital switch off, clearing the output
                myK8055.DigitalClear(.DigOutChannel)
                ' Opening clears the DOSS output too, the same way DoSwitch does.
                If .DOSS Then myK8055.DigitalClear(.DigOutChannelDOSS)
                If .DigInChannel >= 0 Then
                    If myK8055.DigitalGet(.DigInChannel) Then
                        .blnSwitchGood = False
                    Else
                        .blnSwitchGood = True
                    End If
                End If

            End If

            .blnIsSwitching = False

        End With

    End Sub

    ''' <summary>
    ''' Sets or clears the temperature meter's warning output, which acts as the fan output. An
    ''' active fire alarm overrides the request: the output is cleared and blnFanIsOn is forced
    ''' False. Otherwise blnFanIsOn is left for the caller to set, as CheckTemp does before it calls
    ''' this.
    ''' </summary>
    Public Sub SwitchFan(ByVal blnOn As Boolean)

        With AlarmStatus

            If .blnFireAlarm Then 'make sure no fire alarm is active
                myK8055.DigitalClear(MeterCircuit(1).intDigitalOutWarning)
                blnFanIsOn = False
            Else
                If blnOn Then
                    myK8055.DigitalSet(MeterCircuit(1).intDigitalOutWarning)
                Else
                    myK8055.DigitalClear(MeterCircuit(1).intDigitalOutWarning)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Reads only blnFanIsOn, so it must be called after that flag is updated: orange means the fan
    ''' is running and green means it is off.
    ''' </summary>
    Public Sub DrawFan()

        With Form1

            If blnFanIsOn Then
                .lblTempAction.Text = "FAN ON"
                .lblTempAction.ForeColor = Col_Meter_Warning
                .RectTempAction.BorderColor = Col_Meter_Warning
            Else
                .lblTempAction.Text = "FAN OFF"
                .lblTempAction.ForeColor = Col_Meter_OK
                .RectTempAction.BorderColor = Col_Meter_OK
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sends the report from get_current_status as the mail body. The subject switches to the alert
    ''' form, with the alarm description, while blnAlarmPresent is True. intSMTPSend counts every
    ''' attempt; on failure intSMTPFailed is incremented and strSMTPErrorMessage takes whatever
    ''' strErrorMessage holds after the call.
    ''' </summary>
    Public Sub do_sendmail()

        Dim strBody As String
        Dim strSubject As String
        Dim strErrorMessage As String = ""

        strSubject = Email.SubjectPrefix & "DARES Station info from " & StationInfo.StationCode
        If AlarmStatus.blnAlarmPresent Then strSubject = Email.SubjectPrefix & " !!! DARES Station alert from " & StationInfo.StationCode & " " & AlarmStatus.Description & " !!!"

        strBody = get_current_status()

        Log("SendMail, subject: " & strSubject, "Program", "I")
        InternetStatus.intSMTPSend += 1
        If Not ModEmail.SendMail(Email.Username, Email.Password, Email.AddressFrom, Email.SMTP, Email.AddressTo, Email.AddressCc, strSubject, strBody, cThisApp.strLogfileName, strErrorMessage) Then
            InternetStatus.intSMTPFailed += 1
            InternetStatus.strSMTPErrorMessage = strErrorMessage
        End If
    End Sub

    ''' <summary>
    ''' Builds the plain-text report used as the mail body. It lists the switch states (only 3 and 4
    ''' in lite mode), both meter values with their class, the fan state, the five alarm flags and
    ''' the contact info, separated by CRLF. When an alarm is present, the alert line replaces the
    ''' overview header instead of being added to it.
    ''' </summary>
    Public Function get_current_status() As String

        Dim strBody As String = "Status overview of " & StationInfo.StationCode & " at " & Now() & vbCrLf


        If AlarmStatus.blnAlarmPresent Then
            strBody = " !!! DARES Station alert from " & StationInfo.StationCode & " " & AlarmStatus.Description & " !!!" & vbCrLf & vbCrLf & AlarmStatus.AutomatedAction & vbCrLf & vbCrLf
        End If


        If cThisApp.blnLite Then
            For i As Integer = 3 To 4
                strBody = strBody & vbCrLf & "Switch " & SwitchedCircuit(i).Label & " is "
                If SwitchedCircuit(i).IsClosed Then
                    strBody = strBody & "closed."
                Else
                    strBody = strBody & "open."
                End If
            Next i
        Else
            For i As Integer = 0 To 4
                strBody = strBody & vbCrLf & "Switch " & SwitchedCircuit(i).Label & " is "
                If SwitchedCircuit(i).IsClosed Then
                    strBody = strBody & "closed."
                Else
                    strBody = strBody & "open."
                End If
            Next i
        End If

        strBody = strBody & vbCrLf

        For i As Integer = 0 To 1
            ' An example line is "Meter Voltage, Value = 12.55V., Meter Alarm : OK"; the "##0.00"
            ' format always gives two decimals. A MeterAlarm of 0, before any reading, adds no
            ' alarm text.
            strBody = strBody & vbCrLf & "Meter " & MeterCircuit(i).Label & ", Value = " & Format(MeterCircuit(i).MeterValue, "##0.00") & MeterCircuit(i).MeterUnits
            Select Case MeterCircuit(i).MeterAlarm
                Case MeterAlarms.LowFatal
                    strBody = strBody & ", Meter Alarm : Low Fatal"
                Case MeterAlarms.LowWarning
                    strBody = strBody & ", Meter Alarm : Low Warning"
                Case MeterAlarms.OK
                    strBody = strBody & ", Meter Alarm : OK"
                Case MeterAlarms.HighWarning
                    strBody = strBody & ", Meter Alarm : High Warning"
                Case MeterAlarms.HighFatal
                    strBody = strBody & ", Meter Alarm : High Fatal"
            End Select
        Next i
        strBody = strBody & vbCrLf

        If blnFanIsOn Then
            strBody = strBody & "Fan is ON" & vbCrLf
        Else
            strBody = strBody & "Fan is OFF" & vbCrLf
        End If


        strBody = strBody & vbCrLf & "Alarm overview:" & vbCrLf

        If AlarmStatus.blnFireAlarm Then
            strBody = strBody & vbCrLf & "Fire Alarm is active."
        Else
            strBody = strBody & vbCrLf & "Fire Alarm is NOT active."
        End If

        If AlarmStatus.blnTempFatalAlarm Then
            strBody = strBody & vbCrLf & "Temp Fatal Alarm is active."
        Else
            strBody = strBody & vbCrLf & "Temp Fatal is NOT active."
        End If

        If AlarmStatus.blnVoltageLowAlarm Then
            strBody = strBody & vbCrLf & "Voltage Low Alarm is active."
        Else
            strBody = strBody & vbCrLf & "Voltage Low Alarm is NOT active."
        End If

        If AlarmStatus.blnVoltageHighAlarm Then
            strBody = strBody & vbCrLf & "Voltage High Alarm is active."
        Else
            strBody = strBody & vbCrLf & "Voltage High Alarm is NOT active."
        End If

        If AlarmStatus.blnBatteryOnlyAlarm Then
            strBody = strBody & vbCrLf & "Battery Only Alarm is active."
        Else
            strBody = strBody & vbCrLf & "Battery Only Alarm is NOT active."
        End If

        strBody = strBody & vbCrLf & vbCrLf & "Contact info:" & vbCrLf & StationInfo.ContactInfo

        get_current_status = strBody

    End Function

    ''' <summary>
    ''' Returns "I" when the last feedback read agreed with IsClosed and "E" otherwise. CheckSwitch
    ''' marks switches without feedback as good, so they report "I".
    ''' </summary>
    Public Function get_switch_severity(ByVal intSwitch As Integer) As String

        get_switch_severity = "I"

        If SwitchedCircuit(intSwitch).blnSwitchGood Then
            get_switch_severity = "I"
        Else
            get_switch_severity = "E"
        End If

    End Function

    ''' <summary>
    ''' Gives, for example, "TRU=closed " with a trailing space, so results can be joined directly.
    ''' </summary>
    Public Function get_switch_settings(ByVal intSwitch As Integer) As String

        get_switch_settings = ""

        If SwitchedCircuit(intSwitch).IsClosed Then
            get_switch_settings = get_switch_settings & SwitchedCircuit(intSwitch).Label & "=closed "
        Else
            get_switch_settings = get_switch_settings & SwitchedCircuit(intSwitch).Label & "=open "
        End If

    End Function

    ''' <summary>
    ''' Full mode lists all five switches and lite mode only 3 and 4, for example "Winlink TRX=open
    ''' Transponder=closed ".
    ''' </summary>
    Public Function get_switch_settings_combined() As String

        get_switch_settings_combined = ""

        If Not cThisApp.blnLite Then

            For intSwitch As Integer = 0 To 2
                If SwitchedCircuit(intSwitch).IsClosed Then
                    get_switch_settings_combined = get_switch_settings_combined & SwitchedCircuit(intSwitch).Label & "=closed "
                Else
                    get_switch_settings_combined = get_switch_settings_combined & SwitchedCircuit(intSwitch).Label & "=open "
                End If
            Next
        End If

        For intSwitch As Integer = 3 To 4
            If SwitchedCircuit(intSwitch).IsClosed Then
                get_switch_settings_combined = get_switch_settings_combined & SwitchedCircuit(intSwitch).Label & "=closed "
            Else
                get_switch_settings_combined = get_switch_settings_combined & SwitchedCircuit(intSwitch).Label & "=open "
            End If
        Next


    End Function

    ''' <summary>
    ''' A raw reading of 60 on the temperature input gives "Voltage:12.55 Temp:23.53"; "0.00" always
    ''' prints two decimals.
    ''' </summary>
    Public Function get_meter_values_combined() As String

        get_meter_values_combined = MeterCircuit(0).Label & ":" & Format(MeterCircuit(0).MeterValue, "0.00") & " " &
            MeterCircuit(1).Label & ":" & Format(MeterCircuit(1).MeterValue, "0.00")

    End Function

    Public Function get_meter_values(ByVal intMeter As Integer) As String
        get_meter_values = MeterCircuit(intMeter).Label & ":" & Format(MeterCircuit(intMeter).MeterValue, "0.00")
    End Function

    ''' <summary>
    ''' Maps each meter's class to I, W or E and returns the worse of the two. With the voltage in a
    ''' warning band and the temperature high fatal, the result is "E", because the E test runs last
    ''' and overrides W. A meter not yet classified counts as "I".
    ''' </summary>
    Public Function get_meter_severity_combined() As String

        Dim strSeverityZero As String = "I"
        Dim strSeverityone As String = "I"
        Dim strSeveritytot As String

        'Meter circuit 0

        Select Case MeterCircuit(0).MeterAlarm

            Case MeterAlarms.LowFatal
                strSeverityZero = "E"

            Case MeterAlarms.LowWarning
                strSeverityZero = "W"

            Case MeterAlarms.OK
                strSeverityZero = "I"

            Case MeterAlarms.HighWarning
                strSeverityZero = "W"

            Case MeterAlarms.HighFatal
                strSeverityZero = "E"

        End Select

        Select Case MeterCircuit(1).MeterAlarm

            Case MeterAlarms.LowFatal
                strSeverityone = "E"

            Case MeterAlarms.LowWarning
                strSeverityone = "W"

            Case MeterAlarms.OK
                strSeverityone = "I"

            Case MeterAlarms.HighWarning
                strSeverityone = "W"

            Case MeterAlarms.HighFatal
                strSeverityone = "E"

        End Select

        strSeveritytot = "I"
        If strSeverityZero = "W" Or strSeverityone = "W" Then strSeveritytot = "W"
        If strSeverityZero = "E" Or strSeverityone = "E" Then strSeveritytot = "E"

        get_meter_severity_combined = strSeveritytot

    End Function


    ''' <summary>
    ''' Returns the same mapping for a single meter: the fatal classes give "E", the warning classes
    ''' "W", and OK or an unset class "I".
    ''' </summary>
    Public Function get_meter_severity(ByVal intMeter As Integer) As String


        Dim strSeverity As String = "I"

        'meter
        Select Case MeterCircuit(intMeter).MeterAlarm

            Case MeterAlarms.LowFatal
                strSeverity = "E"

            Case MeterAlarms.LowWarning
                strSeverity = "W"

            Case MeterAlarms.OK
                strSeverity = "I"

            Case MeterAlarms.HighWarning
                strSeverity = "W"

            Case MeterAlarms.HighFatal
                strSeverity = "E"

        End Select

        get_meter_severity = strSeverity

    End Function

    ''' <summary>
    ''' Copies both meters' current value, class colour and trend into Form1. The indicator goes to
    ''' ScaleLeft + CInt(value / ScaleRange * ScaleWidth), so a voltage of 12.5 with ScaleLeft 205
    ''' and ScaleWidth 70 puts it at 205 + 35 = 240. The formula counts from a scale start of 0, as
    ''' Define_Meters sets both meters.
    ''' </summary>
    Public Sub DrawMeter()

        For i As Integer = 0 To 1

            With MeterCircuit(i)

                Select Case i

                    Case 0

                        Form1.lblVoltageValue.Text = Format(.MeterValue, "##0.0")

                        Select Case .MeterAlarm
                            Case MeterAlarms.LowFatal
                                ' With on an array element works on the element itself, so the
                                ' chosen colour is stored in MeterCircuit(i).MeterColor.
                                .MeterColor = Col_Meter_Fatal
                            Case MeterAlarms.LowWarning
                                .MeterColor = Col_Meter_Warning
                            Case MeterAlarms.OK
                                .MeterColor = Col_Meter_OK
                            Case MeterAlarms.HighWarning
                                .MeterColor = Col_Meter_Warning
                            Case MeterAlarms.HighFatal
                                .MeterColor = Col_Meter_Fatal
                        End Select

                        Form1.RectVoltage.BorderColor = .MeterColor
                        Form1.lblVoltageValue.ForeColor = .MeterColor

                        Form1.lblMeter0Indicator.Left = .ScaleLeft + CInt(.MeterValue / .ScaleRange * .ScaleWidth)
                        Form1.lblMeter0Indicator.ForeColor = .MeterColor
                        Form1.lblMeter0_TrendVector.Text = .TrendVector

                    Case 1

                        Form1.lblTempValue.Text = Format(.MeterValue, "##0.0")

                        Select Case .MeterAlarm
                            Case MeterAlarms.LowFatal
                                .MeterColor = Col_Meter_Fatal
                            Case MeterAlarms.LowWarning
                                .MeterColor = Col_Meter_Warning
                            Case MeterAlarms.OK
                                .MeterColor = Col_Meter_OK
                            Case MeterAlarms.HighWarning
                                .MeterColor = Col_Meter_Warning
                            Case MeterAlarms.HighFatal
                                .MeterColor = Col_Meter_Fatal
                        End Select

                        Form1.RectTemperature.BorderColor = .MeterColor
                        Form1.lblTempValue.ForeColor = .MeterColor

                        Form1.lblMeter1Indicator.Left = .ScaleLeft + CInt(.MeterValue / .ScaleRange * .ScaleWidth)
                        Form1.lblMeter1Indicator.ForeColor = .MeterColor
                        Form1.lblMeter1_TrendVector.Text = .TrendVector

                End Select
            End With
        Next

    End Sub

    ''' <summary>
    ''' Follows blnCurrent, the live input, so the box turns green again when the input drops, even
    ''' though blnPressed and AlarmStatus.blnFireAlarm stay latched.
    ''' </summary>
    Public Sub DrawFireAlarm()
        With Form1

            If DigiInputs(0).blnCurrent Then
                .RectFireAlarm.BorderColor = Col_Alarm_On
                .RectFireAlarm.FillStyle = FillStyle.Solid
                .RectFireAlarm.FillColor = Col_Alarm_On
                .lblFireAlarm.ForeColor = Col_Alarm_On
                .lblFireAlarm.Text = "!! Fire !!"
            Else
                .RectFireAlarm.BorderColor = Col_Alarm_Off
                .RectFireAlarm.FillStyle = FillStyle.Solid
                .RectFireAlarm.FillColor = Col_Alarm_Off
                .lblFireAlarm.ForeColor = Col_Alarm_Off
                .lblFireAlarm.Text = "No fire "
            End If
        End With
    End Sub

    ''' <summary>
    ''' Repaints the contact symbol and button caption of every switch from IsClosed and
    ''' blnSwitchGood. An open switch is tan; a closed one is green, or orange when it has a
    ''' feedback channel that did not confirm. contact1 shows the closed position and contact2 the
    ''' open one, and each button offers the opposite action. In lite mode only circuits with
    ''' blnLitePart True are touched.
    ''' </summary>
    Public Sub DrawSwitch()

        'Draw the switches circuits

        For i As Integer = 0 To 4

            Dim colBorder As Color

            'constants instellen
            With SwitchedCircuit(i)

                If .IsClosed Then
                    colBorder = Col_Switch_Closed_Confirmed
                    If .DigInChannel >= 0 Then
                        If Not .blnSwitchGood Then colBorder = Col_Switch_Closed_Unconfirmed
                    End If
                Else
                    colBorder = Col_Switch_Open
                End If

                Select Case i

                    Case Is = 0

                        'Designate the borders because each image item is not a single rectangle/ use of image control
                        If cThisApp.blnLite = False Or (cThisApp.blnLite = True And .blnLitePart = True) Then
                            Form1.ls1_contact1.BorderColor = colBorder
                            Form1.ls1_contact2.BorderColor = colBorder

                            If .IsClosed = True Then
                                Form1.ls1_contact1.Visible = True
                                Form1.ls1_contact2.Visible = False
                                Form1.btnSwitch1.Text = PushButtonOpen
                            Else
                                Form1.ls1_contact1.Visible = False
                                Form1.ls1_contact2.Visible = True
                                Form1.btnSwitch1.Text = PushButtonClose
                            End If
                        End If
                    Case Is = 1

                        'Designate the borders because each image item is not a single rectangle/ use of image control
                        If cThisApp.blnLite = False Or (cThisApp.blnLite = True And .blnLitePart = True) Then
                            Form1.ls2_contact1.BorderColor = colBorder
                            Form1.ls2_contact2.BorderColor = colBorder

                            If .IsClosed = True Then
                                Form1.ls2_contact1.Visible = True
                                Form1.ls2_contact2.Visible = False
                                Form1.btnSwitch2.Text = PushButtonOpen
                            Else
                                Form1.ls2_contact1.Visible = False
                                Form1.ls2_contact2.Visible = True
                                Form1.btnSwitch2.Text = PushButtonClose
                            End If
                        End If
                    Case Is = 2

                        'Designate the borders because each image item is not a single rectangle/ use of image control
                        If cThisApp.blnLite = False Or (cThisApp.blnLite = True And .blnLitePart = True) Then
                            Form1.ls3_contact1.BorderColor = colBorder
                            Form1.ls3_contact2.BorderColor = colBorder

                            If .IsClosed = True Then
                                Form1.ls3_contact1.Visible = True
                                Form1.ls3_contact2.Visible = False
                                Form1.btnSwitch3.Text = PushButtonOpen
                            Else
                                Form1.ls3_contact1.Visible = False
                                Form1.ls3_contact2.Visible = True
                                Form1.btnSwitch3.Text = PushButtonClose
                            End If
                        End If
                    Case Is = 3

                        'Designate the borders because each image item is not a single rectangle/ use of image control
                        If cThisApp.blnLite = False Or (cThisApp.blnLite = True And .blnLitePart = True) Then
                            Form1.ls4_contact1.BorderColor = colBorder
                            Form1.ls4_contact2.BorderColor = colBorder

                            If .IsClosed = True Then
                                Form1.ls4_contact1.Visible = True
                                Form1.ls4_contact2.Visible = False
                                Form1.btnSwitch4.Text = PushButtonOpen
                            Else
                                Form1.ls4_contact1.Visible = False
                                Form1.ls4_contact2.Visible = True
                                Form1.btnSwitch4.Text = PushButtonClose
                            End If
                        End If
                    Case Is = 4

                        'Designate the borders because each image item is not a single rectangle/ use of image control
                        If cThisApp.blnLite = False Or (cThisApp.blnLite = True And .blnLitePart = True) Then
                            Form1.ls5_contact1.BorderColor = colBorder
                            Form1.ls5_contact2.BorderColor = colBorder

                            If .IsClosed = True Then
                                Form1.ls5_contact1.Visible = True
                                Form1.ls5_contact2.Visible = False
                                Form1.btnSwitch5.Text = PushButtonOpen
                            Else
                                Form1.ls5_contact1.Visible = False
                                Form1.ls5_contact2.Visible = True
                                Form1.btnSwitch5.Text = PushButtonClose
                            End If
                        End If
                End Select

            End With

        Next

    End Sub

    ''' <summary>
    ''' Reads the fire input. blnCurrent mirrors the input on every call, while blnPressed only ever
    ''' goes from False to True here, so one high reading is enough for CheckAlarms to raise the
    ''' fire alarm.
    ''' </summary>
    Public Sub CheckDigiInputs()

        With DigiInputs(0)

            If myK8055.DigitalGet(.intDigitalIn) Then
                .blnPressed = True
                .blnCurrent = True
            Else
                .blnCurrent = False
            End If

        End With

    End Sub

    ''' <summary>
    ''' Controls the fan from the temperature class, with hysteresis. HighWarning (30..60) starts
    ''' the fan and resets its minute counter. The fan stops only when the class is back to OK, the
    ''' counter exceeds intFanMinimumMinutes and the value is 5 below the warning threshold. At 27
    ''' the class is OK, but 27 + 5 = 32 is not below 30, so the fan keeps running; at 24.9 it may
    ''' stop. A HighFatal class changes nothing here.
    ''' </summary>
    Public Sub CheckTemp()

        Select Case MeterCircuit(1).MeterAlarm

            Case MeterAlarms.OK

                If blnFanIsOn Then
                    ' Nothing in this module increases intFanOnMinutes; it is only reset to 0 when
                    ' the fan starts.
                    If intFanOnMinutes > intFanMinimumMinutes And MeterCircuit(1).MeterValue + 5 < MeterCircuit(1).minHighWarningValue Then
                        blnFanIsOn = False
                        SwitchFan(blnFanIsOn)
                        DrawFan()
                    End If
                End If

            Case MeterAlarms.HighWarning

                If Not blnFanIsOn Then
                    blnFanIsOn = True
                    intFanOnMinutes = 0
                    SwitchFan(blnFanIsOn)
                    DrawFan()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Turns the meter classes, the switch 0 feedback and the latched fire input into AlarmStatus
    ''' flags. The temperature, voltage and fire alarms latch: each is set once and nothing here
    ''' clears it. Every newly raised alarm overwrites Description. When several are raised in one
    ''' call, the last in the order temperature, voltage low, voltage high, battery-only, fire is
    ''' the one shown.
    ''' </summary>
    Public Sub CheckAlarms()

        'Meter Temp> 60 is fatal alarm 
        If Not AlarmStatus.blnTempFatalAlarm Then
            If MeterCircuit(1).MeterAlarm = MeterAlarms.HighFatal Then
                AlarmStatus.blnTempFatalAlarm = True
                AlarmStatus.Description = "Temp Fatal Alarm detected."
                AlarmStatus.blnAlarmPresent = True
            End If
        End If

        If Not AlarmStatus.blnVoltageLowAlarm Then
            If MeterCircuit(0).MeterAlarm = MeterAlarms.LowFatal Then
                AlarmStatus.blnVoltageLowAlarm = True
                AlarmStatus.Description = "Voltage Low Alarm detected."
                AlarmStatus.blnAlarmPresent = True
            End If
        End If

        If Not AlarmStatus.blnVoltageHighAlarm Then
            If MeterCircuit(0).MeterAlarm = MeterAlarms.HighFatal Then
                AlarmStatus.blnVoltageHighAlarm = True
                AlarmStatus.Description = "Voltage High Alarm detected."
                AlarmStatus.blnAlarmPresent = True
            End If
        End If

        ' In full mode, mains counts as present when switch 0 is closed and confirmed. The
        ' battery-only alarm is raised only while no other alarm is present. When mains returns it
        ' is cleared, together with blnAlarmPresent and blnAlarmEmailSend, so a later alarm will
        ' be mailed again.
        If Not cThisApp.blnLite Then

            If Not AlarmStatus.blnAlarmPresent Then

                If SwitchedCircuit(0).IsClosed And SwitchedCircuit(0).blnSwitchGood Then
                    AlarmStatus.blnBatteryOnlyAlarm = False
                    ChargerPowered(True)
                Else
                    AlarmStatus.blnBatteryOnlyAlarm = True
                    ChargerPowered(False)
                    Control(1, False, False)
                    AlarmStatus.Description = "Battery Only Alarm detected. AC Mains seems to be lost."
                    AlarmStatus.blnAlarmPresent = True
                End If
            End If

            If AlarmStatus.blnBatteryOnlyAlarm Then
                If SwitchedCircuit(0).IsClosed And SwitchedCircuit(0).blnSwitchGood Then
                    AlarmStatus.blnBatteryOnlyAlarm = False
                    ChargerPowered(True)
                    AlarmStatus.blnAlarmPresent = False
                    Log("Alarm reset: " & AlarmStatus.Description, "Program", "I")

                    AlarmStatus.blnAlarmEmailSend = False
                End If
            End If

        End If

        ' Uses the latched blnPressed rather than blnCurrent, so even a brief fire input raises
        ' the alarm.
        If Not AlarmStatus.blnFireAlarm Then
            If DigiInputs(0).blnPressed Then
                AlarmStatus.blnFireAlarm = True
                AlarmStatus.Description = "Fire Alarm detected."
                AlarmStatus.blnAlarmPresent = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads both analog inputs, scales the raw 0..255 value linearly onto 0..ScaleRange, sorts the
    ''' result into a band and sets the trend arrow. A raw value of 128 on the voltage meter gives
    ''' 128 * 25 / 255 = 12.55, which falls in the OK band 10..16.
    ''' </summary>
    Public Sub CheckAnalogIn()

        Dim intAnalog As Integer

        For i As Integer = 0 To 1

            Dim scaleMultiplier As Double

            'scale = 255 (Decimaal 0 .. 255)

            With MeterCircuit(i)

                scaleMultiplier = .ScaleRange / 255
                intAnalog = myK8055.AnalogGet(.intAnalogIn)
                .MeterValue = intAnalog * scaleMultiplier

                ' Bands are tested from low to high, and a later match overwrites an earlier one.
                ' MeterAlarm is not cleared first, so a value that matches no band keeps the
                ' previous class. Each band includes its lower end and excludes its upper end, so
                ' exactly 16.0 is high fatal, not OK.
                If .minLowFatalValue <> .maxLowFatalValue Then
                    If DblBetween(.MeterValue, .minLowFatalValue, .maxLowFatalValue) Then
                        .MeterAlarm = MeterAlarms.LowFatal
                    End If
                End If
                If .minLowWarningValue <> .maxLowWarningValue Then
                    If DblBetween(.MeterValue, .minLowWarningValue, .maxLowWarningValue) Then
                        .MeterAlarm = MeterAlarms.LowWarning
                    End If
                End If
                If .minOKValue <> .maxOKValue Then
                    If DblBetween(.MeterValue, .minOKValue, .maxOKValue) Then
                        .MeterAlarm = MeterAlarms.OK
                    End If
                End If
                If .minHighWarningValue <> .maxHighWarningValue Then
                    If DblBetween(.MeterValue, .minHighWarningValue, .maxHighWarningValue) Then
                        .MeterAlarm = MeterAlarms.HighWarning
                    End If
                End If
                If .minHighFatalValue <> .maxHighFatalValue Then
                    If DblBetween(.MeterValue, .minHighFatalValue, .maxHighFatalValue) Then
                        .MeterAlarm = MeterAlarms.HighFatal
                    End If
                End If

                ' The ends of the scale are forced: at or below minLowFatalValue means LowFatal,
                ' and at or above maxHighFatalValue means HighFatal. This also catches the top
                ' border that the half-open band test misses, so a raw 255 gives 25.0 and
                ' HighFatal.
                If .MeterValue <= .minLowFatalValue Then
                    .MeterAlarm = MeterAlarms.LowFatal
                End If

                If .MeterValue >= .maxHighFatalValue Then
                    .MeterAlarm = MeterAlarms.HighFatal
                End If

                'Trend indicator
                If Math.Abs(.MeterValue - .MeterLastValue) >= .Meter_Large_Change Then
                    If .MeterValue > .MeterLastValue Then
                        .TrendVector = "^^^"
                    Else
                        .TrendVector = "vvv"
                    End If
                End If
                If Math.Abs(.MeterValue - .MeterLastValue) < .Meter_Large_Change Then
                    If .MeterValue > .MeterLastValue Then
                        .TrendVector = "=^^"
                    Else
                        .TrendVector = "=vv"
                    End If
                End If
                If Math.Abs(.MeterValue - .MeterLastValue) < .Meter_Medium_Change Then
                    If .MeterValue > .MeterLastValue Then
                        .TrendVector = "==^"
                    Else
                        .TrendVector = "==v"
                    End If
                End If
                If Math.Abs(.MeterValue - .MeterLastValue) < .Meter_Small_Change Then
                    .TrendVector = "==="
                End If
                ' Saved after the trend is chosen, so the next call compares against this reading.
                .MeterLastValue = .MeterValue
            End With

        Next

    End Sub

    ''' <summary>
    ''' Returns True when dblVal lies in [lower, upper), with the two borders accepted in either
    ''' order. DblBetween(10, 16, 10) and DblBetween(15.99, 10, 16) are True, while DblBetween(16,
    ''' 10, 16) is False.
    ''' </summary>
    Public Function DblBetween(ByVal dblVal As Double, ByVal dblBorder1 As Double, ByVal dblBorder2 As Double) As Boolean

        Dim dblLower As Double
        Dim dblUpper As Double

        dblLower = DblMin(dblBorder1, dblBorder2)
        dblUpper = DblMax(dblBorder1, dblBorder2)

        DblBetween = False

        If dblVal >= dblLower And dblVal < dblUpper Then
            DblBetween = True
        Else
            DblBetween = False
        End If

    End Function

    ''' <summary>
    ''' Returns the larger value, or the first one when they are equal.
    ''' </summary>
    Public Function DblMax(ByVal dblVal1 As Double, ByVal dblVal2 As Double) As Double

        DblMax = dblVal1

        If dblVal2 > dblVal1 Then
            DblMax = dblVal2
        End If

    End Function

    ''' <summary>
    ''' Returns the smaller value, or the first one when they are equal.
    ''' </summary>
    Public Function DblMin(ByVal dblVal1 As Double, ByVal dblVal2 As Double) As Double

        DblMin = dblVal1

        If dblVal2 < dblVal1 Then
            DblMin = dblVal2
        End If

    End Function

    ''' <summary>
    ''' Re-reads feedback for each switch in use (only 3 and 4 in lite mode) and sets blnSwitchGood
    ''' to whether the input matches IsClosed. A switch without a channel above 0 counts as good. If
    ''' a switch is being driven at that moment, the loop ends there, so it and every later switch
    ''' keep their previous result for this pass.
    ''' </summary>
    Public Sub CheckSwitch()

        Dim intFirst As Integer
        Dim blnReadK8055 As Boolean

        If cThisApp.blnLite Then
            intFirst = 3
        Else
            intFirst = 0
        End If

        For i As Integer = intFirst To 4

            With SwitchedCircuit(i)

                If .blnIsSwitching Then Exit For


                If .DigInChannel > 0 Then 'A negative channel indicates no feedback is available.

                    blnReadK8055 = myK8055.DigitalGet(.DigInChannel)

                    If .IsClosed Then
                        If blnReadK8055 Then
                            .blnSwitchGood = True
                        Else
                            .blnSwitchGood = False
                        End If
                    Else
                        If blnReadK8055 Then
                            .blnSwitchGood = False
                        Else
                            .blnSwitchGood = True
                        End If
                    End If

                Else

                    .blnSwitchGood = True

                End If

            End With
        Next

    End Sub

    ''' <summary>
    ''' Draws the fixed rails: AC mains at y 40, DC plus at y 240 and DC minus at y 440, all from x
    ''' 70 to x 670, with their labels right-aligned to x 70. Full mode splits DC plus at a bus bar
    ''' between x 550 and 560, drawn as two uprights and two diagonals meeting at the rail; lite
    ''' mode hides it and draws one continuous line. Every line starts white until CircuitCheck
    ''' colours it.
    ''' </summary>
    Public Sub Draw_HorizontalLines()

        With Form1

            'Draw the Mains power line and VDC circuit
            .lblACMain.Top = 40
            .lblACMain.Left = LeftOfCircuit - .lblACMain.Width
            .lsACMains.StartPoint = New Point(LeftOfCircuit, 40)
            .lsACMains.EndPoint = New Point(670, 40)
            .lsACMains.BorderColor = Col_Circuit_Unknown

            If cThisApp.blnLite Then

                .lblDCPlus.Top = 240
                .lblDCPlus.Left = LeftOfCircuit - .lblDCPlus.Width
                .lblDCPlus.ForeColor = Col_Labels
                .lsDCPlusRight.StartPoint = New Point(LeftOfCircuit, 240)
                .lsDCPlusRight.EndPoint = New Point(670, 240)
                .lsDCPlusRight.BorderColor = Col_Circuit_Unknown
                .lsDCPlusLeft.Visible = False
                .ls9_1.Visible = False
                .ls9_2.Visible = False
                .ls9_3.Visible = False
                .ls9_4.Visible = False

            Else

                'To the positive rail
                .lblDCPlus.Top = 240
                .lblDCPlus.Left = LeftOfCircuit - .lblDCPlus.Width
                .lblDCPlus.ForeColor = Col_Labels
                .lsDCPlusLeft.StartPoint = New Point(LeftOfCircuit, 240)
                .lsDCPlusLeft.EndPoint = New Point(550, 240)
                .lsDCPlusLeft.BorderColor = Col_Circuit_Unknown

                'BusBar connector to the VDC to the left lines
                .ls9_1.StartPoint = New Point(550, 230)
                .ls9_1.EndPoint = New Point(550, 250)
                .ls9_1.BorderColor = Col_Circuit_Unknown

                .ls9_2.StartPoint = New Point(560, 230)
                .ls9_2.EndPoint = New Point(560, 250)
                .ls9_2.BorderColor = Col_Circuit_Unknown

                .ls9_3.StartPoint = New Point(560, 230)
                .ls9_3.EndPoint = New Point(550, 240)
                .ls9_3.BorderColor = Col_Circuit_Unknown

                .ls9_4.StartPoint = New Point(560, 250)
                .ls9_4.EndPoint = New Point(550, 240)
                .ls9_4.BorderColor = Col_Circuit_Unknown

                'BusBar connector to the VDC to the right line
                .lsDCPlusRight.StartPoint = New Point(560, 240)
                .lsDCPlusRight.EndPoint = New Point(670, 240)
                .lsDCPlusRight.BorderColor = Col_Circuit_Unknown

            End If

            'to the negative rail
            .lblDCMin.Top = 440
            .lblDCMin.Left = LeftOfCircuit - .lblDCMin.Width
            .lblDCMin.ForeColor = Col_Labels
            .lsDCMin.StartPoint = New Point(LeftOfCircuit, 440)
            .lsDCMin.EndPoint = New Point(670, 440)
            .lsDCMin.BorderColor = Col_Circuit_Unknown

        End With

    End Sub

    ''' <summary>
    ''' Full mode only: draws the charger branch, which leaves switch 0's wire at top + 100, runs
    ''' out to x 730 and goes down through the charger box to top + 320. With switch 0 at top 40,
    ''' that is a horizontal line at y 140, the box from y 160 to 200 and a wire down to y 360. The
    ''' two "charging..." labels go 140 px below the tops of switches 1 and 2, and CircuitCheck
    ''' decides whether they show.
    ''' </summary>
    Public Sub Draw_Charging()

        With Form1

            If Not cThisApp.blnLite Then

                .ls_charging_1.StartPoint = New Point(SwitchedCircuit(0).left, SwitchedCircuit(0).top + 100)
                .ls_charging_1.EndPoint = New Point(730, SwitchedCircuit(0).top + 100)

                .ls_charging_2.StartPoint = .ls_charging_1.EndPoint
                .ls_charging_2.EndPoint = New Point(730, SwitchedCircuit(0).top + 120)

                .RectCharger.Top = SwitchedCircuit(0).top + 120
                .RectCharger.Left = 730 - CInt(.RectCharger.Width / 2)
                .RectCharger.Height = 40

                .lblCharger.Top = SwitchedCircuit(0).top + 140
                .lblCharger.Left = .RectCharger.Left + CInt(.RectCharger.Width / 2) - CInt(.lblCharger.Width / 2)
                .lblCharger.Text = "Charger"
                .lblCharger.ForeColor = Col_Labels

                .ls_charging_3.StartPoint = New Point(730, SwitchedCircuit(0).top + 160)
                .ls_charging_3.EndPoint = New Point(730, SwitchedCircuit(0).top + 240)

                .ls_charging_4.StartPoint = .ls_charging_3.EndPoint
                .ls_charging_4.EndPoint = New Point(730, SwitchedCircuit(0).top + 320)

                .lblChargingBU.Top = SwitchedCircuit(1).top + 140
                .lblChargingBU.Left = SwitchedCircuit(1).left - CInt(.lblChargingBU.Width / 2)
                .lblChargingBU.Text = "charging..."
                .lblChargingBU.ForeColor = Color.White

                .lblChargingMain.Top = SwitchedCircuit(2).top + 140
                .lblChargingMain.Left = SwitchedCircuit(2).left - CInt(.lblChargingMain.Width / 2)
                .lblChargingMain.Text = "charging..."
                .lblChargingMain.ForeColor = Color.White

            Else

                .ls_charging_1.Visible = False
                .ls_charging_2.Visible = False
                .RectCharger.Visible = False
                .lblCharger.Visible = False
                .ls_charging_3.Visible = False
                .ls_charging_4.Visible = False
                .lblChargingBU.Visible = False
                .lblChargingMain.Visible = False

            End If

        End With

    End Sub

    ''' <summary>
    ''' Lays out one switched circuit from its left and top. It draws a supply wire 40 px down from
    ''' the rail with a small arrow, then two contact lines between top + 40 and top + 80, at left +
    ''' 5 and left + 10; DrawSwitch shows one of them. A wire runs on to top + 120, the load fills
    ''' top + 120 to top + 160, and a last wire reaches top + 200. Circuits 1 and 2 draw a battery
    ''' instead of a box. In lite mode, circuits 0 to 2 are hidden unless flagged blnLitePart, while
    ''' 3 and 4 are always drawn.
    ''' </summary>
    Public Sub Draw_SwitchedCircuit(ByVal intCircuit As Integer)

        Select Case intCircuit

            Case Is = 0

                'SwitchedCircuit(0) --TRU
                With SwitchedCircuit(intCircuit)

                    If Not cThisApp.blnLite Or (cThisApp.blnLite And .blnLitePart = True) Then

                        Form1.ls1_1.StartPoint = New Point(.left, .top)
                        Form1.ls1_1.EndPoint = New Point(.left, .top + 40)
                        Form1.ls1_1.BorderColor = Col_Circuit_Unknown

                        Form1.ls1_2.StartPoint = New Point(.left, .top + 40 - VU_led_height)
                        Form1.ls1_2.EndPoint = New Point(.left + 5, .top + 40 - 5)
                        Form1.ls1_2.BorderColor = Col_Circuit_Unknown

                        Form1.ls1_3.StartPoint = New Point(.left + 5, .top + 40 - 5)
                        Form1.ls1_3.EndPoint = New Point(.left, .top + 40)
                        Form1.ls1_3.BorderColor = Col_Circuit_Unknown

                        Form1.ls1_5.StartPoint = New Point(.left, .top + 80)
                        Form1.ls1_5.EndPoint = New Point(.left + 5, .top + 80 + 5)
                        Form1.ls1_5.BorderColor = Col_Circuit_Unknown

                        Form1.ls1_6.StartPoint = New Point(.left + 5, .top + 80 + 5)
                        Form1.ls1_6.EndPoint = New Point(.left, .top + 80 + VU_led_height)
                        Form1.ls1_6.BorderColor = Col_Circuit_Unknown

                        Form1.ls1_7.StartPoint = New Point(.left, .top + 80)
                        Form1.ls1_7.EndPoint = New Point(.left, .top + 120)
                        Form1.ls1_7.BorderColor = Col_Circuit_Unknown

                        Form1.ls1_contact1.StartPoint = New Point(.left + 5, .top + 40)
                        Form1.ls1_contact1.EndPoint = New Point(.left + 5, .top + 80)
                        Form1.ls1_contact1.BorderColor = Col_Circuit_Unknown

                        Form1.ls1_contact2.StartPoint = New Point(.left + VU_led_height, .top + 40)
                        Form1.ls1_contact2.EndPoint = New Point(.left + VU_led_height, .top + 80)
                        Form1.ls1_contact2.BorderColor = Col_Circuit_Unknown

                        Form1.btnSwitch1.Top = .top + 60
                        Form1.btnSwitch1.Left = .left + 20
                        Form1.btnSwitch1.ForeColor = Col_Button_Text

                        Form1.Rect1.Top = .top + 120
                        Form1.Rect1.Left = .left - CInt(Form1.Rect1.Width / 2)
                        Form1.Rect1.Height = 40
                        Form1.Rect1.BorderColor = Col_Circuit_Unknown

                        Form1.lblSwitch1.Top = .top + 140
                        Form1.lblSwitch1.Left = .left - CInt(Form1.lblSwitch1.Width / 2)
                        Form1.lblSwitch1.Text = .Label
                        Form1.lblSwitch1.ForeColor = Col_Labels

                        Form1.ls1_8.StartPoint = New Point(.left, .top + 160)
                        Form1.ls1_8.EndPoint = New Point(.left, .top + 200)
                        Form1.ls1_8.BorderColor = Col_Circuit_Unknown

                        DrawSwitch() 'optimize it for the 5 circuits

                    Else

                        Form1.ls1_1.Visible = False
                        Form1.ls1_2.Visible = False
                        Form1.ls1_3.Visible = False
                        Form1.ls1_5.Visible = False
                        Form1.ls1_6.Visible = False
                        Form1.ls1_7.Visible = False
                        Form1.ls1_contact1.Visible = False
                        Form1.ls1_contact2.Visible = False
                        Form1.btnSwitch1.Visible = False
                        Form1.Rect1.Visible = False
                        Form1.lblSwitch1.Visible = False
                        Form1.ls1_8.Visible = False

                    End If

                End With

            Case Is = 1
                With SwitchedCircuit(intCircuit)

                    If Not cThisApp.blnLite Or (cThisApp.blnLite And .blnLitePart = True) Then

                        Form1.ls2_1.StartPoint = New Point(.left, .top)
                        Form1.ls2_1.EndPoint = New Point(.left, .top + 40)
                        Form1.ls2_1.BorderColor = Col_Circuit_Unknown

                        Form1.ls2_2.StartPoint = New Point(.left, .top + 40 - VU_led_height)
                        Form1.ls2_2.EndPoint = New Point(.left + 5, .top + 40 - 5)
                        Form1.ls2_2.BorderColor = Col_Circuit_Unknown

                        Form1.ls2_3.StartPoint = New Point(.left + 5, .top + 40 - 5)
                        Form1.ls2_3.EndPoint = New Point(.left, .top + 40)
                        Form1.ls2_3.BorderColor = Col_Circuit_Unknown

                        Form1.ls2_5.StartPoint = New Point(.left, .top + 80)
                        Form1.ls2_5.EndPoint = New Point(.left + 5, .top + 80 + 5)
                        Form1.ls2_5.BorderColor = Col_Circuit_Unknown

                        Form1.ls2_6.StartPoint = New Point(.left + 5, .top + 80 + 5)
                        Form1.ls2_6.EndPoint = New Point(.left, .top + 80 + VU_led_height)
                        Form1.ls2_6.BorderColor = Col_Circuit_Unknown

                        Form1.ls2_7.StartPoint = New Point(.left, .top + 80)
                        Form1.ls2_7.EndPoint = New Point(.left, .top + 120)
                        Form1.ls2_7.BorderColor = Col_Circuit_Unknown

                        Form1.ls2_contact1.StartPoint = New Point(.left + 5, .top + 40)
                        Form1.ls2_contact1.EndPoint = New Point(.left + 5, .top + 80)
                        Form1.ls2_contact1.BorderColor = Col_Circuit_Unknown

                        Form1.ls2_contact2.StartPoint = New Point(.left + VU_led_height, .top + 40)
                        Form1.ls2_contact2.EndPoint = New Point(.left + VU_led_height, .top + 80)
                        Form1.ls2_contact2.BorderColor = Col_Circuit_Unknown

                        Form1.btnSwitch2.Top = .top + 60
                        Form1.btnSwitch2.Left = .left + 20

                        ' The battery has four plates: long ones 60 px wide at top + 120 and top +
                        ' 147, and short ones 20 px wide at top + 133 and top + 160. For a switch
                        ' at top 240, that puts them at y 360, 373, 387 and 400.
                        Form1.ls2_bat1.StartPoint = New Point(.left - 30, .top + 120)
                        Form1.ls2_bat1.EndPoint = New Point(.left + 30, .top + 120)
                        Form1.ls2_bat1.BorderColor = Col_Circuit_Unknown

                        Form1.ls2_bat2.StartPoint = New Point(.left - VU_led_height, .top + 120 + 13)
                        Form1.ls2_bat2.EndPoint = New Point(.left + VU_led_height, .top + 120 + 13)
                        Form1.ls2_bat2.BorderColor = Col_Circuit_Unknown

                        Form1.ls2_bat3.StartPoint = New Point(.left - 30, .top + 120 + 27)
                        Form1.ls2_bat3.EndPoint = New Point(.left + 30, .top + 120 + 27)
                        Form1.ls2_bat3.BorderColor = Col_Circuit_Unknown

                        Form1.ls2_bat4.StartPoint = New Point(.left - VU_led_height, .top + 120 + 40)
                        Form1.ls2_bat4.EndPoint = New Point(.left + VU_led_height, .top + 120 + 40)
                        Form1.ls2_bat4.BorderColor = Col_Circuit_Unknown

                        Form1.lblSwitch2.Top = .top + 180
                        Form1.lblSwitch2.Left = .left + VU_led_height
                        Form1.lblSwitch2.Text = .Label
                        Form1.btnSwitch2.ForeColor = Col_Button_Text
                        Form1.lblSwitch2.ForeColor = Col_Labels

                        Form1.ls2_8.StartPoint = New Point(.left, .top + 160)
                        Form1.ls2_8.EndPoint = New Point(.left, .top + 200)
                        Form1.ls2_8.BorderColor = Col_Circuit_Unknown


                    Else

                        Form1.ls2_1.Visible = False
                        Form1.ls2_2.Visible = False
                        Form1.ls2_3.Visible = False
                        Form1.ls2_5.Visible = False
                        Form1.ls2_6.Visible = False
                        Form1.ls2_7.Visible = False
                        Form1.ls2_contact1.Visible = False
                        Form1.ls2_contact2.Visible = False
                        Form1.btnSwitch2.Visible = False
                        Form1.ls2_bat1.Visible = False
                        Form1.ls2_bat2.Visible = False
                        Form1.ls2_bat3.Visible = False
                        Form1.ls2_bat4.Visible = False
                        Form1.lblSwitch2.Visible = False
                        Form1.ls2_8.Visible = False

                    End If

                End With

            Case Is = 2
                With SwitchedCircuit(intCircuit)

                    If Not cThisApp.blnLite Or (cThisApp.blnLite And .blnLitePart = True) Then

                        ' Unlike circuits 0 and 1, this branch sets no BorderColor, so these lines
                        ' keep their current colour until CircuitCheck paints them.
                        Form1.ls3_1.StartPoint = New Point(.left, .top)
                        Form1.ls3_1.EndPoint = New Point(.left, .top + 40)

                        Form1.ls3_2.StartPoint = New Point(.left, .top + 40 - VU_led_height)
                        Form1.ls3_2.EndPoint = New Point(.left + 5, .top + 40 - 5)

                        Form1.ls3_3.StartPoint = New Point(.left + 5, .top + 40 - 5)
                        Form1.ls3_3.EndPoint = New Point(.left, .top + 40)

                        Form1.ls3_5.StartPoint = New Point(.left, .top + 80)
                        Form1.ls3_5.EndPoint = New Point(.left + 5, .top + 80 + 5)

                        Form1.ls3_6.StartPoint = New Point(.left + 5, .top + 80 + 5)
                        Form1.ls3_6.EndPoint = New Point(.left, .top + 80 + VU_led_height)

                        Form1.ls3_7.StartPoint = New Point(.left, .top + 80)
                        Form1.ls3_7.EndPoint = New Point(.left, .top + 120)

                        Form1.ls3_contact1.StartPoint = New Point(.left + 5, .top + 40)
                        Form1.ls3_contact1.EndPoint = New Point(.left + 5, .top + 80)

                        Form1.ls3_contact2.StartPoint = New Point(.left + VU_led_height, .top + 40)
                        Form1.ls3_contact2.EndPoint = New Point(.left + VU_led_height, .top + 80)

                        Form1.btnSwitch3.Top = .top + 60
                        Form1.btnSwitch3.Left = .left + 20
                        Form1.btnSwitch3.ForeColor = Col_Button_Text

                        Form1.ls3_bat1.StartPoint = New Point(.left - 30, .top + 120)
                        Form1.ls3_bat1.EndPoint = New Point(.left + 30, .top + 120)

                        Form1.ls3_bat2.StartPoint = New Point(.left - VU_led_height, .top + 120 + 13)
                        Form1.ls3_bat2.EndPoint = New Point(.left + VU_led_height, .top + 120 + 13)

                        Form1.ls3_bat3.StartPoint = New Point(.left - 30, .top + 120 + 27)
                        Form1.ls3_bat3.EndPoint = New Point(.left + 30, .top + 120 + 27)

                        Form1.ls3_bat4.StartPoint = New Point(.left - VU_led_height, .top + 120 + 40)
                        Form1.ls3_bat4.EndPoint = New Point(.left + VU_led_height, .top + 120 + 40)

                        Form1.lblSwitch3.Top = .top + 180
                        Form1.lblSwitch3.Left = .left + VU_led_height
                        Form1.lblSwitch3.Text = .Label
                        Form1.lblSwitch3.ForeColor = Col_Labels

                        Form1.ls3_8.StartPoint = New Point(.left, .top + 160)
                        Form1.ls3_8.EndPoint = New Point(.left, .top + 200)

                    Else

                        Form1.ls3_1.Visible = False
                        Form1.ls3_2.Visible = False
                        Form1.ls3_3.Visible = False
                        Form1.ls3_5.Visible = False
                        Form1.ls3_6.Visible = False
                        Form1.ls3_7.Visible = False
                        Form1.ls3_contact1.Visible = False
                        Form1.ls3_contact2.Visible = False
                        Form1.btnSwitch3.Visible = False
                        Form1.ls3_bat1.Visible = False
                        Form1.ls3_bat2.Visible = False
                        Form1.ls3_bat3.Visible = False
                        Form1.ls3_bat4.Visible = False
                        Form1.lblSwitch3.Visible = False
                        Form1.ls3_8.Visible = False

                    End If

                End With

            Case Is = 3
                'SwitchedCircuit(3) -- Winlink TX
                With SwitchedCircuit(intCircuit)

                    Form1.ls4_1.StartPoint = New Point(.left, .top)
                    Form1.ls4_1.EndPoint = New Point(.left, .top + 40)

                    Form1.ls4_2.StartPoint = New Point(.left, .top + 40 - VU_led_height)
                    Form1.ls4_2.EndPoint = New Point(.left + 5, .top + 40 - 5)

                    Form1.ls4_3.StartPoint = New Point(.left + 5, .top + 40 - 5)
                    Form1.ls4_3.EndPoint = New Point(.left, .top + 40)

                    Form1.ls4_5.StartPoint = New Point(.left, .top + 80)
                    Form1.ls4_5.EndPoint = New Point(.left + 5, .top + 80 + 5)

                    Form1.ls4_6.StartPoint = New Point(.left + 5, .top + 80 + 5)
                    Form1.ls4_6.EndPoint = New Point(.left, .top + 80 + VU_led_height)

                    Form1.ls4_7.StartPoint = New Point(.left, .top + 80)
                    Form1.ls4_7.EndPoint = New Point(.left, .top + 120)

                    Form1.ls4_contact1.StartPoint = New Point(.left + 5, .top + 40)
                    Form1.ls4_contact1.EndPoint = New Point(.left + 5, .top + 80)

                    Form1.ls4_contact2.StartPoint = New Point(.left + VU_led_height, .top + 40)
                    Form1.ls4_contact2.EndPoint = New Point(.left + VU_led_height, .top + 80)

                    Form1.btnSwitch4.Top = .top + 60
                    Form1.btnSwitch4.Left = .left + 20
                    Form1.btnSwitch4.ForeColor = Col_Button_Text

                    Form1.Rect4.Top = .top + 120
                    Form1.Rect4.Left = .left - CInt(Form1.Rect1.Width / 2)
                    Form1.Rect4.Height = 40

                    Form1.lblSwitch4.Top = .top + 180
                    Form1.lblSwitch4.Left = .left + VU_led_height
                    Form1.lblSwitch4.Text = .Label
                    Form1.lblSwitch4.ForeColor = Col_Labels

                    Form1.ls4_8.StartPoint = New Point(.left, .top + 160)
                    Form1.ls4_8.EndPoint = New Point(.left, .top + 200)

                End With

            Case Is = 4

                With SwitchedCircuit(intCircuit)

                    Form1.ls5_1.StartPoint = New Point(.left, .top)
                    Form1.ls5_1.EndPoint = New Point(.left, .top + 40)

                    Form1.ls5_2.StartPoint = New Point(.left, .top + 40 - VU_led_height)
                    Form1.ls5_2.EndPoint = New Point(.left + 5, .top + 40 - 5)

                    Form1.ls5_3.StartPoint = New Point(.left + 5, .top + 40 - 5)
                    Form1.ls5_3.EndPoint = New Point(.left, .top + 40)

                    Form1.ls5_5.StartPoint = New Point(.left, .top + 80)
                    Form1.ls5_5.EndPoint = New Point(.left + 5, .top + 80 + 5)

                    Form1.ls5_6.StartPoint = New Point(.left + 5, .top + 80 + 5)
                    Form1.ls5_6.EndPoint = New Point(.left, .top + 80 + VU_led_height)

                    Form1.ls5_7.StartPoint = New Point(.left, .top + 80)
                    Form1.ls5_7.EndPoint = New Point(.left, .top + 120)

                    Form1.ls5_contact1.StartPoint = New Point(.left + 5, .top + 40)
                    Form1.ls5_contact1.EndPoint = New Point(.left + 5, .top + 80)

                    Form1.ls5_contact2.StartPoint = New Point(.left + VU_led_height, .top + 40)
                    Form1.ls5_contact2.EndPoint = New Point(.left + VU_led_height, .top + 80)

                    Form1.btnSwitch5.Top = .top + 60
                    Form1.btnSwitch5.Left = .left + 20
                    Form1.btnSwitch5.ForeColor = Col_Button_Text

                    Form1.Rect5.Top = .top + 120
                    Form1.Rect5.Left = .left - CInt(Form1.Rect1.Width / 2)
                    Form1.Rect5.Height = 40

                    Form1.lblSwitch5.Top = .top + 180
                    Form1.lblSwitch5.Left = .left + VU_led_height
                    Form1.lblSwitch5.Text = .Label
                    Form1.lblSwitch5.ForeColor = Col_Labels

                    Form1.ls5_8.StartPoint = New Point(.left, .top + 160)
                    Form1.ls5_8.EndPoint = New Point(.left, .top + 200)

                End With

        End Select

    End Sub

    ''' <summary>
    ''' Colours the diagram from the switch states and the voltage meter. The rails and the supply
    ''' side of every load follow only whether MeterCircuit(0) is in the OK band; a load's
    ''' output side is drawn up only when its switch is closed and it has power.
    ''' </summary>
    Public Sub CircuitCheck()

        'controle van de schakel status

        With Form1

            ' Lite mode has no mains feedback, so mains is always drawn as up and only the voltage
            ' class and switches 3 and 4 decide the colours.
            If cThisApp.blnLite Then

                'Control of other circuits

                blnMainsPowerOn = True
                .lsACMains.BorderColor = Col_Circuit_Up

                Select Case MeterCircuit(0).MeterAlarm

                    Case MeterAlarms.OK

                        .lsDCPlusRight.BorderColor = Col_Circuit_Up
                        .lsDCMin.BorderColor = Col_Circuit_Up

                        SwitchedCircuit(3).HasPower = True
                        .ls4_1.BorderColor = Col_Circuit_Up
                        .ls4_2.BorderColor = Col_Circuit_Up
                        .ls4_3.BorderColor = Col_Circuit_Up

                        SwitchedCircuit(4).HasPower = True
                        .ls5_1.BorderColor = Col_Circuit_Up
                        .ls5_2.BorderColor = Col_Circuit_Up
                        .ls5_3.BorderColor = Col_Circuit_Up

                        .ls7_1.BorderColor = Col_Circuit_Up

                        .ls9_1.BorderColor = Col_Circuit_Up
                        .ls9_2.BorderColor = Col_Circuit_Up
                        .ls9_3.BorderColor = Col_Circuit_Up
                        .ls9_4.BorderColor = Col_Circuit_Up

                        .lsDCPlusLeft.BorderColor = Col_Circuit_Up

                        .ls6_1.BorderColor = Col_Circuit_Up
                        .RectComputer.BorderColor = Col_Circuit_Up

                    Case Else
                        'geen schakelingen aan

                        .Rect1.BorderColor = Col_Circuit_Down
                        .ls1_8.BorderColor = Col_Circuit_Down

                        .lsDCPlusRight.BorderColor = Col_Circuit_Down
                        .lsDCMin.BorderColor = Col_Circuit_Down

                        .ls9_1.BorderColor = Col_Circuit_Down
                        .ls9_2.BorderColor = Col_Circuit_Down
                        .ls9_3.BorderColor = Col_Circuit_Down
                        .ls9_4.BorderColor = Col_Circuit_Down

                        StaticCircuit(0).HasPower = False
                        .ls6_1.BorderColor = Col_Circuit_Down


                        SwitchedCircuit(1).HasPower = False
                        SwitchedCircuit(2).HasPower = False

                        .ls3_1.BorderColor = Col_Circuit_Down
                        .ls3_2.BorderColor = Col_Circuit_Down
                        .ls3_3.BorderColor = Col_Circuit_Down
                        SwitchedCircuit(3).HasPower = False

                        .ls4_1.BorderColor = Col_Circuit_Down
                        .ls4_2.BorderColor = Col_Circuit_Down
                        .ls4_3.BorderColor = Col_Circuit_Down
                        SwitchedCircuit(4).HasPower = False

                        .ls5_1.BorderColor = Col_Circuit_Down
                        .ls5_2.BorderColor = Col_Circuit_Down
                        .ls5_3.BorderColor = Col_Circuit_Down

                        .ls7_1.BorderColor = Col_Circuit_Down

                        .ls9_1.BorderColor = Col_Circuit_Down
                        .ls9_2.BorderColor = Col_Circuit_Down
                        .ls9_3.BorderColor = Col_Circuit_Down
                        .ls9_4.BorderColor = Col_Circuit_Down
                End Select

                ' The lower wiring of each lite load follows IsClosed and HasPower. HasPower was
                ' just set from the voltage class, so a closed switch still shows dead when the
                ' voltage is outside OK.
                If SwitchedCircuit(3).IsClosed And SwitchedCircuit(3).HasPower Then
                    .ls4_5.BorderColor = Col_Circuit_Up
                    .ls4_6.BorderColor = Col_Circuit_Up
                    .ls4_7.BorderColor = Col_Circuit_Up
                    .Rect4.BorderColor = Col_Circuit_Up
                    .ls4_8.BorderColor = Col_Circuit_Up
                Else
                    .ls4_5.BorderColor = Col_Circuit_Down
                    .ls4_6.BorderColor = Col_Circuit_Down
                    .ls4_7.BorderColor = Col_Circuit_Down
                    .Rect4.BorderColor = Col_Circuit_Down
                    .ls4_8.BorderColor = Col_Circuit_Down
                End If

                If SwitchedCircuit(4).IsClosed And SwitchedCircuit(4).HasPower Then
                    .ls5_5.BorderColor = Col_Circuit_Up
                    .ls5_6.BorderColor = Col_Circuit_Up
                    .ls5_7.BorderColor = Col_Circuit_Up
                    .Rect5.BorderColor = Col_Circuit_Up
                    .ls5_8.BorderColor = Col_Circuit_Up
                Else
                    .ls5_5.BorderColor = Col_Circuit_Down
                    .ls5_6.BorderColor = Col_Circuit_Down
                    .ls5_7.BorderColor = Col_Circuit_Down
                    .Rect5.BorderColor = Col_Circuit_Down
                    .ls5_8.BorderColor = Col_Circuit_Down
                End If


            Else

                ' Switch 0 must be both closed and confirmed by feedback for mains to count as
                ' present. An unconfirmed close is drawn as no mains, in white rather than red.
                If SwitchedCircuit(0).blnSwitchGood And SwitchedCircuit(0).IsClosed Then
                    'Mains power is available
                    blnMainsPowerOn = True
                Else
                    'No mains power
                    blnMainsPowerOn = False
                End If

                'Control of the main mains power
                If blnMainsPowerOn Then
                    ' Main Mains power present

                    .lsACMains.BorderColor = Col_Circuit_Up

                    .ls1_1.BorderColor = Col_Circuit_Up
                    .ls1_2.BorderColor = Col_Circuit_Up
                    .ls1_3.BorderColor = Col_Circuit_Up

                    .ls1_5.BorderColor = Col_Circuit_Up
                    .ls1_6.BorderColor = Col_Circuit_Up
                    .ls1_7.BorderColor = Col_Circuit_Up

                    .ls_charging_1.BorderColor = Col_Circuit_Up
                    .ls_charging_2.BorderColor = Col_Circuit_Up
                    .RectCharger.BorderColor = Col_Circuit_Up
                    .ls_charging_3.BorderColor = Col_Circuit_Up
                    .ls_charging_4.BorderColor = Col_Circuit_Up

                Else
                    ' Main Mains power not present

                    .lsACMains.BorderColor = Col_Circuit_Unknown

                    .ls1_1.BorderColor = Col_Circuit_Unknown
                    .ls1_2.BorderColor = Col_Circuit_Unknown
                    .ls1_3.BorderColor = Col_Circuit_Unknown

                    .ls1_5.BorderColor = Col_Circuit_Unknown
                    .ls1_6.BorderColor = Col_Circuit_Unknown
                    .ls1_7.BorderColor = Col_Circuit_Unknown

                    .ls_charging_1.BorderColor = Col_Circuit_Unknown
                    .ls_charging_2.BorderColor = Col_Circuit_Unknown
                    .RectCharger.BorderColor = Col_Circuit_Unknown
                    .ls_charging_3.BorderColor = Col_Circuit_Unknown
                    .ls_charging_4.BorderColor = Col_Circuit_Unknown

                End If

                'Control of other circuits
                Select Case MeterCircuit(0).MeterAlarm

                    ' Any class other than OK takes the whole DC side down and clears HasPower on
                    ' every load, which then controls the lower wiring further down.
                    Case MeterAlarms.OK
                        'alles werkt

                        .Rect1.BorderColor = Col_Circuit_Up
                        .ls1_8.BorderColor = Col_Circuit_Up

                        .lsDCPlusRight.BorderColor = Col_Circuit_Up
                        .lsDCMin.BorderColor = Col_Circuit_Up

                        .ls9_1.BorderColor = Col_Circuit_Up
                        .ls9_2.BorderColor = Col_Circuit_Up
                        .ls9_3.BorderColor = Col_Circuit_Up
                        .ls9_4.BorderColor = Col_Circuit_Up

                        StaticCircuit(0).HasPower = True
                        .ls6_1.BorderColor = Col_Circuit_Up

                        SwitchedCircuit(1).HasPower = True
                        SwitchedCircuit(2).HasPower = True

                        .ls3_1.BorderColor = Col_Circuit_Up
                        .ls3_2.BorderColor = Col_Circuit_Up
                        .ls3_3.BorderColor = Col_Circuit_Up
                        SwitchedCircuit(3).HasPower = True

                        .ls4_1.BorderColor = Col_Circuit_Up
                        .ls4_2.BorderColor = Col_Circuit_Up
                        .ls4_3.BorderColor = Col_Circuit_Up
                        SwitchedCircuit(4).HasPower = True

                        .ls5_1.BorderColor = Col_Circuit_Up
                        .ls5_2.BorderColor = Col_Circuit_Up
                        .ls5_3.BorderColor = Col_Circuit_Up

                        .ls7_1.BorderColor = Col_Circuit_Up

                        .ls9_1.BorderColor = Col_Circuit_Up
                        .ls9_2.BorderColor = Col_Circuit_Up
                        .ls9_3.BorderColor = Col_Circuit_Up
                        .ls9_4.BorderColor = Col_Circuit_Up

                        .lsDCPlusLeft.BorderColor = Col_Circuit_Up

                        .ls6_1.BorderColor = Col_Circuit_Up
                        .RectComputer.BorderColor = Col_Circuit_Up

                    Case Else
                        'geen schakelingen aan

                        .Rect1.BorderColor = Col_Circuit_Down
                        .ls1_8.BorderColor = Col_Circuit_Down

                        .lsDCPlusRight.BorderColor = Col_Circuit_Down
                        .lsDCMin.BorderColor = Col_Circuit_Down

                        .ls9_1.BorderColor = Col_Circuit_Down
                        .ls9_2.BorderColor = Col_Circuit_Down
                        .ls9_3.BorderColor = Col_Circuit_Down
                        .ls9_4.BorderColor = Col_Circuit_Down

                        StaticCircuit(0).HasPower = False
                        .ls6_1.BorderColor = Col_Circuit_Down


                        SwitchedCircuit(1).HasPower = False
                        SwitchedCircuit(2).HasPower = False

                        .ls3_1.BorderColor = Col_Circuit_Down
                        .ls3_2.BorderColor = Col_Circuit_Down
                        .ls3_3.BorderColor = Col_Circuit_Down
                        SwitchedCircuit(3).HasPower = False

                        .ls4_1.BorderColor = Col_Circuit_Down
                        .ls4_2.BorderColor = Col_Circuit_Down
                        .ls4_3.BorderColor = Col_Circuit_Down
                        SwitchedCircuit(4).HasPower = False

                        .ls5_1.BorderColor = Col_Circuit_Down
                        .ls5_2.BorderColor = Col_Circuit_Down
                        .ls5_3.BorderColor = Col_Circuit_Down

                        .ls7_1.BorderColor = Col_Circuit_Down

                        .ls9_1.BorderColor = Col_Circuit_Down
                        .ls9_2.BorderColor = Col_Circuit_Down
                        .ls9_3.BorderColor = Col_Circuit_Down
                        .ls9_4.BorderColor = Col_Circuit_Down
                End Select

                'Control of the battery charging
                If blnMainsPowerOn And Not SwitchedCircuit(1).IsClosed Then
                    .lblChargingBU.Visible = True
                Else
                    .lblChargingBU.Visible = False
                End If

                If blnMainsPowerOn And Not SwitchedCircuit(2).IsClosed Then
                    .lblChargingMain.Visible = True
                Else
                    .lblChargingMain.Visible = False
                End If

                'Control of the backup battery
                If SwitchedCircuit(1).IsClosed Then
                    .ls2_5.BorderColor = Col_Circuit_Up
                    .ls2_6.BorderColor = Col_Circuit_Up
                    .ls2_7.BorderColor = Col_Circuit_Up
                    .ls2_bat1.BorderColor = Col_Circuit_Up
                    .ls2_bat2.BorderColor = Col_Circuit_Up
                    .ls2_bat3.BorderColor = Col_Circuit_Up
                    .ls2_bat4.BorderColor = Col_Circuit_Up
                    .ls2_8.BorderColor = Col_Circuit_Up
                    .ls2_1.BorderColor = Col_Circuit_Up
                    .ls2_2.BorderColor = Col_Circuit_Up
                    .ls2_3.BorderColor = Col_Circuit_Up
                    .lsDCPlusLeft.BorderColor = Col_Circuit_Up
                    .ls6_1.BorderColor = Col_Circuit_Up
                    .RectComputer.BorderColor = Col_Circuit_Up
                Else
                    .ls2_5.BorderColor = Col_Circuit_Down
                    .ls2_6.BorderColor = Col_Circuit_Down
                    .ls2_7.BorderColor = Col_Circuit_Down
                    .ls2_bat1.BorderColor = Col_Circuit_Down
                    .ls2_bat2.BorderColor = Col_Circuit_Down
                    .ls2_bat3.BorderColor = Col_Circuit_Down
                    .ls2_bat4.BorderColor = Col_Circuit_Down
                    .ls2_8.BorderColor = Col_Circuit_Down
                End If

                ' With the backup switch open and the voltage outside OK, the computer is forced
                ' down, even if an earlier step drew it up.
                If Not SwitchedCircuit(1).IsClosed And Not MeterCircuit(0).MeterAlarm = MeterAlarms.OK Then
                    'If Voltage 0 not OK, then this one dies 
                    .ls6_1.BorderColor = Col_Circuit_Down
                    .RectComputer.BorderColor = Col_Circuit_Down
                End If


                'Control of the main battery
                If SwitchedCircuit(2).IsClosed And SwitchedCircuit(2).HasPower Then
                    .ls3_5.BorderColor = Col_Circuit_Up
                    .ls3_6.BorderColor = Col_Circuit_Up
                    .ls3_7.BorderColor = Col_Circuit_Up
                    .ls3_bat1.BorderColor = Col_Circuit_Up
                    .ls3_bat2.BorderColor = Col_Circuit_Up
                    .ls3_bat3.BorderColor = Col_Circuit_Up
                    .ls3_bat4.BorderColor = Col_Circuit_Up
                    .ls3_8.BorderColor = Col_Circuit_Up
                Else
                    .ls3_5.BorderColor = Col_Circuit_Down
                    .ls3_6.BorderColor = Col_Circuit_Down
                    .ls3_7.BorderColor = Col_Circuit_Down
                    .ls3_bat1.BorderColor = Col_Circuit_Down
                    .ls3_bat2.BorderColor = Col_Circuit_Down
                    .ls3_bat3.BorderColor = Col_Circuit_Down
                    .ls3_bat4.BorderColor = Col_Circuit_Down
                    .ls3_8.BorderColor = Col_Circuit_Down
                End If

                If SwitchedCircuit(3).IsClosed And SwitchedCircuit(3).HasPower Then
                    .ls4_5.BorderColor = Col_Circuit_Up
                    .ls4_6.BorderColor = Col_Circuit_Up
                    .ls4_7.BorderColor = Col_Circuit_Up
                    .Rect4.BorderColor = Col_Circuit_Up
                    .ls4_8.BorderColor = Col_Circuit_Up
                Else
                    .ls4_5.BorderColor = Col_Circuit_Down
                    .ls4_6.BorderColor = Col_Circuit_Down
                    .ls4_7.BorderColor = Col_Circuit_Down
                    .Rect4.BorderColor = Col_Circuit_Down
                    .ls4_8.BorderColor = Col_Circuit_Down
                End If

                If SwitchedCircuit(4).IsClosed And SwitchedCircuit(4).HasPower Then
                    .ls5_5.BorderColor = Col_Circuit_Up
                    .ls5_6.BorderColor = Col_Circuit_Up
                    .ls5_7.BorderColor = Col_Circuit_Up
                    .Rect5.BorderColor = Col_Circuit_Up
                    .ls5_8.BorderColor = Col_Circuit_Up
                Else
                    .ls5_5.BorderColor = Col_Circuit_Down
                    .ls5_6.BorderColor = Col_Circuit_Down
                    .ls5_7.BorderColor = Col_Circuit_Down
                    .Rect5.BorderColor = Col_Circuit_Down
                    .ls5_8.BorderColor = Col_Circuit_Down
                End If
            End If
        End With

    End Sub

End Module
