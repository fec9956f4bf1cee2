' Loads and saves monitor definitions as MONITOR command lines run through cli_main. read_params
' takes the lines from the web response after a profile check. read_params_local_file takes them
' from monitor_parameters.txt, between STOP, CLEAR and START. write_params writes the current
' profile and monitors back to that file.
Imports Microsoft.Win32
Imports System.IO

Module mod_MonitorParams

    Sub read_params()

        read_params_web()

    End Sub

    Sub read_params_web()

        Dim sSplitted() As String

        If MonitorProfileCheck() Then

            ' Split on line feeds only. A line is applied only if its first eight characters are
            ' "MONITOR ", and its line number is its 1-based position in the response.
            sSplitted = Split(InternetStatus.strResponse, Chr(10))
            For i As Integer = 0 To sSplitted.Count - 1
                If Mid(sSplitted(i), 1, 8) = "MONITOR " Then
                    cli_main(sSplitted(i), i + 1)
                End If
            Next

        End If

        Form1.ToolStripStatusLabel5.Text = myPerformance.ProfileName & ", " & myPerformance.ProfileVersion

    End Sub

    Sub read_params_local_file()


        Dim strFilePath As String
        Dim strMonitorEntry As String
        Dim intLineNumber As Integer

        strFilePath = cThisApp.strAppDataPath & "\monitor_parameters.txt"

        ' A missing file leaves the current monitors running, since STOP and CLEAR have not yet
        ' been sent.
        If Not File.Exists(strFilePath) Then
            MsgBox(strFilePath & " does not exist.", MsgBoxStyle.Critical, cThisApp.strTitle)
            Exit Sub
        End If

        Log("OS Monitor parameters reload...", "Program", "I")

        cli_main("MONITOR STOP", 0)
        cli_main("MONITOR CLEAR", 0)

        ' Lines are numbered from 1 for cli_main's messages, and the loop ends once ReadLine
        ' returns Nothing.
        Using reader As StreamReader = File.OpenText(strFilePath)
            intLineNumber = 1
            strMonitorEntry = reader.ReadLine()
            cli_main(strMonitorEntry, intLineNumber)
            While strMonitorEntry IsNot Nothing
                intLineNumber = intLineNumber + 1
                strMonitorEntry = reader.ReadLine()
                cli_main(strMonitorEntry, intLineNumber)
            End While
        End Using

        cli_main("MONITOR START", 0)

    End Sub


    Sub write_params()

        Dim strFilePath As String
        Dim intMonitorCount As Integer
        Dim strMonitor_CLI As String

        strFilePath = cThisApp.strAppDataPath & "\monitor_parameters.txt"

        intMonitorCount = myPerformance.monitor_count

        ' With no monitors the file is left unchanged. Otherwise it is overwritten with a SET
        ' line, then one line per monitor from monitor_CLI, whose indexes run 1 to count.
        If intMonitorCount > 0 Then

            strMonitor_CLI = "MONITOR SET NAME=" & myPerformance.ProfileName
            strMonitor_CLI = strMonitor_CLI & " VERSION=" & myPerformance.ProfileVersion
            For i = 1 To intMonitorCount
                strMonitor_CLI = strMonitor_CLI & vbNewLine & myPerformance.monitor_CLI(i)
            Next
            Using writer As StreamWriter = New StreamWriter(strFilePath)
                writer.Write(strMonitor_CLI)
            End Using

        End If

    End Sub


End Module
