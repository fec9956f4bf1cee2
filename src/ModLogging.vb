Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' The day's log file and the exchange with the web logger at
''' cThisApp.webProtocol &amp; AppEnvironment.strHostWebLogger &amp; "/" &amp; AppEnvironment.strWebLoggerPath.
''' </summary>
Module ModLogging

    Public Structure InternetStatus_Struct
        Public StatusText As String
        Public blnAllowed As Boolean
        Public blnAvailable As Boolean
        Public intHTTPSend As Integer
        Public intHTTPFailed As Integer
        Public intSMTPSend As Integer
        Public intSMTPFailed As Integer
        Public strSMTPErrorMessage As String
        Public strRegisterStatus As String
        Public strLogStatus As String
        Public strCommandStatus As String
        Public strResponse As String
    End Structure

    Public InternetStatus As InternetStatus_Struct

    ''' <summary>
    ''' Appends one line to the day's log file and, once the program has started, hands the entry
    ''' to the web logger. strSeverity is "I", "W" or "E".
    ''' </summary>
    Public Sub Log(ByVal strMessage As String, ByVal strSource As String, ByVal strSeverity As String)

        cThisApp.strLogfileName = Path.Combine(cThisApp.strLogfileFolder, cThisApp.strLogfileNamePrefix & "_" & Format(Now, "yyyyMMdd") & ".log")
        File.AppendAllText(cThisApp.strLogfileName, Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & strSeverity & " " & strSource & " : " & strMessage & vbCrLf)

        If cThisApp.blnSendToWeblogger Then
            Dim fields As New NameValueCollection
            fields.Add("station", StationInfo.StationCode)
            fields.Add("source", strSource)
            fields.Add("severity", strSeverity)
            fields.Add("message", strMessage)
            WebExchange("log", fields, InternetStatus.strLogStatus)
        End If

    End Sub

    ''' <summary>
    ''' Registers the station, the program and its state with the web logger.
    ''' </summary>
    Public Sub WebSendInfo()
        Dim fields As New NameValueCollection
        With StationInfo
            fields.Add("station", .StationCode)
            fields.Add("callsign", .Callsign)
            fields.Add("locator", .MH_Locator)
            fields.Add("address", .StreetAddress)
            fields.Add("phg", .PHG)
            fields.Add("frequency", .Frequency)
            fields.Add("contact", .ContactInfo)
            fields.Add("rmsrelay", CStr(.IsRMSRelay))
        End With
        fields.Add("program", cThisApp.strTitle)
        fields.Add("os", GetOSName() & " " & GetOSVersion())
        fields.Add("switches", get_switch_settings_combined())
        fields.Add("meters", get_meter_values_combined())
        fields.Add("severity", get_meter_severity_combined())
        WebExchange("register", fields, InternetStatus.strRegisterStatus)
    End Sub

    ''' <summary>
    ''' Fetches the command that the web logger holds for the station; tmrEverySecond acts on it.
    ''' </summary>
    Public Sub WebGetCommand()
        Dim strAnswer As String = ""
        If WebExchange("command", Nothing, strAnswer) Then RemoteCommand.strCommand = strAnswer.Trim()
        InternetStatus.strCommandStatus = strAnswer
    End Sub

    ''' <summary>
    ''' Fetches the station's monitor profile into InternetStatus.strResponse; True when it came.
    ''' </summary>
    Public Function MonitorProfileCheck() As Boolean
        Return WebExchange("profile", Nothing, InternetStatus.strResponse)
    End Function

    ''' <summary>
    ''' Posts the fields to the web logger, or asks for the station's item when there are none. The
    ''' answer, or the error's message, goes to strAnswer. Reports through no Log call, which would
    ''' hand the entry to the web logger again.
    ''' </summary>
    Private Function WebExchange(ByVal strItem As String, ByVal fields As NameValueCollection, ByRef strAnswer As String) As Boolean

        If Not InternetStatus.blnAllowed Then Return False

        Dim strURL As String = cThisApp.webProtocol & AppEnvironment.strHostWebLogger & "/" & AppEnvironment.strWebLoggerPath & "/" & strItem
        Dim blnLinkUp As Boolean = True

        InternetStatus.intHTTPSend += 1
        Try
            Using wc As New WebClient
                wc.Encoding = Encoding.UTF8
                If fields Is Nothing Then
                    strAnswer = wc.DownloadString(strURL & "?station=" & Uri.EscapeDataString(StationInfo.StationCode))
                Else
                    strAnswer = Encoding.UTF8.GetString(wc.UploadValues(strURL, fields))
                End If
            End Using
            Return True
        Catch ex As Exception
            InternetStatus.intHTTPFailed += 1
            strAnswer = ex.Message
            ' A server that answers with an error status is still reached.
            Dim wex As WebException = TryCast(ex, WebException)
            blnLinkUp = wex IsNot Nothing AndAlso wex.Response IsNot Nothing
            Return False
        Finally
            InternetStatus.blnAvailable = blnLinkUp
            AlarmStatus.blnInternetLinkDown = Not blnLinkUp
            If blnLinkUp Then
                InternetStatus.StatusText = "Internet link up"
            Else
                InternetStatus.StatusText = "Internet link down"
            End If
            Form1.ToolStripStatusLabel2.Text = InternetStatus.StatusText
        End Try

    End Function

End Module
