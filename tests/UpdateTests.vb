Imports System.Net
Imports System.Reflection
Imports System.Reflection.Emit

Public Class UpdateTests

    Private ReadOnly Downloads As String = Path.Combine(RepoFolder, "stubs", "weblogger", "downloads")
    Private ReadOnly Host As FileVersionInfo = FileVersionInfo.GetVersionInfo(Application.ExecutablePath)

    ''' <summary>
    ''' Puts an update_info3.txt for the running program into the stand-in's downloads folder.
    ''' </summary>
    Private Sub Offer(ByVal strVersion As String)
        Dim strApp As String = Path.GetFileNameWithoutExtension(Application.ExecutablePath)
        File.WriteAllLines(Path.Combine(Downloads, "update_info3.txt"), {"[Application_" & strApp & "]", "Name=" & strApp,
                                                                         "Available_Version=" & strVersion, "InstallFile=installer.exe"})
    End Sub

    ''' <summary>
    ''' A managed installer.exe (Mono runs it when it is started) that writes the marker file.
    ''' </summary>
    Private Sub MakeInstaller(ByVal strMarker As String)
        Dim ab As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("installer"), AssemblyBuilderAccess.Save, Downloads)
        Dim tb As TypeBuilder = ab.DefineDynamicModule("installer", "installer.exe").DefineType("Installer", TypeAttributes.Public)
        Dim main As MethodBuilder = tb.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static, GetType(Void), {GetType(String())})
        Dim il As ILGenerator = main.GetILGenerator()
        il.Emit(OpCodes.Ldstr, strMarker)
        il.Emit(OpCodes.Ldstr, "installed")
        il.Emit(OpCodes.Call, GetType(File).GetMethod("WriteAllText", {GetType(String), GetType(String)}))
        il.Emit(OpCodes.Ret)
        tb.CreateType()
        ab.SetEntryPoint(main, PEFileKinds.ConsoleApplication)
        ab.Save("installer.exe")
    End Sub

    Private Sub ThroughTheStandIn(ByVal action As Action)
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://localhost:80")
        Try
            action()
        Finally
            WebRequest.DefaultWebProxy = proxy
        End Try
    End Sub

    <Fact>
    Public Sub NewerVersionDownloadsAndStartsTheInstaller()
        Station.Reset()
        Dim strMarker As String = Path.Combine(Path.GetTempPath(), "k8055rc-installer-ran.txt")
        Dim strInstaller As String = Path.Combine(New clsUpdate().TempDir, "Installer.exe")
        File.Delete(strMarker)
        File.Delete(strInstaller)
        Offer(Host.ProductMajorPart + 1 & ".0.0.0")
        MakeInstaller(strMarker)

        ThroughTheStandIn(Sub() check4update(False))

        Assert.Equal(File.ReadAllBytes(Path.Combine(Downloads, "installer.exe")), File.ReadAllBytes(strInstaller))
        For i As Integer = 1 To 100
            If File.Exists(strMarker) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(File.Exists(strMarker))
    End Sub

    <Fact>
    Public Sub SameVersionIsReportedUpToDate()
        Station.Reset()
        Offer(Host.ProductMajorPart & "." & Host.ProductMinorPart & "." & Host.ProductBuildPart & "." & Host.ProductPrivatePart)
        Dim strMessage As String = Nothing
        ThroughTheStandIn(Sub() strMessage = MessageOf(Sub() MainForm.CheckForUpdateToolStripMenuItem.PerformClick()))
        Assert.Contains("Congratulations!", strMessage)
        Assert.Contains("you run the latest version (1.0.0.0) of K8055RC", strMessage)
    End Sub

End Class
