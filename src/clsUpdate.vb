Imports System.IO
Imports System.Net


''' <summary>
''' a tpyical updater usage flow is
''' 
''' Application starting
''' Application creates instance of clsUpdate
''' Application sets following properties :
''' Application Name
''' Update URL
''' Full AppPath
''' Application calls Method Update()
'''           When ready to install the Application will call  method Install()
''' </summary>
Public Class clsUpdate

#Region "Constants"
    'Timings needed for processing dates/times
    Public Const SECONDS_1WEEK As Integer = 604800
    Public Const SECONDS_2WEEKS As Integer = 1209600
    Public Const SECONDS_1MONTH As Integer = 2678400
    Public Const SECONDS_3MONTHS As Integer = 8035200
    Public Const SECONDS_6MONTHS As Integer = 16070400
    Public Const SECONDS_1YEAR As Integer = 32140800
#End Region

#Region "Enums"
    Enum UpdateStates
        Initialize
        SetAppPath
        DetermineVersion
        SetURL
        TestNetwork
        DownloadInfo
        DetermineInstaller
        UpgradeAvailable
        UserNotified
        UserAproved
        UpdateDownloaded
        InstallerStarted
    End Enum
#End Region

#Region "Declarations"
    Private CompletedState As Integer

    '------------------------------------------------------------------------------------------------------------------------------------
    ' Private declarations for Sanitycheck
    '------------------------------------------------------------------------------------------------------------------------------------
    'c_blnSanityCheck holds the result of the latest sanity check
    'c_ErrorMessage holds an (errormessage) if a function returns false
    '------------------------------------------------------------------------------------------------------------------------------------
    ' End Private declarations for Sanitycheck
    '------------------------------------------------------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------------------------------------------------------
    ' Private declarations for Updatecheck
    '------------------------------------------------------------------------------------------------------------------------------------

    Private c_strUpdaterINIfile As String       'The name of the updater checksettings file
    Private c_strAppInfoFile As String          'The name of the application info file, holding all download links/versions
    Private c_strUpdateInfo As String           'the url of the online info file
    Private c_intWebRetries As Integer          'The number of retries if web query fails
    Private c_strConnectionError As String      'Detailed info about connection sucess/failure
    Private c_strDepotPath As String            'The path to the application updates
    Private c_strURL As String                  'The URL as listed in the app-definitions file

    Private c_blnNetworkAvailable As Boolean    'True if the network check found a valid network
    Private c_blnUpdateAvailable As Boolean
    Private c_FullAppPath As String             'The full pathname of the application to be updated
    Private c_Interactive As Boolean            'if the updater engine should interact with the user
    Private Structure AppInfo_Struct
        Public InstalledMajor As Integer
        Public InstalledMinor As Integer
        Public InstalledBuild As Integer
        Public InstalledRevision As Integer
        Public InstallPath As String       ' path components
        Public AppFolder As String
        Public ReleasedMajor As Integer
        Public ReleasedMinor As Integer
        Public ReleasedBuild As Integer
        Public ReleasedRevision As Integer
        Public strOnlineInfo As String
        Public strVerionStoredIn As String
        Public strRegKey As String
        Public strRegSubKey As String
        Public strVersionKey As String
        Public strUninstall As String
        Public AppName As String
        Public strInstallFile As String
        Public strDownloadPath As String
        Public strDescription As String
        Public strCopyright As String
        Public strDownloadSize As String
        Public strReleased As String
        Public blnUpdating As Boolean
    End Structure
    Private c_AppInfo As AppInfo_Struct
    Private c_FullInstallerPath As String       'The full path to the downloaded installer file {depends}
    Private c_blnSanityCheck As Boolean         'this variable will be used to hold the result of tests during the update process, initialized as TRUE
    Private c_ErrorMessage As String            'This variable will hold text indicating the cause of failure
    Private c_blnNeedToCheck As Boolean


    '------------------------------------------------------------------------------------------------------------------------------------
    ' End Private declarations for updatecheck
    '------------------------------------------------------------------------------------------------------------------------------------


    '------------------------------------------------------------------------------------------------------------------------------------
    ' Private declarations for CheckInterval
    '------------------------------------------------------------------------------------------------------------------------------------
    Private c_lngLastChecked As Long                'returns LAST time as Unix time (s since 1970)
    Private c_DefaultCheckInterval As String        ' holds the selected update time interval (Day / Week / Month)
    '------------------------------------------------------------------------------------------------------------------------------------
    ' End Private declarations for CheckInterval
    '------------------------------------------------------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------------------------------------------------------
    ' Private declarations for Installer
    '------------------------------------------------------------------------------------------------------------------------------------
    Private c_ProcessName As String                 'Holds the ProcessName of the Application 
    Private c_LocalSetupPath As String              'Holds the full path to the local copy of the installer (temp path)
    Private c_LocalSetupOptions As String           'Holds the options for the local copy of the installer
    Private c_TempDir As String                     'The temp dir created by the program

    Private c_AppDownloadURL As String              'full path to the the Online installer file (depends on hosting)
    Private c_AppInstallPath As String              'full path to the local installed file (varies with apps / systems)
    Private c_AppVersionReleased As String          'Holds the version of the current version

    Private c_LastCheckedUsed As Boolean
    Private c_strUpdaterMode As String
    Private c_blnUpdating As Boolean


    '------------------------------------------------------------------------------------------------------------------------------------
    ' End Private declarations for Installer
    '------------------------------------------------------------------------------------------------------------------------------------

