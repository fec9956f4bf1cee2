Imports System.Runtime.InteropServices

''' <summary>
''' Exit ends the process (End), so this job runs in a program of its own, closed as a person
''' closes its window: the X server hands the window manager's close request (WM_DELETE_WINDOW).
''' </summary>
Public Class ExitTests

    ''' <summary>
    ''' These are Xlib calls made through P/Invoke. The display connection from XOpenDisplay is
    ''' shared by all of them until XCloseDisplay. XQueryTree and XFetchName find the program's
    ''' window, and XInternAtom, XSendEvent and XFlush deliver the close request to it.
    ''' </summary>
    <DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XDefaultRootWindow(ByVal display As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XQueryTree(ByVal display As IntPtr, ByVal w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XFetchName(ByVal display As IntPtr, ByVal w As IntPtr, ByRef name As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XInternAtom(ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XSendEvent(ByVal display As IntPtr, ByVal w As IntPtr, ByVal propagate As Boolean, ByVal mask As IntPtr, ByRef ev As XClientMessageEvent) As Integer
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XFlush(ByVal display As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XCloseDisplay(ByVal display As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Sequential layout puts the fields in Xlib's order with native alignment. The fixed Size pads
    ''' the structure past its listed fields, since XSendEvent reads a whole event from the
    ''' reference it is given.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Size:=192)>
    Private Structure XClientMessageEvent
        Public type As Integer
        Public serial As IntPtr
        Public send_event As Integer
        Public display As IntPtr
        Public window As IntPtr
        Public message_type As IntPtr
        Public format As Integer
        Public data0 As IntPtr
        Public data1 As IntPtr
    End Structure

    ''' <summary>
    ''' The top-level windows with that title.
    ''' </summary>
    Private Shared Function Windows(ByVal display As IntPtr, ByVal strTitle As String) As List(Of IntPtr)
        ' Only direct children of the root window are examined, so the match is against top-level
        ' windows and their exact title.
        Dim found As New List(Of IntPtr)
        Dim root, parent, children As IntPtr
        Dim intCount As Integer
        ' If XQueryTree fails and leaves intCount at zero, the loop does not run and the list
        ' comes back empty.
        XQueryTree(display, XDefaultRootWindow(display), root, parent, children, intCount)
        For i As Integer = 0 To intCount - 1
            ' The children array holds window IDs of native pointer size, so entry i sits i times
            ' IntPtr.Size bytes in.
            Dim w As IntPtr = Marshal.ReadIntPtr(children, i * IntPtr.Size)
            Dim name As IntPtr
            ' XFetchName returns zero for a window with no name, and the short-circuit then skips
            ' reading the name pointer.
            If XFetchName(display, w, name) <> 0 AndAlso Marshal.PtrToStringAnsi(name) = strTitle Then found.Add(w)
        Next
        Return found
    End Function

    <Fact>
    Public Sub ClosingTheWindowSavesTheSettingsLogsAndEnds()
        Station.Start()
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "k8055rc-exit-test")
        If Directory.Exists(strFolder) Then Directory.Delete(strFolder, True)
        Directory.CreateDirectory(strFolder)
        For Each strFile As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            If {".exe", ".dll", ".so", ".config"}.Contains(Path.GetExtension(strFile)) Then File.Copy(strFile, Path.Combine(strFolder, Path.GetFileName(strFile)))
        Next
        File.Copy(Path.Combine(RepoFolder, "stubs", "K8055RC.ini"), Path.Combine(strFolder, "K8055RC.ini"))
        File.WriteAllText(Path.Combine(strFolder, "k8055.state"), Cards)
        ' The program names its log by the day it runs, so this path matches the file it writes
        ' today.
        Dim strLog As String = Path.Combine(strFolder, "K8055RC_logfile_" & Format(Now, "yyyyMMdd") & ".log")

        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' Windows with this title that already exist are recorded here, so that Except below picks
        ' out only the one the new process opens.
        Dim before As List(Of IntPtr) = Windows(display, "K8055RC V1.0.0.0")
        ' The copied build runs under Mono in the fresh folder, so it reads and writes the INI,
        ' the state file and the log there and not in the test's own folder.
        Dim info As New ProcessStartInfo("mono", "K8055RC.exe") With {.WorkingDirectory = strFolder, .UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        ' This gives the started program the card state file written just above, the same way
        ' Station.Start does for the copy running inside the tests.
        info.EnvironmentVariables("K8055_STATE") = Path.Combine(strFolder, "k8055.state")
        Dim program As Process = Process.Start(info)
        Try
            Dim window As IntPtr = IntPtr.Zero
            ' The loop polls up to 300 times at 100 ms, about 30 seconds. It waits for both the
            ' connect line in the log and a new window, because the close request needs a window
            ' that already exists.
            For i As Integer = 1 To 300
                If File.Exists(strLog) AndAlso File.ReadAllText(strLog).Contains("K8055(s) Connected!") Then
                    window = Windows(display, "K8055RC V1.0.0.0").Except(before).FirstOrDefault()
                    If window <> IntPtr.Zero Then Exit For
                End If
                Threading.Thread.Sleep(100)
            Next
            ' If the window never appeared, the test fails here, before any event is sent.
            Assert.NotEqual(IntPtr.Zero, window)

            ' The event carries what a window manager sends: the message type is the WM_PROTOCOLS
            ' atom, and the first data word is the WM_DELETE_WINDOW atom. Format 32 makes the data
            ' words 32-bit items.
            Dim ev As New XClientMessageEvent With {.type = 33, .window = window, .format = 32,
                .message_type = XInternAtom(display, "WM_PROTOCOLS", False), .data0 = XInternAtom(display, "WM_DELETE_WINDOW", False)}
            ' An event mask of zero with propagate False sends the event to the client that
            ' created the window.
            XSendEvent(display, window, False, IntPtr.Zero, ev)
            ' Xlib buffers requests, so without XFlush the event could stay unsent while the test
            ' waits for the exit.
            XFlush(display)
            ' The program must end by itself within 30 seconds of the close request.
            Assert.True(program.WaitForExit(30000))
        Finally
            ' A process still running after a failed step is killed, so it does not outlive the
            ' test. The display is closed in either case.
            If Not program.HasExited Then program.Kill()
            XCloseDisplay(display)
        End Try

        ' The log must show that the program ended through the form's closing path, which is the
        ' one the close request starts.
        Assert.Contains(" I Program : Closing App K8055RC V1.0.0.0, (form closing)", File.ReadAllText(strLog))
        Dim strIni As String = File.ReadAllText(Path.Combine(strFolder, "K8055RC.ini"))
        For Each strSection As String In {"[Main]", "[Email]", "[StationInfo]", "[WebLogger]", "[Switches]", "[Meters]", "[Digital Inputs]", "[ChargingSchedule]"}
            Assert.Contains(strSection, strIni)
        Next
        ' The shipped password must not appear in plain text in the INI written at exit.
        Assert.DoesNotContain("Password=your_email_password", strIni)
        ' The mains switch, closed by the shipped INI, is still saved as closed.
        Assert.Contains("Switch_0_IsClosed=True", strIni)
    End Sub

End Class
