' Watches the local machine and sends alert states for process counts, uptimes, CPU load and queue
' length, free disk, free memory and ping reachability. define_monitor fills an array of monitor
' records. start_monitors arms them, and do_monitor, called once a minute, samples each due
' monitor. It moves each monitor between OK, warning and error only after a value stays in one
' band for repeat_count samples in a row. Tick stores the current wall-clock seconds and uptimes
' under HKEY_CURRENT_USER. At construction, checkdowntime compares those stored values with the
' current ones to work out how long the application or system was down.
Imports System.Threading
Imports System.IO
Public Class clsOS_Performance

    ''' <summary>
    ''' Holds CPU figures as a pair. No member of this class reads or writes it.
    ''' </summary>
    Public Structure Collector_Struct
        Dim lngCPUBusyPerecent As Long
        Dim lngCPUQueueLength As Long

    End Structure
    ''' <summary>
    ''' One configured monitor together with its running state. do_monitor updates records in place
    ''' through With on the array element, so changes persist between calls.
    ''' </summary>
    Public Structure MonitorList_Struct
        Dim type As String          'CPU_BUSY, ...
        Dim name As String
        Dim instance As String
        Dim current As Long
        Dim warning As Integer      'Limit warning
        Dim critical As Integer     'Limit error
        Dim critical_text As String
        Dim warning_text As String
        Dim ok_text As String
        ''' <summary>
        ''' Starts at -1 from define_monitor until the first sample reaches repeat_count, so -1
        ''' means no decision has been made yet.
        ''' </summary>
        Dim monitor_status As Integer   '0=OK;1=WARNING; 2=ERROR
        Dim monitor_status_text As String
        Dim unit As String          '%, MB, .....
        'Occurrences in a row!
        Dim occurrences As Integer  'keeps track of ...!
        ''' <summary>
        ''' These are the consecutive-sample counters for each band. Entering a new status resets
        ''' the other two counters, so a band has to be seen repeat_count times in a row to take
        ''' over.
        ''' </summary>
        Dim occ_normal As Integer
        Dim occ_warning As Integer
        Dim occ_error As Integer
        Dim repeat_count As Integer 'how often do upd 
        Dim last_monitor_status As Integer
        Dim state_changed As Boolean
        Dim interval As Integer 'interval-minutes
    End Structure
    ''' <summary>
    ''' Scheduling fields that no member of this class uses.
    ''' </summary>
    Private Structure Scheduler_Struct
        Dim TimeTo_Collect As Long  'in Minutes
        Dim Collect_Every As Integer
        Dim TimeTo_xx As Long
        Dim xx_Every As Integer
    End Structure

    Private Scheduler As Scheduler_Struct
    ''' <summary>
    ''' Nothing means no monitors are defined. Each monitor accessor checks for this before
    ''' indexing.
    ''' </summary>
    Private MonitorList() As MonitorList_Struct

    ''' <summary>
    ''' Each counter is created once in New. The matching blnCPU, blnCPUQL or blnSysUptime flag
    ''' records whether the first read succeeded, and later reads are done only when that flag is
    ''' set.
    ''' </summary>
    Private cpuUsageCounter As System.Diagnostics.PerformanceCounter
    Private cpuQueueLengthCounter As System.Diagnostics.PerformanceCounter
    Private sysUptimeCounter As System.Diagnostics.PerformanceCounter
    '
    Private blnCPU As Boolean
    Private blnCPUQL As Boolean
    Private blnSysUptime As Boolean


    ''' <summary>
    ''' Cached results. AppUptime and SysUptime refresh them, and the Seconds properties return them
    ''' without sampling again.
    ''' </summary>
    Private lngCPUBusyPercentage As Long
    Private lngSysUptime As Long
    Private lngAppUptime As Long

    ''' <summary>
    ''' Set once in New. It is the reference point for the application uptime.
    ''' </summary>
    Private AppStarted As DateTime
    Private strProcessStatus As String
    Private strProcessSeverity As String
    Private intHighestSeverity As Integer

    ''' <summary>
    ''' Seconds of downtime found by checkdowntime. They stay 0 unless a restart was detected.
    ''' </summary>
    Private appdowntime As Long
    Private sysdowntime As Long
    '
    Private blnFirstOccurrences As Boolean
    ''' <summary>
    ''' Set by do_monitor when any monitor changed status during that pass.
    ''' </summary>
    Private blnStateChanged As Boolean
    ''' <summary>
    ''' Only when this is True does do_monitor do any work. start_monitors sets it only if monitors
    ''' exist.
    ''' </summary>
    Private blnActivated As Boolean

    Private cProfileName As String = "unset"
    Private cProfileVersion As String = "unset"
    '
    '-------------------------------------------------------------------------
    Public Sub New()
        'init
        Try
            ' If the counter category is missing on the machine, the constructor throws and the
            ' CPU monitor falls back to returning -1.
            cpuUsageCounter = New System.Diagnostics.PerformanceCounter("Processor", "% Processor Time", "_Total") 'Win2003!!
            ' A first NextValue on a rate counter returns 0 and only primes it. This call also
            ' checks that the counter can actually be read.
            Dim i As Integer = CInt(cpuUsageCounter.NextValue)
            blnCPU = True
        Catch
            blnCPU = False
        End Try

        Try
            ' Processor Queue Length is a single system-wide counter, so the instance name is
            ' empty.
            cpuQueueLengthCounter = New System.Diagnostics.PerformanceCounter("System", "Processor Queue Length", "")
            Dim i As Integer = CInt(cpuQueueLengthCounter.NextValue)
            blnCPUQL = True
        Catch ex As Exception
            blnCPUQL = False
        End Try

        Try
            ' The counter is created without an instance. Its value is the number of seconds since
            ' boot.
            sysUptimeCounter = New System.Diagnostics.PerformanceCounter("System", "System Up Time")
            Dim i As Long = CLng(sysUptimeCounter.NextValue)
            blnSysUptime = True
        Catch
            blnSysUptime = False
        End Try

        ' The system uptime has to be cached before checkdowntime reads it through
        ' SysUptimeSeconds.
        SysUptime()

        ' AppUptime has not run yet at this point, so AppUptimeSeconds is still 0 when
        ' checkdowntime runs next.
        AppStarted = Date.Now
        ' The values Tick stored in an earlier run are compared with the current state before any
        ' new Tick overwrites them.
        checkdowntime()
        strProcessSeverity = "I"
        strProcessStatus = ""
        intHighestSeverity = 0
    End Sub
    ''' <summary>
    ''' Drops all monitor definitions and disarms monitoring. It always returns True.
    ''' </summary>
    Public Function clear_monitors() As Boolean
        If Not IsNothing(MonitorList) Then
            MonitorList = Nothing
        End If
        blnActivated = False
        Return True
    End Function
    ''' <summary>
    ''' Arming with an empty list is ignored, so do_monitor stays inactive until monitors are
    ''' defined.
    ''' </summary>
    Public Function start_monitors() As Boolean
        If Not IsNothing(MonitorList) Then
            blnActivated = True
        End If
        Return True
    End Function
    Public Function stop_monitors() As Boolean
        blnActivated = False
        Return True
    End Function

    '-----------------------------------------------------------------
    'Monitor 
    '-----------------------------------------------------------------
    Public Function define_monitor( _
        ByVal interval As Integer, _
        ByVal RepeatCount As Integer, _
        ByVal name As String, _
        ByVal type As String, _
        ByVal instance As String, _
        ByVal Unit As String, _
        ByVal warning As Integer, _
        ByVal critical As Integer, _
        ByVal ok_message As String, _
        ByVal error_message As String _
    ) As Boolean
        ' The array grows by one element per definition. ReDim Preserve copies the existing
        ' records, so monitor numbers given to the 1-based accessors keep their order.
        If IsNothing(MonitorList) Then
            ReDim MonitorList(0)
        Else
            ReDim Preserve MonitorList(UBound(MonitorList) + 1)
        End If

        ' The new record is always the last element.
        With MonitorList(UBound(MonitorList))
            .interval = interval
            .repeat_count = RepeatCount
            .name = name
            .type = type
            .instance = instance
            .unit = Unit
            .warning = warning
            .critical = critical
            .ok_text = ok_message
            ' Both the warning text and the error text come from the one error_message argument.
            .warning_text = error_message
            .critical_text = error_message
            'Init-status
            .last_monitor_status = -1 'init
            ' -1 for both statuses makes the first real status count as a change, so state_changed
            ' is raised on the first decision.
            .monitor_status = -1 'init
        End With
        Return True
    End Function

    ''' <summary>
    ''' Persists a heartbeat that checkdowntime compares against after the next start. The absolute
    ''' time and the uptimes are written together, so the stored pair always belongs to the same
    ''' moment.
    ''' </summary>
    Public Sub Tick()
        Dim lngNow As Long = UnixSeconds()
        '
        SetAbstime("App", lngNow)
        ' The system entry uses the same timestamp as the application entry.
        SetAbstime("System", lngNow)
        '
        SetUptime("App", AppUptimeSeconds)
        '
        SetUptime("System", SysUptimeSeconds)
        '
    End Sub


    '-----------------------------------------------------------------
    'does a check if any server is pingable.....Lists should be seperated by ";"
    'Status contains HELP-text optional depend on overall result!
    'Return-Value returns the number of servers reached!
    Public Function PingServerList(ByVal strServerList As String, ByRef strStatus As String) As Long
        ' Counts reached servers. It is compared with the entry count afterwards to decide whether
        ' every server answered.
        Dim arr() As String
        Dim i As Integer = 0
        strStatus = ""
        '
        arr = Split(strServerList, ";")
        '
        'Walk throu list
        Dim strServer As String
        ' Empty entries, for example from a trailing ";", are pinged like any other entry.
        For Each strServer In arr
            If (PingServer(strServer) = 1) Then
                i = i + 1
            Else
                ' Failures build a space-separated list such as " hostA:FAIL hostB:FAIL".
                strStatus = strStatus & " " & strServer & ":FAIL"
            End If
        Next

        ' The list of failures is replaced by "OK" only when every entry answered. With 3 entries
        ' and 2 replies, i=2, so the failure text is kept and 2 is returned.
        If (i = arr.Count) Then
            strStatus = "OK"
        End If
        Return i 'count
    End Function
    '-----------------------------------------------------------------
    Public Function PingServer(ByVal Address As String) As Long
        'my pingserveraddress with wait for answer and timeout
        'returns 1 if answers
        Try

            ' Waits up to 4000 ms for a reply.
            If My.Computer.Network.Ping(Address, 4000) Then
                Return 1 'success
            Else
                Return 0 'no connection!
            End If
        Catch ex As Exception
            ' A name that cannot be resolved, or a network error, counts the same as no reply.
            Return 0 'no connection!
        End Try
        '
    End Function
    '-----------------------------------------------------------------
    Public ReadOnly Property GetAppDowntime() As Long
        Get
            ' Zero until checkdowntime detects a restart.
            Return appDownTime
        End Get
    End Property
    Public ReadOnly Property GetAppDowntimeString() As String
        Get
            Return TimeSecondToString(appDownTime)
        End Get
    End Property
    Public ReadOnly Property GetSysDowntime() As Long
        Get
            Return sysdowntime
        End Get
    End Property
    Public ReadOnly Property GetSysDowntimeString() As String
        Get
            Return TimeSecondToString(sysDownTime)
        End Get
    End Property

    '-----------------------------------------------------------------

    Public Sub checkdowntime()
        ' tabs is the current Unix-style seconds, as1 the stored absolute time, us1 the stored
        ' uptime and as2 the current uptime.
        Dim tabs As Long
        Dim as1, as2, us1 As Long
        '
        tabs = UnixSeconds()                'now-abs-time
        as1 = GetAbstime("App")             'get downtime started earlier
        us1 = GetUptime("App")              'get uptime after down
        as2 = AppUptimeSeconds()            'get now actual uptime
        '
        If as1 > 0 And us1 >= as2 Then
            ' A restart is assumed when the stored uptime is at least the current uptime, meaning
            ' the uptime counter started again. Example: Tick last stored abstime 1000 and uptime
            ' 500. After a restart the uptime is 20 and now is 1300, so 500>=20 and the downtime
            ' is 1300-1000=300 seconds. A missing value reads as 0, which skips the calculation.
            appDownTime = tabs - as1    'Abs-now - Abs then
            '
        End If

        '
        as1 = GetAbstime("System")             'get downtime started earlier
        us1 = GetUptime("System")              'get uptime after down
        as2 = SysUptimeSeconds()            'get now actual uptime
        ' The same test applies to the system. When the uptime counter is unavailable, the current
        ' uptime is -1, so any stored uptime of 0 or more passes.
        If as1 > 0 And us1 >= as2 Then
            sysdowntime = tabs - as1    'Abs-now - Abs then
        End If

    End Sub
    ''' <summary>
    ''' Values go under a fixed key in HKEY_CURRENT_USER, with the name prefixed "Abstime_".
    ''' SetValue creates the key when it is missing.
    ''' </summary>
    Public Sub SetAbstime(ByVal strItem As String, ByVal Value As Double)
        Dim strRegPath As String = "Software\VELSAVIO\Monitor\Uptimes"
        Dim strItemPath As String = "Abstime_" & strItem

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & strRegPath, strItemPath, Value)
    End Sub
    Public Function GetAbstime(ByVal strItem As String) As Long
        Dim strRegPath As String = "Software\VELSAVIO\Monitor\Uptimes"
        Dim strItemPath As String = "Abstime_" & strItem

        ' GetValue returns Nothing when the key or value is missing, and CLng(Nothing) gives 0.
        ' The callers rely on 0 to mean "no record".
        Return CLng(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & strRegPath, strItemPath, Nothing))
    End Function
    '---------------------------------------------------------------
    Public Function GetUptime(ByVal strItem As String) As Long
        Dim strRegPath As String = "Software\VELSAVIO\Monitor\Uptimes"
        Dim strItemPath As String = "Uptime_" & strItem

        ' Reads the matching "Uptime_" value. It is 0 when it has never been written.
        Return CLng(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & strRegPath, strItemPath, Nothing))
    End Function
    '---------------------------------------------------------------
    Public Sub SetUptime(ByVal strItem As String, ByVal Value As Double)
        Dim strRegPath As String = "Software\VELSAVIO\Monitor\Uptimes"
        Dim strItemPath As String = "Uptime_" & strItem

        ' The value is passed as a Double and written as it is.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & strRegPath, strItemPath, Value)
    End Sub

    '-----------------------------------------------------------------
    'Monitor 
    'should be called every minute
    '-----------------------------------------------------------------
    Public Sub do_monitor(ByVal intMinute As Integer)
        Dim i As Integer
        Dim n As Long
        Dim strMessage As String = ""
        ' The severity is reset before the activation check, so a disabled or empty monitor set
        ' reports 0.
        intHighestSeverity = 0  'Init
        '
        If Not blnActivated Then Exit Sub
        ' The uptime caches are refreshed once per pass, so the uptime monitors below see current
        ' values.
        If IsNothing(MonitorList) Then Exit Sub
        '
        AppUptime()
        SysUptime()
        ' Both flags are per pass. Callers must read them after each do_monitor call.
        blnFirstOccurrences = False
        blnStateChanged = False
        '
        For i = 0 To UBound(MonitorList)
            With MonitorList(i)
                ' A monitor is sampled only in minutes that are multiples of its interval. The
                ' interval must not be 0, because Mod by zero throws. With interval 5, minutes 0,
                ' 5, 10 and so on sample it.
                If (intMinute Mod .interval) = 0 Then
                    '
                    Select Case .type
                        ' A type not listed here leaves n at its previous value within this pass,
                        ' which starts at 0.
                        Case "PROCESS"
                            n = Monitor_Process(.instance)
                        Case "APPUPTIME"
                            n = AppUptimeSeconds()
                        Case "SYSUPTIME"
                            n = SysUptimeSeconds
                        Case "CPU_BUSY"
                            n = cpubusy_percentage()
                        Case "CPU_QL"
                            n = cpuQL()
                        Case "DISK_FREEMB"
                            n = Drive_FreeMB(.instance)
                        Case "MEM"
                            n = AvailableMemoryMB
                        Case "PING"
                            n = PingServer(.instance)
                        Case "PINGLIST"
                            ' PINGLIST overwrites both texts with the failure list or "OK", so the
                            ' status text shows which servers failed.
                            n = PingServerList(.instance, strMessage)
                            .warning_text = strMessage
                            .critical_text = strMessage
                    End Select
                    ' current is stored before classification, so the accessors show the latest
                    ' sample even when the status does not change.
                    .current = n 'always first action
                    ' 
                    .state_changed = False ' as default
                    ' When warning is -1, the critical value is an exact expected count. Any other
                    ' value is an error. Example: PROCESS with critical 1 reports an error when 0
                    ' or 2 instances run.
                    If (.warning = -1) And (.critical > -1) Then 'special case!
                        If Not (n = .critical) Then
                            .occ_error += 1
                            If .occ_error >= .repeat_count Then .monitor_status = 2
                        Else
                            .occ_normal += 1
                            If .occ_normal >= .repeat_count Then .monitor_status = 0
                        End If


                    ElseIf (.warning = .critical) Then
                        If (n = .warning) Then
                            .occ_error += 1
                            If .occ_error >= .repeat_count Then .monitor_status = 2
                        Else
                            .occ_normal += 1
                            If .occ_normal >= .repeat_count Then .monitor_status = 0
                        End If

                    ElseIf (.warning < .critical) Then ' 
                        ' Here higher is worse. With warning 80, critical 90 and repeat 3, three
                        ' samples of 85 in a row give status 1 and three of 95 give status 2.
                        If n >= .critical Then
                            .occ_error += 1
                            If .occ_error >= .repeat_count Then
                                .monitor_status = 2
                            ' Critical samples also escalate to warning. This happens once the
                            ' warning count plus one reaches repeat_count, but occ_warning itself
                            ' is not increased here.
                            ElseIf .occ_warning + 1 >= .repeat_count Then
                                .monitor_status = 1
                            End If
                        ElseIf (n >= .warning) Then
                            .occ_warning += 1
                            If .occ_warning >= .repeat_count Then
                                .monitor_status = 1
                            End If
                        Else
                            .occ_normal += 1
                            If .occ_normal >= .repeat_count Then
                                .monitor_status = 0
                            End If
                        End If
                    Else ' warning > critical
                        ' Here lower is worse, as with free disk or memory. With warning 500 and
                        ' critical 100, samples at or below 100 count as errors and samples at or
                        ' below 500 count as warnings.
                        If (n <= .critical) Then
                            .occ_error += 1
                            If .occ_error >= .repeat_count Then
                                .monitor_status = 2
                            ElseIf .occ_warning + 1 >= .repeat_count Then
                                .monitor_status = 1
                            End If
                        ElseIf (n <= .warning) Then
                            .occ_warning += 1
                            If .occ_warning >= .repeat_count Then
                                .monitor_status = 1
                            End If
                        Else
                            .occ_normal += 1
                            If .occ_normal >= .repeat_count Then
                                .monitor_status = 0
                            End If
                        End If

                    End If

                    ' Entering a new status clears the counters of the other bands. A later status
                    ' change then needs repeat_count fresh samples in that band.
                    If Not .monitor_status = .last_monitor_status Then
                        blnStateChanged = True
                        .state_changed = True
                        '
                        Select Case .monitor_status
                            Case 0
                                .monitor_status_text = .ok_text
                                .occ_warning = 0
                                .occ_error = 0
                            Case 1
                                .monitor_status_text = .warning_text
                                .occ_normal = 0
                                .occ_error = 0
                            Case 2
                                .monitor_status_text = .critical_text
                                .occ_normal = 0
                                .occ_warning = 0
                        End Select
                        ' The new status is remembered so that it is reported as a change only
                        ' once.
                        .last_monitor_status = .monitor_status
                    End If
                    '
                    Highest_Severity(.monitor_status)

                End If
            End With
        Next
    End Sub
    'Monitor Process
    Private Function Monitor_Process(ByVal strProcessName As String) As Long
        Dim pArr() As Process

        ' Matches processes by name without the ".exe" extension. The count is 0 when none run.
        pArr = Process.GetProcessesByName(strProcessName)
        Return pArr.Count 'number of instances
    End Function

    Private Sub Highest_Severity(ByVal intStatus As Integer)
        ' Keeps the maximum status seen in this pass. -1 never raises it above the initial 0.
        If intStatus > intHighestSeverity Then
            intHighestSeverity = intStatus
        End If
    End Sub
    'Functions
    '
    Public ReadOnly Property monitor_StateChanged() As Boolean
        Get
            Return blnStateChanged
        End Get
    End Property
    Public ReadOnly Property monitor_firstoccurrences() As Boolean
        Get
            Return blnFirstOccurrences
        End Get
    End Property
    'Highest Severity Function
    Public ReadOnly Property monitor_highest_severity() As Integer
        Get
            Return intHighestSeverity
        End Get
    End Property
    'get the number (count) of monitors
    Public ReadOnly Property monitor_count() As Integer
        Get
            If Not IsNothing(MonitorList) Then
                ' The count is the upper bound plus one, because the array is zero-based.
                Return UBound(MonitorList) + 1
            End If
            Return 0
        End Get
    End Property
    '
    '
    Default Public ReadOnly Property monitor_severity(ByVal intMonitor As Integer) As Integer
        Get
            If Not IsNothing(MonitorList) Then
                ' Every per-monitor accessor takes a 1-based number and subtracts 1. Values
                ' outside 1..monitor_count throw instead of returning the default.
                Return MonitorList(intMonitor - 1).monitor_status
            End If
            Return -1
        End Get
    End Property
    '
    Public ReadOnly Property monitor_currentvalue(ByVal intMonitor As Integer) As Long
        Get
            If Not IsNothing(MonitorList) Then
                Return MonitorList(intMonitor - 1).current
            End If
            Return -1
        End Get
    End Property
    '
    Public ReadOnly Property monitor_statechanged(ByVal intMonitor As Integer) As Boolean
        Get
            If Not IsNothing(MonitorList) Then
                Return MonitorList(intMonitor - 1).state_changed
            End If
            Return False
        End Get
    End Property
    '
    Public ReadOnly Property monitor_name(ByVal intMonitor As Integer) As String
        Get
            If Not IsNothing(MonitorList) Then
                Return MonitorList(intMonitor - 1).name
            End If
            Return "Not Defined"
        End Get
    End Property
    Public ReadOnly Property monitor_occurrences(ByVal intMonitor As Integer) As Integer
        Get
            If Not IsNothing(MonitorList) Then
                Return MonitorList(intMonitor - 1).occurrences
            End If
            Return -1
        End Get
    End Property
    Public ReadOnly Property monitor_type(ByVal intMonitor As Integer) As String
        Get
            If Not IsNothing(MonitorList) Then
                Return MonitorList(intMonitor - 1).type
            End If
            Return "Not Defined"
        End Get
    End Property
    '-----------------------------------------------------------------
    'Get the monitor type and instance as one property for PROFiLE/CLI/CLM-format
    Public ReadOnly Property monitor_INI_Monitor(ByVal intMonitor As Integer) As String
        Get
            If Not IsNothing(MonitorList) Then
                With MonitorList(intMonitor - 1)
                    Select Case .type
                        Case "PING", "PROCESS", "DISK_FREEMB"
                            ' Spaces in the instance become "%" so the value stays one
                            ' comma-separated field. For example, "my app" becomes
                            ' "PROCESS,my%app".
                            Return .type & "," & Replace(.instance, " ", "%")
                        Case "PINGLIST"
                            ' PINGLIST puts the name first and keeps the instance unchanged,
                            ' because that instance is already a ";"-separated server list.
                            Return .type & "," & Replace(.name, " ", "%") & "," & .instance
                        Case Else
                            Return .type
                    End Select
                End With
            End If
            Return "Not Defined"
        End Get
    End Property
    Public ReadOnly Property monitor_INI_Parameter(ByVal intMonitor As Integer) As String
        Get
            If Not IsNothing(MonitorList) Then
                With MonitorList(intMonitor - 1)
                    ' Gives the thresholds, the interval and the repeat count as one
                    ' comma-separated line, in that order.
                    Return .warning & "," & .critical & "," & .interval & "," & .repeat_count
                End With
            End If
            Return "Not Defined"
        End Get
    End Property
    Public ReadOnly Property monitor_CLI(ByVal intMonitor As Integer) As String
        Get
            If Not IsNothing(MonitorList) Then
                With MonitorList(intMonitor - 1)
                    ' Builds the command that recreates this monitor. Spaces in the name and
                    ' instance become "%" so that each key=value pair stays one token.
                    Return "MONITOR ADD " & .type & " NAME=" & Replace(.name, " ", "%") & " INSTANCE=" & Replace(.instance, " ", "%") & " WARNING=" & .warning & " ERROR=" & .critical & " INTERVAL=" & .interval & " REPEATCOUNT=" & .repeat_count
                End With
            End If
            Return "Not Defined"
        End Get
    End Property
    '-----------------------------------------------------------------------
    Public ReadOnly Property monitor_status_text(ByVal intMonitor As Integer) As String
        'Monitor status as long as '-1 return the init value!
        Get

            If Not IsNothing(MonitorList) Then
                With MonitorList(intMonitor - 1)
                    Select Case .type
                        Case "MEM", "CPU_BUSY", "CPU_QL", "SYSUPTIME", "APPUPTIME"
                            ' Assigning to the property name sets the return value, and the checks
                            ' below can still replace it. Measured types show the value and unit,
                            ' for example "CPU  85% <text>".
                            monitor_status_text = .name & "  " & .current & .unit & " " & .monitor_status_text
                        Case "PING"
                            monitor_status_text = .name & " " & .instance & " " & .monitor_status_text
                        Case "PINGLIST"
                            monitor_status_text = .name & " " & .monitor_status_text
                        Case Else
                            monitor_status_text = .name & " " & .instance & " " & .current & .unit & " " & .monitor_status_text
                    End Select
                    '
                    If .monitor_status = -1 Then
                        ' Until the first decision the status is -1, so only the name followed by
                        ' " ..." is shown.
                        monitor_status_text = .name & " ..."
                    End If
                    '
                End With
            Else
                Return "not defined"
            End If
            '
        End Get
    End Property
    ' End Monitoring
    '---------------------------------------------------------

    Public ReadOnly Property ProcessSeverity() As String
        Get
            Return strProcessSeverity
        End Get
    End Property

    Private Sub AppUptime()
        Dim dnow As Date = Date.Now
        Dim n As Long
        ' DateDiff counts whole seconds elapsed since construction.
        n = DateDiff(DateInterval.Second, AppStarted, dnow)
        '
        lngAppUptime = n
        '
    End Sub
    ''' <summary>
    ''' Counts seconds from 1970-01-01 to the local time. It is used only for differences, so the
    ''' offset of the local time zone cancels out.
    ''' </summary>
    Public Function UnixSeconds() As Long
        Dim CurrentUnix As Long
        'Unix started : 1.1.1970
        Dim dnow As Date = Date.Now
        '
        CurrentUnix = DateDiff(DateInterval.Second, #1/1/1970#, dnow)
        '
        Return CurrentUnix
    End Function

    Public ReadOnly Property AppUptimeSeconds() As Long
        Get
            Return lngAppUptime
        End Get

    End Property

    Public ReadOnly Property AppUptimeString() As String
        Get
            Dim dd, hh, mm, ss As Long
            Dim n As Long
            'Actual App Uptime in String [ dd + HH:MM:SS ]
            Dim strUptime As String
            AppUptime() 'refresh 
            '
            n = lngAppUptime
            ' Integer division splits the total into days, hours, minutes and seconds. For
            ' example, 90061 gives "1 01:01:01".
            dd = n \ (86400)    'number of days
            n = n - (dd * 86400)    'actual
            hh = n \ (3600) 'number of houres
            n = n - (hh * 3600)
            mm = n \ (60) 'number of minutes
            ss = n - (mm * 60)
            strUptime = "" & dd & " " & Format(hh, "00") & ":" & Format(mm, "00") & ":" & Format(ss, "00")
            Return strUptime

        End Get
    End Property

    ''' <summary>
    ''' Formats a duration as "d HH:MM:SS", with days unpadded. For example, 300 gives "0 00:05:00".
    ''' </summary>
    Public Function TimeSecondToString(ByVal Seconds As Long) As String
        'pass seconds
        Dim dd, hh, mm, ss As Long
        Dim strUptime As String

        ' The remainder is removed after each unit, so each field stays within range. Negative
        ' input makes every field negative.
        dd = Seconds \ (86400)    'number of days
        Seconds = Seconds - (dd * 86400)    'actual
        hh = Seconds \ (3600) 'number of houres
        Seconds = Seconds - (hh * 3600) 'numer of seconds left
        mm = Seconds \ (60) 'number of minutes
        Seconds = Seconds - (mm * 60) 'seconds left
        ss = Seconds        'secconds left
        strUptime = "" & dd & " " & Format(hh, "00") & ":" & Format(mm, "00") & ":" & Format(ss, "00")
        Return strUptime
    End Function
    Private Sub SysUptime()
        Dim CurrentUnix As Long
        '
        If blnSysUptime Then
            ' Reads the counter each time it is called. The value is truncated to whole seconds
            ' through the Long.
            CurrentUnix = sysUptimeCounter.NextValue
            lngSysUptime = CurrentUnix
        Else
            lngSysUptime = -1
        End If
    End Sub
    Public ReadOnly Property SysUptimeSeconds() As Long
        Get
            Return lngSysUptime
        End Get

    End Property

    Public ReadOnly Property SysUptimeString() As String
        Get
            Dim dd, hh, mm, ss As Long
            Dim d, z As Long
            'Actual Sys Uptime in String [ dd + HH:MM:SS ]
            Dim CurrentUnix As Long
            Dim strUptime As String
            '
            SysUptime() 'refresh 
            '
            CurrentUnix = lngSysUptime
            '
            dd = CurrentUnix \ 86400    'number of days
            ' Gives the same split as TimeSecondToString, computed with Mod. When the counter is
            ' unavailable the uptime is -1, so the output shows negative parts.
            d = CurrentUnix Mod 86400
            hh = d \ 3600 'number of houres
            z = d Mod 3600
            mm = z \ 60 'number of minutes
            ss = z Mod 60


            strUptime = "" & dd & " " & Format(hh, "00") & ":" & Format(mm, "00") & ":" & Format(ss, "00")
            Return strUptime

        End Get
    End Property
    '-------------------------------------------------------------------------
    Public Function AvailableMemoryMB() As Long
        'Available Physical Memory in MB
        Dim LAvailMB As Long
        ' Converts bytes to MB. Assigning to Long rounds to the nearest MB instead of truncating.
        LAvailMB = My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024
        Return LAvailMB
    End Function
    Public ReadOnly Property PhysicalMemoryMB() As Integer
        Get
            'Total Physical Memory in MB
            Dim LTotalMB As Integer
            LTotalMB = My.Computer.Info.TotalPhysicalMemory / 1024 / 1024
            Return LTotalMB
        End Get
    End Property
    Public ReadOnly Property DriveC_FreeMB() As Integer
        Get
            Dim LFreeMB As Integer
            Dim cdrv As System.IO.DriveInfo
            ' Always reports drive C:. Monitors use Drive_FreeMB with their own instance instead.
            cdrv = My.Computer.FileSystem.GetDriveInfo("C:\")
            LFreeMB = cdrv.TotalFreeSpace / 1024 / 1024
            Return LFreeMB
        End Get
    End Property
    Private Function Drive_FreeMB(ByVal drive As String) As Long
        Dim LFreeMB As Integer
        Dim cdrv As System.IO.DriveInfo
        ' GetDriveInfo stays outside the Try, so a malformed drive name throws to the caller. A
        ' drive that is not ready fails inside the Try and returns -1.
        cdrv = My.Computer.FileSystem.GetDriveInfo(drive)
        Try
            ' The result goes into an Integer, which limits the reported free space to values that
            ' fit in it.
            LFreeMB = cdrv.TotalFreeSpace / 1024 / 1024
        Catch ex As Exception
            Return -1 'Error
        End Try
        Return LFreeMB
    End Function

    '-------------------------------------------------------------------------
    Private Function cpubusy_percentage() As Long
        '
        If blnCPU Then
            ' Rounds the percentage to a whole number. It returns -1 when the counter could not be
            ' opened.
            Return CInt(cpuUsageCounter.NextValue)
        Else
            Return -1
        End If
    End Function
    '-------------------------------------------------------------------------
    Private Function cpuQL() As Long
        '
        If blnCPUQL Then
            ' Gives the number of threads waiting for a processor, or -1 when the counter is
            ' unavailable.
            Return CInt(cpuQueueLengthCounter.NextValue)
        Else
            Return -1
        End If

    End Function
    ''' <summary>
    ''' Both profile properties start as "unset" and are only stored here for callers.
    ''' </summary>
    Public Property ProfileName() As String
        Get
            Return cProfileName
        End Get
        Set(ByVal value As String)
            cProfileName = value
        End Set
    End Property
    Public Property ProfileVersion() As String
        Get
            Return cProfileVersion
        End Get
        Set(ByVal value As String)
            cProfileVersion = value
        End Set
    End Property

End Class