#End Region


#Region "Subs and functions"


    Public Sub Update()
    End Sub


#Region "Sanity Checks"


    ''' <summary>
    ''' Checks if a network is available to download updates from, tests if the network has a 'gateway' and if that gateway is reachable
    ''' </summary>
    Private Sub NetworkAvailable()

        c_blnNetworkAvailable = False

        'then, if the network is available, test internet connectivity
        If My.Computer.Network.IsAvailable Then
            ' check Internet
            If InternetAvailable() Then
                c_blnNetworkAvailable = True
            Else
                c_blnNetworkAvailable = False
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Tests if the Internet is available <see cref="clsUpdate.NetworkAvailable()"/> tests if any network is available
    ''' </summary>
    ''' <returns>Boolean indicating the test result</returns>
    ''' <remarks>Internet must be reachable and ONLINE for this test to succeed </remarks>
    Private Function InternetAvailable() As Boolean

        Dim blnReturn As Boolean = True
        Dim strURL As String = "http://www.google.com"
        Dim wc As WebClient

        Try
            wc = New WebClient
            wc.DownloadFile(strURL, c_TempDir & "\TestInternet.txt")

        Catch ex As HttpListenerException
            c_blnSanityCheck = False
            c_ErrorMessage = "Error accessing the Internet - " & ex.Message
            blnReturn = False
        Catch ex As Exception
            c_blnSanityCheck = False
            c_ErrorMessage = "Error accessing the Internet - " & ex.Message
            blnReturn = False
        End Try
        Return blnReturn
    End Function

#End Region

