Imports System.Net
Imports System.Reflection
Imports System.Reflection.Emit

Public Class UpdateTests

    ''' <summary>
    ''' This folder is what the local web logger serves under Site.
    ''' </summary>
    Private ReadOnly Downloads As String = Path.Combine(RepoFolder, "stubs", "weblogger", "downloads")
    ''' <summary>
    ''' The running program's version is the reference that the offered versions are built from.
    ''' </summary>
    Private ReadOnly Host As FileVersionInfo = FileVersionInfo.GetVersionInfo(Application.ExecutablePath)
    Private Const Site As String = "https://localhost/downloads"

    ''' <summary>
    ''' Puts an update_info3.txt for the running program (or the named one) into the stand-in's
    ''' downloads folder.
    ''' </summary>
    Private Sub Offer(ByVal strVersion As String, Optional ByVal strApp As String = Nothing)
        ' By default the offer is for the running program, named by its executable without
        ' extension, in a section called Application_ followed by that name.
        If strApp Is Nothing Then strApp = Path.GetFileNameWithoutExtension(Application.ExecutablePath)
        File.WriteAllLines(Path.Combine(Downloads, "update_info3.txt"), {"[Application_" & strApp & "]", "Name=" & strApp,
                                                                         "Available_Version=" & strVersion, "InstallFile=installer.exe"})
    End Sub

    ''' <summary>
    ''' A managed installer.exe (Mono runs it when it is started) that writes the marker file.
    ''' </summary>
    Private Sub MakeInstaller(ByVal strMarker As String)
        ' The assembly is built for saving only, into the downloads folder, so the local site
        ' serves it as installer.exe.
        Dim ab As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("installer"), AssemblyBuilderAccess.Save, Downloads)
        Dim tb As TypeBuilder = ab.DefineDynamicModule("installer", "installer.exe").DefineType("Installer", TypeAttributes.Public)
        Dim main As MethodBuilder = tb.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static, GetType(Void), {GetType(String())})
        Dim il As ILGenerator = main.GetILGenerator()
        ' The emitted Main calls File.WriteAllText with the marker path and "installed", so the
        ' marker file shows that the installer ran.
        il.Emit(OpCodes.Ldstr, strMarker)
        il.Emit(OpCodes.Ldstr, "installed")
        il.Emit(OpCodes.Call, GetType(File).GetMethod("WriteAllText", {GetType(String), GetType(String)}))
        il.Emit(OpCodes.Ret)
        tb.CreateType()
        ' A console entry point is what lets Mono start the saved file as a program.
        ab.SetEntryPoint(main, PEFileKinds.ConsoleApplication)
        ab.Save("installer.exe")
    End Sub

    ''' <summary>
    ''' Runs the action as ./start.sh runs the program: the update site setting points at the
    ''' stand-in (unset for Nothing), and other sites go through its proxy.
    ''' </summary>
    Private Sub ThroughTheStandIn(ByVal action As Action, Optional ByVal strSite As String = Site)
        ' The previous proxy is kept so the Finally block can put it back.
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://localhost:80")
        ' Passing Nothing removes the variable, leaving the program with no site setting.
        Environment.SetEnvironmentVariable("VELSAVIO_DOWNLOAD", strSite)
        Try
            action()
        Finally
            WebRequest.DefaultWebProxy = proxy
            Environment.SetEnvironmentVariable("VELSAVIO_DOWNLOAD", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub NewerVersionDownloadsAndStartsTheInstaller()
        Station.Reset()
        Dim strMarker As String = Path.Combine(Path.GetTempPath(), "k8055rc-installer-ran.txt")
        ' TempDir is where the update is downloaded, so a file placed there beforehand stands in
        ' for a leftover installer.
        Dim strInstaller As String = Path.Combine(New clsUpdate().TempDir, "Installer.exe")
        File.Delete(strMarker)
        ' Raising the major part makes the offer newer whatever the other parts are: from 1.x, the
        ' offer is 2.0.0.0.
        Offer(Host.ProductMajorPart + 1 & ".0.0.0")
        MakeInstaller(strMarker)

        ' The site lacks the installer: the error shows, and the one left from before is not run.
        File.Copy(Path.Combine(Downloads, "installer.exe"), strInstaller, True)
        ' The installer is now only in TempDir, so the download from the site fails.
        File.Delete(Path.Combine(Downloads, "installer.exe"))
        Dim strMessage As String = Nothing
        ThroughTheStandIn(Sub() strMessage = MessageOf(Sub() check4update(False)))
        Assert.Contains("Manual check for update: An error occurred: " & vbNewLine & "Error accessing " & Site & "/installer.exe", strMessage)
        ' Two seconds give a wrongly started installer time to write the marker, so its absence
        ' means it did not run.
        Threading.Thread.Sleep(2000)
        Assert.False(File.Exists(strMarker))

        ' Deleting the leftover means only a download can put the installer back.
        File.Delete(strInstaller)
        MakeInstaller(strMarker)
        ThroughTheStandIn(Sub() check4update(False))

        ' The downloaded file must match the one on the site byte for byte.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Downloads, "installer.exe")), File.ReadAllBytes(strInstaller))
        ' The loop waits up to about 10 seconds for the started installer to write the marker.
        For i As Integer = 1 To 100
            If File.Exists(strMarker) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(File.Exists(strMarker))
    End Sub

    <Fact>
    Public Sub SameVersionIsReportedUpToDate()
        Station.Reset()
        ' All four parts equal the running program's version, so no update is offered.
        Offer(Host.ProductMajorPart & "." & Host.ProductMinorPart & "." & Host.ProductBuildPart & "." & Host.ProductPrivatePart)
        Dim strMessage As String = Nothing
        ThroughTheStandIn(Sub() strMessage = MessageOf(Sub() MainForm.CheckForUpdateToolStripMenuItem.PerformClick()))
        Assert.Contains("Congratulations!", strMessage)
        Assert.Contains("you run the latest version (1.0.0.0) of K8055RC", strMessage)
    End Sub

    <Fact>
    Public Sub ReleaseOlderThanTheInstalledBuildIsNoUpdate()
        Station.Reset()
        ' This test assembly is version 1.0.2.2 (its project file).
        Dim upd As New clsUpdate With {.AppPath = GetType(UpdateTests).Assembly.Location, .DownloadURL = Site}
        Offer("1.0.1.1", "K8055RC.Tests")
        Dim strMessage As String = Nothing
        ThroughTheStandIn(Sub() strMessage = MessageOf(Sub() upd.Process()))
        ' StatusText is shown if the check failed.
        Assert.True(upd.Status, upd.StatusText)
        Assert.False(upd.UpdateAvailable)
        ' An older release shows no message box.
        Assert.Null(strMessage)
    End Sub

    <Fact>
    Public Sub WithoutASiteSettingTheBuiltInSiteIsAskedOverHttps()
        Station.Reset()
        ' Only log output written after this length is read below.
        Dim lngFrom As Long = New FileInfo(WebLoggerLog).Length
        ThroughTheStandIn(Sub() check4update(False), Nothing)
        Dim strAsked As String = ReadFrom(WebLoggerLog, lngFrom)
        ' A CONNECT to port 443 through the proxy shows that the built-in site was asked over
        ' HTTPS.
        Assert.Contains("""CONNECT www.velsavio.example:443 ", strAsked)
        Assert.DoesNotContain("GET http://www.velsavio.example", strAsked)
    End Sub

    <Fact>
    Public Sub UpdateCheckIsRequiredOnceTheIntervalSinceTheLastCheckHasPassed()
        Dim strIni As String = Path.Combine(Path.GetTempPath(), "k8055rc-updater.ini")
        ' This is seconds since 1970 minus 8 days (8 × 86400 = 691200), so the last check is eight
        ' days old.
        Dim lngChecked As Long = DateDiff("s", CDate("1/1/1970"), Now) - 8 * 86400
        Dim upd As New clsUpdate With {.UpdaterINIfile = strIni}
        File.WriteAllLines(strIni, {"[SETUP]", "CheckInterval=2 weeks", "LastChecked=" & lngChecked})
        ' Eight days is less than the two-week interval, so no check is needed yet.
        Assert.False(upd.UpdateCheckRequired)
        File.WriteAllLines(strIni, {"[SETUP]", "CheckInterval=1 week", "LastChecked=" & lngChecked})
        ' Eight days is more than one week, so a check is needed.
        Assert.True(upd.UpdateCheckRequired)
    End Sub

End Class
