' Parses space-separated monitor command lines and applies them to myPerformance. cli_main keeps
' only lines whose first word is MONITOR and hands the split words to cli_monitor, which reads
' every setting by its position in the line. Each KEY=value word goes through getValue. getValue
' reports success through the module field blnCLI_Valid rather than through its return value, so
' each call must be checked before the next one overwrites that flag. getValue2 and getValue3 are
' simpler extractors that take the text after the first "=" without checking for a key.
Imports Microsoft.Win32

Module mod_cli

    ''' <summary>
    ''' Set by every getValue call: True when the word held the expected key with a value, False
    ''' otherwise. cli_monitor reads it straight after each call.
    ''' </summary>
    Dim blnCLI_Valid As Boolean

    Function cli_main(ByVal strCommandLine As String, ByVal intLineNumber As Integer) As Boolean

        Dim sSplitted() As String

        ' Words are split on single spaces with no trimming, so two spaces in a row give an empty
        ' word and shift every later switch one position along. Lines not starting with MONITOR
        ' are ignored, and True is returned either way.
        sSplitted = Split(strCommandLine, " ")
        Select Case sSplitted(0)
            Case "MONITOR"
                cli_monitor(sSplitted, intLineNumber)
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Word 1 picks the subcommand. For SET and ADD, switches are read from fixed positions: SET
    ''' NAME= VERSION= in words 2 to 3, and ADD &lt;counter&gt; NAME= INSTANCE= WARNING= ERROR=
    ''' INTERVAL= REPEATCOUNT= in words 2 to 8. A bad switch shows its message and returns False
    ''' before myPerformance is changed. SHOW and unknown subcommands do nothing.
    ''' </summary>
    Function cli_monitor(ByVal strCLI() As String, ByVal intLineNumber As Integer) As Boolean

        '-------- parse the "monitor" command line switches

        Dim strMonitorName As String
        Dim strInstance As String
        Dim blnAddCommand As Boolean
        Dim strCounter As String
        Dim strAssignment As String
        Dim intWarningThreshold As Integer
        Dim intErrorThreshold As Integer
        Dim intInterval As Integer
        Dim intRepeatCount As Integer
        Dim strUnit As String = ""
        Dim strWarningState As String = ""
        Dim strWarningText As String = ""
        Dim strProfileName As String
        Dim strProfileVersion As String

        ' Words missing from a short line read as Nothing, so their switch is reported as invalid.
        If UBound(strCLI) < 8 Then ReDim Preserve strCLI(8)

        Select Case strCLI(1)

            Case "STOP"

                myPerformance.stop_monitors()

                Log("OS Monitor stopped", "Program", "I")

            Case "START"

                myPerformance.start_monitors()
                Log("OS Monitor started", "Program", "I")

            Case "CLEAR"

                myPerformance.clear_monitors()

            Case "SET"


                ' For example, "MONITOR SET NAME=Web%Servers VERSION=2" sets ProfileName to "Web
                ' Servers" and ProfileVersion to "2". Both switches are checked before either
                ' property is set.
                strProfileName = getValue(strCLI(2), "NAME")
                If blnCLI_Valid = False Then
                    MsgBox(strProfileName, MsgBoxStyle.Critical, cThisApp.strTitle)
                    Return False
                End If
                strProfileVersion = getValue(strCLI(3), "VERSION")
                If blnCLI_Valid = False Then
                    MsgBox(strProfileVersion, MsgBoxStyle.Critical, cThisApp.strTitle)
                    Return False
                End If

                myPerformance.ProfileName = strProfileName
                myPerformance.ProfileVersion = strProfileVersion
            Case "SHOW"

            Case "ADD"

                ' The counter type is a bare word, not KEY=value. It is checked only after all six
                ' switches have parsed, in the Select below.
                strCounter = strCLI(2)
                strAssignment = getValue(strCLI(3), "NAME")
                If blnCLI_Valid = False Then
                    MsgBox(strAssignment, MsgBoxStyle.Critical, cThisApp.strTitle)
                    Return False
                Else
                    strMonitorName = strAssignment
                End If

                strAssignment = getValue(strCLI(4), "INSTANCE")
                If blnCLI_Valid = False Then
                    MsgBox(strAssignment, MsgBoxStyle.Critical, cThisApp.strTitle)
                    Return False
                Else
                    strInstance = strAssignment
                End If

                strAssignment = getValue(strCLI(5), "WARNING")
                If blnCLI_Valid = False Then
                    MsgBox(strAssignment, MsgBoxStyle.Critical, cThisApp.strTitle)
                    Return False
                Else
                    ' CInt converts the value text, and text that is not a number makes it throw
                    ' instead of showing a message box.
                    intWarningThreshold = CInt(strAssignment)
                End If

                strAssignment = getValue(strCLI(6), "ERROR")
                If blnCLI_Valid = False Then
                    MsgBox(strAssignment, MsgBoxStyle.Critical, cThisApp.strTitle)
                    Return False
                Else
                    intErrorThreshold = CInt(strAssignment)
                End If

                strAssignment = getValue(strCLI(7), "INTERVAL")
                If blnCLI_Valid = False Then
                    MsgBox(strAssignment, MsgBoxStyle.Critical, cThisApp.strTitle)
                    Return False
                Else
                    intInterval = CInt(strAssignment)
                End If

                strAssignment = getValue(strCLI(8), "REPEATCOUNT")
                If blnCLI_Valid = False Then
                    MsgBox(strAssignment, MsgBoxStyle.Critical, cThisApp.strTitle)
                    Return False
                Else
                    intRepeatCount = CInt(strAssignment)
                End If

                ' Each known counter sets its own unit and warning text, and the warning state
                ' starts as "OK". An unknown counter shows a message with the caller's line number
                ' and defines nothing, yet the function still returns True.
                blnAddCommand = False
                Select Case strCounter
                    Case "MEM"
                        strUnit = "Mb"
                        strWarningState = "OK"
                        strWarningText = "Not enough free memory"
                        blnAddCommand = True
                    Case "PROCESS"
                        strUnit = "x"
                        strWarningState = "OK"
                        strWarningText = "process missing"
                        blnAddCommand = True
                    Case "APPUPTIME"
                        strUnit = "s"
                        strWarningState = "OK"
                        strWarningText = "App restarted"
                        blnAddCommand = True
                    Case "SYSUPTIME"
                        strUnit = "s"
                        strWarningState = "OK"
                        strWarningText = "System restarted"
                        blnAddCommand = True
                    Case "CPU_BUSY"
                        strUnit = "%"
                        strWarningState = "OK"
                        strWarningText = "CPU too busy"
                        blnAddCommand = True
                    Case "CPU_QL"
                        strUnit = "x"
                        strWarningState = "OK"
                        strWarningText = "CPU too busy"
                        blnAddCommand = True
                    Case "DISK_FREEMB"
                        strUnit = "Mb"
                        strWarningState = "OK"
                        strWarningText = "Not enough free diskspace"
                        blnAddCommand = True
                    Case "PINGLIST"
                        strUnit = "hosts"
                        strWarningState = "OK"
                        strWarningText = "Not reachable"
                        blnAddCommand = True
                    Case "PING"
                        strUnit = ""
                        strWarningState = "OK"
                        strWarningText = "Not reachable"
                        blnAddCommand = True
                    Case Else
                        MsgBox("Invalid command line option : " & strCounter & "at line " & intLineNumber & ", expected one of MEM,PROCESS,APPUPTIME,SYSUPTIME,CPU_BUSY,CPU_QL,DISK_FREEMB,PINGLIST,PING", MsgBoxStyle.Critical, cThisApp.strTitle)
                        blnAddCommand = False

                End Select

                ' For example, ADD CPU_BUSY NAME=cpu INSTANCE=_Total WARNING=80 ERROR=95
                ' INTERVAL=10 REPEATCOUNT=3 passes interval 10, repeat count 3, unit "%" and
                ' thresholds 80 and 95.
                If blnAddCommand Then
                    myPerformance.define_monitor(intInterval, intRepeatCount, strMonitorName, strCounter, strInstance, strUnit, intWarningThreshold, intErrorThreshold, strWarningState, strWarningText)
                End If

        End Select

                ' Reached for every subcommand except a failed SET or ADD switch.
                Return True

    End Function


    ''' <summary>
    ''' Finds strLeft followed by "=" anywhere in the word and returns the text after it, with every
    ''' % turned into a space, because a literal space would have split the word. Trace for
    ''' "NAME=web%01" with "NAME": intPos is 1, the length 11 exceeds 5, and Mid starts at 4+1+1 =
    ''' 6, just past "=". The length argument of 15 is clipped to the end, giving "web 01". On
    ''' failure an error message is returned instead.
    ''' </summary>
    Function getValue(ByVal strAssign As String, strLeft As String) As String

        Dim strResult As String
        Dim intPos As Integer

        strResult = ""
        intPos = InStr(strAssign, strLeft & "=")
        ' "NAME=" with nothing after it is invalid, as is a missing word (Nothing).
        If intPos > 0 AndAlso strAssign.Length > intPos + strLeft.Length Then
            strResult = Replace(Mid(strAssign, strLeft.Length + intPos + 1, strAssign.Length - (intPos - 1 - strLeft.Length)), "%", " ")
            blnCLI_Valid = True
        Else
            blnCLI_Valid = False
            strResult = "Invalid command line option : " & strAssign & ", expected " & strLeft & "=<value>"
        End If

        Return strResult

    End Function

    ''' <summary>
    ''' Trace: "a=b%c" gives intPos 2, and Mid from 3 returns "b c". Later "=" signs stay in the
    ''' value. No key is checked and blnCLI_Valid is left untouched.
    ''' </summary>
    Function getValue3(ByRef strAssign As String) As String

        '-------- returns everything after the "=", with % replaced by spaces

        Dim strValue As String
        Dim intPos As Integer

        strValue = ""
        '-------- extract <value>
        intPos = InStr(strAssign, "=")
        If intPos > 0 And strAssign.Length > intPos Then
            strValue = Replace(Mid(strAssign, intPos + 1, strAssign.Length - (intPos - 1)), "%", " ")
        Else
            strValue = ""

        End If
        Return strValue

    End Function

    ''' <summary>
    ''' A value opening with a double quote is cut at the next double quote, so X="a b"c gives a b,
    ''' and a missing closing quote gives "". An unquoted value is everything after the first "=",
    ''' with no % replacement.
    ''' </summary>
    Function getValue2(ByRef strAssign As String) As String

        '-------- returns everything after the "=" without quotes

        Dim strValue As String
        Dim intPos As Integer
        Dim intEndPos As Integer

        strValue = ""
        '-------- extract <value>
        intPos = InStr(strAssign, "=")
        If intPos > 0 And strAssign.Length > intPos Then
            '--------quotes or not trailing "
            If Mid(strAssign, intPos + 1, 1) = Chr(34) Then
                Dim strAssignTemp As String
                strAssignTemp = Mid(strAssign, intPos + 2)
                intEndPos = InStr(strAssignTemp, Chr(34))
                If intEndPos > 0 Then
                    strValue = Mid(strAssignTemp, 1, intEndPos - 1)
                End If
            Else
                strValue = Mid(strAssign, intPos + 1, strAssign.Length - (intPos - 1))
            End If
        Else
            strValue = ""
        End If
        Return strValue

    End Function

End Module