#Region "Processing"

    ''' <summary>
    ''' Sets the application installed version in the AppInfo Structure
    ''' </summary>
    Private Sub GetVersionFromExe()

        Dim strFilename As String = c_FullAppPath
        Try
            Dim FileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(strFilename)
            c_AppInfo.InstalledMajor = FileVersionInfo.ProductMajorPart
            c_AppInfo.InstalledMinor = FileVersionInfo.ProductMinorPart
            c_AppInfo.InstalledBuild = FileVersionInfo.ProductBuildPart
            c_AppInfo.InstalledRevision = FileVersionInfo.ProductPrivatePart
        Catch ex As Exception
            c_blnSanityCheck = False
            c_ErrorMessage = "Error getting version from file. " & ex.Message
        End Try
    End Sub


    Public ReadOnly Property VersionString() As String
        Get
            With c_AppInfo
                VersionString = .InstalledMajor & "." & .InstalledMinor & "." & .InstalledBuild & "." & .InstalledRevision
            End With
        End Get
    End Property

    Public ReadOnly Property ReleasedVersionString() As String
        Get
            With c_AppInfo
                ReleasedVersionString = .ReleasedMajor & "." & .ReleasedMinor & "." & .ReleasedBuild & "." & .ReleasedRevision
            End With
        End Get
    End Property
    Public ReadOnly Property Updating() As Boolean
        'This boolean holds true if an update is running
        Get
            Updating = c_blnUpdating
        End Get

    End Property

    Public ReadOnly Property Status() As Boolean
        'This boolean holds true if an error condition occured, in that case errormessage == StatusText
        Get
            Status = c_blnSanityCheck
        End Get
    End Property

    Public ReadOnly Property StatusText() As String
        Get
            StatusText = c_ErrorMessage
        End Get
    End Property

    Public Sub InstallerSetupUpdater()
        ' this variation of InstallerSetupApp is designed to install the clsUpdate and This App will be run with APP=..... to determine the
        ' To install the Updater better use this function instead of installerSetupApp()
        ' Assumes AppName is already set!
        ' Asumes the App and Updater side by side in the same folder
        'This subroutine reads the application data from the INI file
        read_apps_ini()
        read_apps_ini_extra()

        If c_AppInfo.AppName = "" Then
            c_blnSanityCheck = False
            c_ErrorMessage = "Appname undefined"
            Exit Sub
        End If

        If c_AppInfo.InstallPath = "" Then
            c_blnUpdating = False
        Else
            c_blnUpdating = True
        End If

        If c_strURL = "" Then
            c_blnSanityCheck = False
            c_ErrorMessage = "Required data missing. No data updated by application"
            Exit Sub
        End If

        If c_blnUpdating = True Then
            GetVersionFromExe()
        End If

        With c_AppInfo
            ' The download URL is a composite of : DownloadURL, filename and installfile
            c_AppDownloadURL = c_strURL
            If Not .strDownloadPath = "" Then c_AppDownloadURL &= "/" & .strDownloadPath
            c_AppDownloadURL &= "/" & .strInstallFile
            ' The local Setup path is composed of Temppath and installfile
            c_LocalSetupPath = c_TempDir & "\" & .strInstallFile
            'The local Setup options are 1) SILENT option and 2) UNINSTALL specific part
            'As of now this part is inhibitd since the old uninstaller does NOT work
            If Not .InstallPath = "" Then
                c_LocalSetupOptions = "/VERYSILENT /DIR=""" & .InstallPath & """"
            Else
                c_LocalSetupOptions = "/VERYSILENT"
            End If
        End With

    End Sub

    Public Sub InstallerSetupApp()
        'Assumes the AppPath is set

        'Will set the following components [App] : AppName, AppFolder, InstallPath
        c_AppInfo.AppName = System.IO.Path.GetFileNameWithoutExtension(c_FullAppPath)
        c_AppInfo.AppFolder = c_FullAppPath.Substring(0, c_FullAppPath.LastIndexOf("\"))
        c_AppInfo.InstallPath = c_AppInfo.AppFolder

        'This subroutine reads the application data from the INI file
        read_apps_ini()
        read_apps_ini_extra()
        If c_strURL = "" Then
            c_blnSanityCheck = False
            c_ErrorMessage = "Required data missing. No data updated by application"
            Exit Sub
        End If

        GetVersionFromExe()
        With c_AppInfo
            ' The download URL is a composite of : DownloadURL, filename and installfile
            c_AppDownloadURL = c_strURL
            If Not .strDownloadPath = "" Then c_AppDownloadURL &= "/" & .strDownloadPath
            c_AppDownloadURL &= "/" & .strInstallFile
            ' The local Setup path is composed of Temppath and installfile
            c_LocalSetupPath = c_TempDir & "\" & .strInstallFile
            'The local Setup options are 1) SILENT option and 2) UNINSTALL specific part
            'As of now this part is inhibitd since the old uninstaller does NOT work
            If Not .InstallPath = "" Then
                c_LocalSetupOptions = "/SILENT /DIR=""" & .InstallPath & """"
            Else
                c_LocalSetupOptions = "/SILENT"
            End If
        End With

    End Sub

    ''' <summary>
    ''' At the appropriate moment the running program can call this method to DOWNLOAD the installer
    ''' in the tempdir
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DownloadInstallFile()
        CopyURLToFile(c_AppDownloadURL, c_LocalSetupPath, "1000")
    End Sub

    ''' <summary>
    ''' Terminates the Application from within the clsUpdater class
    ''' Can be called by the updater to start/stop the APP, in reaction to usercommand
    ''' </summary>
    Public Sub StopApplication()
        proc_stop(c_ProcessName)
    End Sub

    ''' <summary>
    ''' Installs the program either silently (no options in this part) or with the UI
    ''' Can be called by the updater to install the APP, means 
    ''' can be called by the APP to install/update the silent way
    ''' </summary>
    ''' <remarks>Assumes the Setup path, options are already set</remarks>
    Public Sub InstallApplication()
        If c_blnSanityCheck Then
            ExecuteAndWait(c_LocalSetupPath, c_LocalSetupOptions)
        End If
    End Sub
    ''' <summary>
    ''' Starts the Application from within the clsUpdater class
    ''' Can be called by the updater to start/stop the APP, in reaction to usercommand
    ''' Can be called by the APP to start
    ''' </summary>
    Public Sub StartApplication()
        If c_blnSanityCheck Then
            wait(5000)
            proc_start(c_FullAppPath, c_AppInfo.AppFolder)
        End If
    End Sub

    Public Sub wait(ByVal interval As Integer)
        Dim sw As New Stopwatch
        sw.Start()
        Do While sw.ElapsedMilliseconds < interval
            Application.DoEvents()
        Loop
        sw.Stop()
    End Sub

    Private Sub proc_stop(ByVal strProcessName As String)
        Dim myProcesses() As System.Diagnostics.Process
        Dim myProcess As System.Diagnostics.Process

        If c_blnSanityCheck Then
            myProcesses = System.Diagnostics.Process.GetProcessesByName(strProcessName)
            For Each myProcess In myProcesses
                myProcess.Kill()
            Next
        End If

    End Sub

    ''' <summary>
    ''' Can be called by the updater to start/stop the APP, in reaction to usercommand
    ''' Can be called by the APP to start
    ''' </summary>
    ''' <param name="strProgramName"></param>
    ''' <param name="strWorkDir"></param>
    ''' <remarks></remarks>
    Public Sub proc_start(ByVal strProgramName As String, ByVal strWorkDir As String)
        If c_blnSanityCheck Then
            Dim proc As New System.Diagnostics.Process
            Try
                With proc.StartInfo
                    .UseShellExecute = False
                    .FileName = strProgramName
                    .CreateNoWindow = False
                    .WorkingDirectory = strWorkDir
                End With
                proc.Start()
            Catch ex As Exception
                c_blnSanityCheck = False
                c_ErrorMessage = "Could not start process " & strProgramName & vbNewLine & "reason : " & ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This function returns a string depending on the state of the application
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function VersionCheck() As String

        VersionCheck = "Undetermined"
        With c_AppInfo
            If .InstalledMajor = -1 Then ' difference on Major version -> this file is just bad
                VersionCheck = "Absent, not installed"
            ElseIf .ReleasedMajor > .InstalledMajor Then ' difference on Major version -> this file is just bad
                VersionCheck = "Older, on Major"
            ElseIf .ReleasedMajor = .InstalledMajor Then
                If .ReleasedMinor > .InstalledMinor Then    ' diff on minor is acceptable 
                    VersionCheck = "Older, on Minor"
                ElseIf .ReleasedMinor = .InstalledMinor Then
                    If .ReleasedRevision > .InstalledRevision Then    ' diff on minor is acceptable 
                        VersionCheck = "Older, on Revision"
                    ElseIf .ReleasedRevision = .InstalledRevision Then
                        If .ReleasedBuild > .InstalledBuild Then    ' diff on minor is acceptable 
                            VersionCheck = "Older, on Build"
                        ElseIf .ReleasedBuild = .InstalledBuild Then
                            VersionCheck = "Equal"
                        Else
                            VersionCheck = "Newer, on Build"
                        End If
                    Else
                        VersionCheck = "Newer, on Revision"
                    End If
                Else ' Installed minor is higher
                    VersionCheck = "Newer, on Minor"
                End If
            Else
                VersionCheck = "Newer, on Major"

            End If
        End With
    End Function

    Private Function isUpToDate() As Boolean
        Dim blnRetVal As Boolean = False

        With c_AppInfo
            If .InstalledMajor = -1 Then ' difference on Major version -> this file is just bad
                blnRetVal = False
            ElseIf .ReleasedMajor > .InstalledMajor Then ' difference on Major version -> this file is just bad
                blnRetVal = False
            ElseIf .ReleasedMajor = .InstalledMajor Then
                If .ReleasedMinor > .InstalledMinor Then    ' diff on minor is acceptable 
                    blnRetVal = False
                ElseIf .ReleasedMinor = .InstalledMinor Then
                    If .ReleasedBuild > .InstalledBuild Then    ' diff on minor is acceptable 
                        blnRetVal = False
                    ElseIf .ReleasedBuild = .InstalledBuild Then
                        If .ReleasedRevision > .InstalledRevision Then    ' diff on minor is acceptable 
                            blnRetVal = False
                        Else
                            blnRetVal = True
                        End If
                    Else ' Installed build is higher
                        blnRetVal = True
                    End If
                Else ' Installed minor is higher
                    blnRetVal = True
                End If
            Else
                blnRetVal = True

            End If
        End With

        Return blnRetVal
    End Function


    Sub read_apps_ini_extra()
        Dim inifile As IniFile
        Dim strSection As String

        inifile = New IniFile(c_strAppInfoFile)
        If Not c_blnSanityCheck Then Exit Sub

        If Not My.Computer.FileSystem.FileExists(c_strAppInfoFile) Then
            c_blnSanityCheck = False
            c_ErrorMessage = "Application information file not found."
            Exit Sub
        End If

        With c_AppInfo
            strSection = "Application_" & .AppName

            .InstallPath = inifile.GetString(strSection, "InstallPath", "")

            c_strURL = inifile.GetString(strSection, "UpdateURL", "")
            c_ProcessName = inifile.GetString(strSection, "ProcessName", "")
        End With
    End Sub

    ''' <summary>
    ''' Read settings from AppInfo file
    ''' </summary>
    ''' <remarks></remarks>
    Sub read_apps_ini()

        Dim inifile As IniFile
        Dim strSection As String
        Dim Parts() As String

        inifile = New IniFile(c_strAppInfoFile)
        If Not c_blnSanityCheck Then Exit Sub

        If Not My.Computer.FileSystem.FileExists(c_strAppInfoFile) Then
            c_blnSanityCheck = False
            c_ErrorMessage = "Application information file not found."
            Exit Sub
        End If

        With c_AppInfo
            strSection = "Application_" & .AppName

            'Check if the app is in the INI file
            If inifile.GetString(strSection, "Name", "") = "" Then
                c_blnSanityCheck = False
                c_ErrorMessage = "No update information found for application " & .AppName
                Exit Sub
            End If

            .strDescription = inifile.GetString(strSection, "Description", "")
            .strCopyright = inifile.GetString(strSection, "Copyright", "")
            .strDownloadPath = inifile.GetString(strSection, "DownloadPath", "")
            .strInstallFile = inifile.GetString(strSection, "InstallFile", "")
            .strDownloadSize = inifile.GetString(strSection, "Downloadsize", "")
            .strReleased = inifile.GetString(strSection, "Available_Version", "")
            Parts = Split(.strReleased, ".")

            Select Case Parts.Count
                Case 3
                    .ReleasedMajor = CInt(Parts(0))
                    .ReleasedMinor = CInt(Parts(1))
                    .ReleasedBuild = CInt(Parts(2))
                    .ReleasedRevision = 0
                Case 4
                    .ReleasedMajor = CInt(Parts(0))
                    .ReleasedMinor = CInt(Parts(1))
                    .ReleasedBuild = CInt(Parts(2))
                    .ReleasedRevision = CInt(Parts(3))
                Case Else
                    c_blnSanityCheck = False
                    c_ErrorMessage = "invalid version " & .strReleased & " found for Application " & .AppName & "in application definition file"
            End Select
            .strOnlineInfo = inifile.GetString(strSection, "OnlineInfo", "")                    ' Used to prevent Download if not needed
            .strVerionStoredIn = inifile.GetString(strSection, "VersionStoredIn", "File")       ' This value can be "File","Registry" and  determines
            .strRegKey = inifile.GetString(strSection, "RegistryKey", "")                       ' When Versionstoredin = Registry .strRegKey holds the Regkey
            .strRegSubKey = inifile.GetString(strSection, "RegistrySubKey", "")
            .strVersionKey = inifile.GetString(strSection, "VersionRegistrySubKey", "")
            .strUninstall = inifile.GetString(strSection, "Uninstaller", "")
        End With

    End Sub

    ''' <summary>
    ''' If a process is executed from within a method and the ReturnValue is parsed 
    ''' 
    ''' </summary>
    ''' <param name="strProgram">Name of the process to be executed</param>
    ''' <param name="strArguments">Name of the arguments to be used</param>
    ''' <remarks>The process will be started from the current directory unless the 'strProgram' contains the full path</remarks>
    Private Sub ExecuteAndReturn(ByVal strProgram As String, ByVal strArguments As String)
        'Will start the updating independent process
        'This will enable the 'Restart' of a new version of the AUTOUPDATE process
        Try
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo With {.FileName = strProgram, _
                                                                                           .Arguments = strArguments, _
                                                                                           .WindowStyle = ProcessWindowStyle.Normal})

        Catch ex As Exception
            c_blnSanityCheck = False
            c_ErrorMessage = "Could not start process " & strProgram & vbNewLine & "reason : " & ex.Message
        End Try
    End Sub

    Private Sub ExecuteAndWait(ByVal ProcessPath As String, ByVal strArguments As String)
        'Will start a process and WAIT for it to return
        Try
            Dim pr As New System.Diagnostics.Process()
            pr.StartInfo.FileName = ProcessPath
            pr.StartInfo.Arguments = strArguments
            pr.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            pr.Start()
            pr.WaitForExit()
            pr.Close()
        Catch ex As Exception
            c_blnSanityCheck = False
            c_ErrorMessage = "Could not start process " & ProcessPath & vbNewLine & "reason : " & ex.Message
        End Try
    End Sub


    Public Sub Process()
        If Not c_blnSanityCheck Then Exit Sub
        'Assumes a valid app depotpath has been set
        'Start by checking the App we want to update
        If c_FullAppPath = "" Then
            c_blnSanityCheck = False
            c_ErrorMessage = "AppPath not defined"
            Exit Sub
        End If

        c_AppInfo.AppName = System.IO.Path.GetFileNameWithoutExtension(c_FullAppPath)
        c_AppInfo.AppFolder = System.IO.Path.GetDirectoryName(c_FullAppPath)
        c_AppInfo.InstallPath = c_AppInfo.AppFolder

        GetVersionFromExe()
        If Not c_blnSanityCheck Then Exit Sub

        If c_strURL = "" Then
            c_blnSanityCheck = False
            c_ErrorMessage = "URL of software download site not defined"
            Exit Sub
        End If

        NetworkAvailable()
        If Not c_blnNetworkAvailable Then
            c_blnSanityCheck = False
            c_ErrorMessage = "No network available"
            Exit Sub
        End If

        CopyURLToFile(c_strURL & "/update_info3.txt", c_strAppInfoFile, "10000")
        If Not c_blnSanityCheck Then Exit Sub

        read_apps_ini()
        If Not c_blnSanityCheck Then Exit Sub

        If c_LastCheckedUsed Then
            c_lngLastChecked = DateDiff("s", CDate("1/1/1970"), Now)
            setLastChecked()
        End If

        If isUpToDate() Then
            c_blnUpdateAvailable = False
        Else
            c_blnUpdateAvailable = True
            VersionCheck()

            UpdateINI()
            CopyURLToFile(c_strURL & "/installer.exe", c_FullInstallerPath, "10000")
            If Not c_blnSanityCheck Then MsgBox("An error occurred: " & vbNewLine & c_ErrorMessage, , "Manual check for update") : Exit Sub
            ExecuteAndReturn(c_FullInstallerPath, c_FullAppPath)
            If Not c_blnSanityCheck Then MsgBox("An error occurred: " & vbNewLine & c_ErrorMessage, , "Manual check for update")
        End If

        If Not c_blnUpdateAvailable And c_Interactive = True Then
            MsgBox("Congratulations!" & vbNewLine & _
                       "you run the latest version (" & Application.ProductVersion & ") of " & cThisApp.strApplication, , _
                       c_AppInfo.AppName & ", manual check for update")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Update the AppInfoFile with data from the Running Application (triggered by method .process() )
    ''' If called by the APP it just updates with the current APP data
    ''' </summary>
    ''' <remarks>called by method</remarks>
    Public Sub UpdateINI()
        Dim inifile As IniFile
        Dim strSection As String
        Dim oProc As System.Diagnostics.Process

        inifile = New IniFile(c_strAppInfoFile)

        'Get current processname from oProc 
        oProc = System.Diagnostics.Process.GetCurrentProcess
        c_ProcessName = oProc.ProcessName


        strSection = "Application_" & c_AppInfo.AppName
        inifile.WriteString(strSection, "InstallPath", c_AppInfo.InstallPath)

        inifile.WriteString(strSection, "UpdateURL", c_strURL)
        inifile.WriteString(strSection, "ProcessName", c_ProcessName)

    End Sub

    ''' <summary>
    ''' Updates the AppInfoFile with data from the Updater
    ''' </summary>
    ''' <remarks>called by</remarks>
    Public Sub UpdaterUpdateINI(ByVal strAppname As String, ByVal strURL As String, ByVal strInstallPath As String)
        Dim inifile As IniFile
        Dim strSection As String

        inifile = New IniFile(c_strAppInfoFile)


        strSection = "Application_" & strAppname
        inifile.WriteString(strSection, "InstallPath", strInstallPath)

        inifile.WriteString(strSection, "UpdateURL", strURL)
        inifile.WriteString(strSection, "ProcessName", "")

    End Sub

    ReadOnly Property UpdateAvailable() As Boolean
        Get
            UpdateAvailable = c_blnUpdateAvailable
        End Get
    End Property

    Private Function CopyURLToFile(ByVal strURL As String, ByVal Filename As String, ByVal strDownloadSize As String) As Boolean
        Dim strAddress As String
        Dim wController As WebClient
        Dim blnReturn As Boolean = True

        strAddress = String.Empty
        Try
            wController = New WebClient
            strAddress = strURL
            wController.DownloadFile(strAddress, Filename)
        Catch ex As HttpListenerException
            c_blnSanityCheck = False
            c_ErrorMessage = "Error accessing " & strAddress & vbNewLine & " - " & ex.Message
            blnReturn = False
        Catch ex As Exception
            c_blnSanityCheck = False
            c_ErrorMessage = "Error accessing " & strAddress & vbNewLine & " - " & ex.Message
            blnReturn = False
        End Try

        Return blnReturn
    End Function

