Imports System.Collections.Specialized
Imports System.Net
Imports System.Reflection
Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program once per test run as it starts itself (Form1's default instance loads and
''' runs init_app with the shipped INI and a card state file), and drives its timers, the card
''' state file and the stand-ins that .ci/run starts.
''' </summary>
Module Station
    Public ReadOnly RepoFolder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Public ReadOnly StateFile As String = Path.Combine(Environment.CurrentDirectory, "k8055.state")
    Public ReadOnly SmtpLog As String = Path.Combine(RepoFolder, "stubs", "run", "smtp.log")
    Public ReadOnly WebLoggerLog As String = Path.Combine(RepoFolder, "stubs", "run", "weblogger.log")
    Public Const WebLogger As String = "https://localhost/logger"
    Public Const Cards As String = "0 00000000 10000 128 51 0 0" & vbLf & "1 00000000 00000 0 0 0 0" & vbLf
    Private blnStarted As Boolean

    ''' <summary>
    ''' A monitor profile as the web logger brings it: an uptime that stays normal and a missing
    ''' process that is an error.
    ''' </summary>
    Public ReadOnly Profile As String = String.Join(vbLf, {"MONITOR STOP", "MONITOR CLEAR", "MONITOR SET NAME=Station VERSION=7",
        "MONITOR ADD APPUPTIME NAME=App%uptime INSTANCE=app WARNING=100000 ERROR=200000 INTERVAL=1 REPEATCOUNT=1",
        "MONITOR ADD PROCESS NAME=Modem INSTANCE=nosuchprocess WARNING=-1 ERROR=1 INTERVAL=1 REPEATCOUNT=1", "MONITOR START"})

    Public ReadOnly Property MainForm As Form1
        Get
            Return K8055_RC.My.MyProject.Forms.Form1
        End Get
    End Property

    Public ReadOnly Property IniPath As String
        Get
            Return Path.Combine(Application.StartupPath, "K8055RC.ini")
        End Get
    End Property

    Public Sub Start()
        If blnStarted Then Return
        Environment.SetEnvironmentVariable("K8055_STATE", StateFile)
        File.WriteAllText(StateFile, Cards)
        File.Copy(Path.Combine(RepoFolder, "stubs", "K8055RC.ini"), IniPath, True)
        MainForm.Show()
        blnStarted = True
    End Sub

    ''' <summary>
    ''' Back to the started state: the shipped cards, no alarm, the start delay running again, only
    ''' the mains switch closed, the cards connected.
    ''' </summary>
    Public Sub Reset()
        Start()
        File.WriteAllText(StateFile, Cards)
        cThisApp.AppStarted = Date.Now
        AlarmStatus = New Alarm_Struct With {.Description = "No active alarm."}
        Charging_init()
        InternetStatus.blnAllowed = True
        AppEnvironment.strHostWebLogger = "localhost"
        AppEnvironment.K8055_CardIDs = "0;1"
        For i As Integer = 0 To 4
            SwitchedCircuit(i).IsClosed = (i = 0)
        Next
        For Each b As Button In {MainForm.btnSwitch1, MainForm.btnSwitch2, MainForm.btnSwitch3, MainForm.btnSwitch4, MainForm.btnSwitch5}
            b.Enabled = True
        Next
        Connect_Cards()
    End Sub

    ''' <summary>
    ''' Raises a timer's Tick as the running timer does, through the handler the form hands it.
    ''' </summary>
    Public Sub Tick(ByVal t As Timer)
        GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Runs the action and answers the caption and text of the message box that it shows, which
    ''' is then closed; Nothing when it shows none.
    ''' </summary>
    Public Function MessageOf(ByVal action As Action) As String
        Dim strShown As String = Nothing
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If frm.GetType().Name = "MessageBoxForm" Then
                                       strShown = frm.Text & ": " & CStr(frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm))
                                       frm.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
        End Try
        Return strShown
    End Function

    ''' <summary>
    ''' Runs the action with a program of the given name first on PATH, which records its
    ''' arguments; answers them.
    ''' </summary>
    Public Function ArgumentsTo(ByVal strProgram As String, ByVal action As Action) As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "k8055rc-tests-bin")
        Dim strRecord As String = Path.Combine(strFolder, strProgram & ".args")
        Directory.CreateDirectory(strFolder)
        File.Delete(strRecord)
        File.WriteAllText(Path.Combine(strFolder, strProgram), "#!/bin/sh" & vbLf & "echo ""$*"" > '" & strRecord & ".tmp' && mv '" & strRecord & ".tmp' '" & strRecord & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(strFolder, strProgram)).WaitForExit()
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", strFolder & ":" & strPath)
        Try
            action()
        Finally
            Environment.SetEnvironmentVariable("PATH", strPath)
        End Try
        For i As Integer = 1 To 50
            If File.Exists(strRecord) Then Return File.ReadAllText(strRecord).Trim()
            Threading.Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    Public Function State() As String()
        Return File.ReadAllLines(StateFile)
    End Function

    ''' <summary>
    ''' Sets one card's line of the state file, e.g. SetCard(0, "00000000", "10000", 255, 51).
    ''' </summary>
    Public Sub SetCard(ByVal intCard As Integer, ByVal strOut As String, ByVal strIn As String, ByVal intAnalog1 As Integer, ByVal intAnalog2 As Integer)
        Dim lines As List(Of String) = State().Where(Function(l) Not l.StartsWith(intCard & " ")).ToList()
        lines.Add(intCard & " " & strOut & " " & strIn & " " & intAnalog1 & " " & intAnalog2 & " 0 0")
        File.WriteAllLines(StateFile, lines)
    End Sub

    Public Function LogText() As String
        If Not File.Exists(cThisApp.strLogfileName) Then Return ""
        Return File.ReadAllText(cThisApp.strLogfileName)
    End Function

    ''' <summary>
    ''' The mails that the SMTP stand-in printed after the given length of its output.
    ''' </summary>
    Public Function MailsSince(ByVal lngFrom As Long) As String()
        Dim strText As String = ReadFrom(SmtpLog, lngFrom)
        Return strText.Split({"---------- MESSAGE FOLLOWS ----------"}, StringSplitOptions.None).Skip(1).ToArray()
    End Function

    Public Function SmtpLength() As Long
        Return If(File.Exists(SmtpLog), New FileInfo(SmtpLog).Length, 0)
    End Function

    Public Function ReadFrom(ByVal strFile As String, ByVal lngFrom As Long) As String
        ' The stand-ins write their output after they answered the client.
        Threading.Thread.Sleep(500)
        Using fs As New FileStream(strFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            fs.Seek(lngFrom, SeekOrigin.Begin)
            Return New StreamReader(fs).ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' Posts to the web logger stand-in as a person does (a command, a profile).
    ''' </summary>
    Public Function WebPost(ByVal strItem As String, ParamArray pairs() As String) As String
        Dim fields As New NameValueCollection
        For i As Integer = 0 To pairs.Length - 1 Step 2
            fields.Add(pairs(i), pairs(i + 1))
        Next
        Using wc As New WebClient
            Return Encoding.UTF8.GetString(wc.UploadValues(WebLogger & "/" & strItem, fields))
        End Using
    End Function

    Public Function WebPage() As String
        Using wc As New WebClient
            Return wc.DownloadString(WebLogger)
        End Using
    End Function

    ''' <summary>
    ''' The colour that the container paints at a point.
    ''' </summary>
    Public Function Painted(ByVal p As Point) As Color
        Dim c As Control = MainForm.ShapeContainer2
        Using bmp As New Bitmap(c.Width, c.Height)
            c.DrawToBitmap(bmp, New Rectangle(0, 0, c.Width, c.Height))
            Return bmp.GetPixel(p.X, p.Y)
        End Using
    End Function

    Public Function Middle(ByVal line As PowerPacks.LineShape) As Point
        Return New Point((line.X1 + line.X2) \ 2, (line.Y1 + line.Y2) \ 2)
    End Function
End Module
