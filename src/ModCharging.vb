''' <summary>
''' Decides which of two batteries may charge and drives the matching switched circuits.
''' Ini_Read_part1 fills the schedule fields of Charging, and Define_Charging resets the runtime
''' flags and sets the battery-to-circuit map. ScheduledCheck compares the clock with each battery's
''' daily window through CheckCharging, then passes the result to Control, which also takes manual
''' requests. Control is gated by the alarm state and the charger-powered flag, and it routes to
''' StartCharge and StopCharge, which call DoSwitch depending on each circuit's IsClosed. A manual
''' action sets blnChargingInterupted, which keeps the scheduler from starting the scheduled battery
''' again.
''' </summary>
Module ModCharging
    ''' <summary>
    ''' Shared module state. Each battery has a daily window given as start hour, start minute and a
    ''' duration in minutes, and intBattCharging holds 0 for none or the battery number 1 or 2.
    ''' </summary>
    Public Structure Charging_Struct
        Dim startHourBatt1 As Integer
        Dim startMinuteBatt1 As Integer
        Dim DurationBatt1 As Integer
        Dim ManualStartHourBatt1 As Integer
        Dim ManualStartMinuteBatt1 As Integer
        Dim ManualDurationBatt1 As Integer
        Dim startHourBatt2 As Integer
        Dim startMinuteBatt2 As Integer
        Dim DurationBatt2 As Integer
        Dim ManualStartHourBatt2 As Integer
        Dim ManualStartMinuteBatt2 As Integer
        Dim ManualDurationBatt2 As Integer
        Dim blnChargerPowered As Boolean
        Dim blnCharging As Boolean
        Dim intBattCharging As Integer
        Dim blnChargingInterupted As Boolean
        Dim blnChargingManual As Boolean
    End Structure
    Public Charging As Charging_Struct
    ''' <summary>
    ''' Maps a battery number to a SwitchedCircuit index, with battery 1 on circuit 1 and battery 2
    ''' on circuit 2. Define_Charging assigns elements 1 and 2; element 0 is not assigned in this
    ''' module.
    ''' </summary>
    Private BatterySwitch(2) As Integer
    ''' <summary>
    ''' Resets only the runtime flags and the Manual fields, leaving the schedule fields alone, so
    ''' it can run after Ini_Read_part1 without losing the loaded schedule. Until
    ''' ChargerPowered(True) is called, Control sees the charger as unpowered and stops both
    ''' batteries.
    ''' </summary>
    Public Sub Define_Charging()
        With Charging
            .blnCharging = False
            .blnChargerPowered = False 'build in false intentional !!!!!!!!
            .intBattCharging = 0
            .blnChargingInterupted = False
            .blnChargingManual = False
            .ManualStartHourBatt1 = 0
            .ManualStartMinuteBatt1 = 0
            .ManualDurationBatt1 = 0
            .ManualStartHourBatt2 = 0
            .ManualStartMinuteBatt2 = 0
            .ManualDurationBatt2 = 0
            BatterySwitch(1) = 1
            BatterySwitch(2) = 2

        End With
    End Sub


    Public Sub Charging_init()
        Define_Charging()
        Form1.ToolStripStatusLabel3.Text = ""
    End Sub

    Function IsCharging() As Boolean
        If Charging.blnCharging Then
            Return True
        End If
        Return False
    End Function

    Function ChargingStatus() As String
        If Charging.blnCharging Then
            Return "Charging " & Charging.intBattCharging
        End If
        Return "No charging"
    End Function
    ''' <summary>
    ''' Converts the clock and each window to minutes since midnight and tests whether the current
    ''' minute falls inside the window. The start is inclusive and the end exclusive.
    ''' </summary>
    Function CheckCharging() As Integer
        'Return 0 = No charging
        'Return 1 = batt 1 charging
        'Return 2 = batt 2 charging
        Dim Hr, Min As Integer
        Dim intStart, intEind, intTime As Integer
        Dim ChargingBatt As Integer = 0

        'Battery 1 charging?
        With Now
            Hr = .Hour
            Min = .Minute
        End With
        intTime = Hr * 60 + Min
        With Charging
            intStart = .startHourBatt1 * 60 + .startMinuteBatt1
            intEind = intStart + .DurationBatt1
            ' A window that runs past midnight wraps. For example, a start of 23:00 (1380) with a
            ' duration of 120 gives 1500, which becomes 60, meaning 01:00.
            If intEind > 1440 Then
                intEind = intEind - 1440
            End If
            If intStart < intEind Then
                If intTime >= intStart And intTime < intEind Then
                    ChargingBatt = 1
                End If
            Else
                ' For a wrapped window, a time matches if it is at or after the start or before
                ' the wrapped end. Taking 1380 to 60 as an example, 00:30 (30) matches and 12:00
                ' (720) does not.
                If intTime >= intStart Or intTime < intEind Then
                    ChargingBatt = 1
                End If
            End If
            'Battery 2 charging?
            intStart = .startHourBatt2 * 60 + .startMinuteBatt2
            intEind = intStart + .DurationBatt2
            If intEind > 1440 Then
                intEind = intEind - 1440
            End If
            ' Battery 2 is tested after battery 1 and overwrites ChargingBatt, so if the two
            ' windows overlap the result is 2.
            If intStart < intEind Then
                If intTime >= intStart And intTime < intEind Then
                    ChargingBatt = 2
                End If
            Else
                If intTime >= intStart Or intTime < intEind Then
                    ChargingBatt = 2
                End If
            End If
        End With
        Return ChargingBatt
    End Function

    ''' <summary>
    ''' Format "00" pads minutes and durations to at least two digits, so 5 shows as "05" and 120
    ''' stays "120".
    ''' </summary>
    Function get_charging_schedule() As String
        Dim Str As String = "Batt 1 start at " & Charging.startHourBatt1 & ":" & Format(Charging.startMinuteBatt1, "00") & " duration:" & Format(Charging.DurationBatt1, "00") & " minutes"
        Str &= " Batt 2 start at " & Charging.startHourBatt2 & ":" & Format(Charging.startMinuteBatt2, "00") & " duration:" & Format(Charging.DurationBatt2, "00") & " minutes"
        Return Str
    End Function

    ''' <summary>
    ''' Reports from the stored intBattCharging rather than the clock. If blnFireAlarm is set, it
    ''' replaces any battery text.
    ''' </summary>
    Public Function ChargingStatusText() As String
        ChargingStatusText = ""
        With Charging
            Select Case .intBattCharging
                Case 0
                    ChargingStatusText = "No battery charging at this moment"
                Case 1
                    ChargingStatusText = "charging battery 1, start " & .startHourBatt1 & ":" & Format(.startMinuteBatt1, "00") & ", Dur " & Format(.DurationBatt1, "00")
                Case 2
                    ChargingStatusText = "charging battery 2, start " & .startHourBatt2 & ":" & Format(.startMinuteBatt2, "00") & ", Dur " & Format(.DurationBatt2, "00")

            End Select
        End With
        If AlarmStatus.blnFireAlarm Then
            ChargingStatusText = "Charging disabled because of alarm status"
        End If
    End Function

    Public Sub Control(ByVal intBattery As Integer, ByVal blnCharge As Boolean, ByVal blnByScheduler As Boolean)
        ' The status label is refreshed before the alarm exit, so the text is still updated when
        ' an alarm blocks switching.
        Form1.ToolStripStatusLabel3.Text = ChargingStatusText()
        If AlarmStatus.blnAlarmPresent Then
            Exit Sub
        End If
        ' This is the form ScheduledCheck sends when no window is active. It stops both batteries,
        ' including one started manually outside its window.
        If intBattery = 0 And Not blnCharge Then StopCharge(1) : StopCharge(2) : Charging.blnCharging = False : Exit Sub
        If Charging.blnChargerPowered Then
            ' This branch handles the battery whose schedule window is active now. The other
            ' branch handles a battery outside its window.
            If CheckCharging() = intBattery Then
                If blnCharge Then
                    If blnByScheduler Then
                        ' Once any manual start or stop of the scheduled battery has set
                        ' blnChargingInterupted, scheduler start requests are ignored. In this
                        ' module the flag is cleared only by Define_Charging.
                        If Not Charging.blnChargingInterupted Then 'The user not switched off charging
                            StartCharge(intBattery)
                        End If
                    Else
                        Charging.blnChargingInterupted = True
                        StartCharge(intBattery)
                    End If
                Else
                    'Current scheduled battery discharging
                    If blnByScheduler Then
                        StopCharge(intBattery)
                    Else
                        Charging.blnChargingInterupted = True
                        StopCharge(intBattery)
                    End If
                End If
            Else
                ' Outside its window, a battery can be started only by a manual call. Scheduler
                ' start requests are ignored, but stop requests are carried out.
                If blnCharge Then
                    If Not blnByScheduler Then
                        StartCharge(intBattery)
                    End If
                Else
                    StopCharge(intBattery)
                End If
            End If
        Else
            StopCharge(1)
            StopCharge(2)
            Charging.blnCharging = False
        End If
        DrawSwitch()
    End Sub

    ''' <summary>
    ''' Charging means leaving the battery's circuit not closed. DoSwitch is called only when
    ''' IsClosed is True.
    ''' </summary>
    Public Sub StartCharge(ByVal intBattery As Integer)
        Select Case intBattery
            Case 1
                Charging.intBattCharging = 1
                ' The other battery is stopped first, so at most one battery charges. Note that
                ' StopCharge clears neither blnCharging nor intBattCharging.
                StopCharge(2)
                If SwitchedCircuit(BatterySwitch(1)).IsClosed Then DoSwitch(BatterySwitch(1))
            Case 2
                Charging.intBattCharging = 2
                StopCharge(1)
                If SwitchedCircuit(BatterySwitch(2)).IsClosed Then DoSwitch(BatterySwitch(2))
        End Select
        Charging.blnCharging = True
        DrawSwitch()
    End Sub

    ''' <summary>
    ''' Stopping means closing the circuit. DoSwitch is called only when IsClosed is False, so
    ''' calling it repeatedly does not toggle the circuit back.
    ''' </summary>
    Public Sub StopCharge(ByVal intBattery As Integer)
        If Not SwitchedCircuit(BatterySwitch(intBattery)).IsClosed Then
            DoSwitch(BatterySwitch(intBattery))
        End If
    End Sub

    Public Sub ChargerPowered(ByVal blnPowered As Boolean)
        Charging.blnChargerPowered = blnPowered
    End Sub

    Public Sub ScheduledCheck()
        ' intBattCharging is overwritten with the scheduled battery before Control runs, so the
        ' status text built inside Control reflects the schedule even if another battery was
        ' charging manually.
        Charging.intBattCharging = CheckCharging()
        If Charging.intBattCharging > 0 Then
            Control(Charging.intBattCharging, True, True)
        Else
            Control(Charging.intBattCharging, False, True)
        End If
    End Sub

End Module