#End Region

#Region "start_update, End_update and Constructor"
    Sub New()
        c_blnSanityCheck = True
        c_ErrorMessage = ""
        c_strURL = ""
        c_blnUpdateAvailable = False
        c_LastCheckedUsed = False

        c_FullAppPath = ""            ' is set externally, EXAMPLE: c:\program files\myapp\myapp.exe
        c_FullInstallerPath = ""
        c_strUpdaterMode = "UPDATER"

        c_AppInfo.AppName = "Undefined"
        c_blnUpdating = False
        ' Option reports the Waitnow message to the user (msgbox)
        c_Interactive = False

        c_TempDir = System.IO.Path.GetTempPath & "_VELSAVIO_Updater_"
        Try
            'Try to create the Temp dir if not already existing
            My.Computer.FileSystem.CreateDirectory(c_TempDir)
        Catch ex As Exception
            'But if the temmporary dir cannot be created. User probably doesn not have rights 
            c_TempDir = System.IO.Path.GetTempPath
            c_TempDir = c_TempDir.Substring(0, c_TempDir.LastIndexOf("\"))
        End Try
        ' c_strAppInfoFile contains the local copy of the update application informatio
        c_strAppInfoFile = c_TempDir & "\_VELSAVIO_Updater_AppInfo.INI" '= Tempdir \c_strAppInfoFile


        c_FullInstallerPath = c_TempDir & "\Installer.exe"

    End Sub

    ' c_FullInstallerPath : full path to the update installer downloaded
    ' c_FullAppPath : full path to the installed app, e.g. C:\Program Files\MyApp\MyApp.exe
    ' strURL : URL of software download site(s) (directory !)

#End Region

#End Region

#Region "Properties"
    ReadOnly Property TempDir() As String
        Get
            TempDir = c_TempDir
        End Get
    End Property

    Property UpdaterMode() As String
        Get
            UpdaterMode = c_strUpdaterMode
        End Get
        Set(ByVal uMode As String)
            c_strUpdaterMode = uMode
            'set the internal associated parameter depending on the mode
            Select Case c_strUpdaterMode
                Case "APP"

                Case "UPDATER"

                Case Else
                    c_blnSanityCheck = False
                    c_ErrorMessage = "Invalid Mode" & c_strUpdaterMode
            End Select
        End Set

    End Property
    Property AppPath() As String
        Get
            AppPath = c_FullAppPath
        End Get
        Set(ByVal value As String)
            c_FullAppPath = value
        End Set
    End Property

    ''' <summary>
    '''  this option if set will report updates without new versions (for manual requested updates only)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Interactive() As Boolean
        Get
            Interactive = c_Interactive
        End Get
        Set(ByVal bInteractive As Boolean)
            c_Interactive = bInteractive
        End Set
    End Property

    Public Property UpdaterINIfile() As String
        Get
            UpdaterINIfile = c_strUpdaterINIfile
        End Get
        Set(ByVal strUpdaterINISetFile As String)
            c_strUpdaterINIfile = strUpdaterINISetFile
        End Set
    End Property

    ReadOnly Property UpdateCheckRequired() As Boolean
        Get

            UpdateCheckRequired = False

            If getIntervalSettings() Then
                UpdateCheckRequired = checkInterval()
            Else
            End If

        End Get

    End Property

    Private Function getIntervalSettings() As Boolean

        Dim inifile As IniFile
        Dim strSection As String

        inifile = New IniFile(c_strUpdaterINIfile)
        strSection = "SETUP"
        Try
            c_DefaultCheckInterval = inifile.GetString(strSection, "CheckInterval", "1 week")
            c_lngLastChecked = inifile.GetInteger(strSection, "LastChecked", 4711)
        Catch ex As Exception
            c_blnSanityCheck = False
            c_ErrorMessage = "failed in getIntervalSettings"
        End Try
        getIntervalSettings = True
    End Function

    Private Sub setLastChecked()
        Dim inifile As IniFile
        Dim strSection As String

        inifile = New IniFile(c_strUpdaterINIfile)
        c_lngLastChecked = DateDiff("s", CDate("1/1/1970"), Now)
        strSection = "SETUP"
        Try
            inifile.WriteInteger(strSection, "LastChecked", CInt(c_lngLastChecked))
        Catch ex As Exception
            c_blnSanityCheck = False
            c_ErrorMessage = "failed in setLastChecked"
        End Try
    End Sub

    Private Function checkInterval() As Boolean
        Dim lngCurrentTime As Long


        lngCurrentTime = DateDiff("s", CDate("1/1/1970"), Now)
        checkInterval = False '(default)
        Select Case c_DefaultCheckInterval
            Case "time you logon"
                checkInterval = True
            Case "1 week"
                If ((c_lngLastChecked + SECONDS_1WEEK) < lngCurrentTime) Then checkInterval = True
            Case "2 weeks"
                If ((c_lngLastChecked + SECONDS_2WEEKS) < lngCurrentTime) Then checkInterval = True
            Case "1 month"
                If ((c_lngLastChecked + SECONDS_1MONTH) < lngCurrentTime) Then checkInterval = True
            Case "3 months"
                If ((c_lngLastChecked + SECONDS_3MONTHS) < lngCurrentTime) Then checkInterval = True
            Case "6 months"
                If ((c_lngLastChecked + SECONDS_6MONTHS) < lngCurrentTime) Then checkInterval = True
            Case "1 year"
                'if a year has past then update again
                If c_lngLastChecked + SECONDS_1YEAR < lngCurrentTime Then checkInterval = True
        End Select

    End Function

    ReadOnly Property NeedToCheck() As Boolean
        Get
            NeedToCheck = c_blnNeedToCheck
        End Get
    End Property

    ReadOnly Property SanityCheck() As Boolean
        Get
            Return c_blnSanityCheck
        End Get
    End Property

    ReadOnly Property ErrorMessage() As String
        Get
            Return c_ErrorMessage
        End Get
    End Property

    Property DownloadURL() As String
        Get
            Return c_strURL
        End Get
        Set(ByVal strURL As String)
            c_strURL = strURL
        End Set
    End Property

    Property AppName() As String
        Get
            AppName = c_AppInfo.AppName
        End Get
        Set(ByVal strNewAppName As String)
            c_AppInfo.AppName = strNewAppName
        End Set
    End Property

#End Region

End Class
