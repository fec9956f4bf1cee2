''' <summary>
''' Shows the monitoring state in two rich text boxes: a summary of station, profile, monitor count
''' and highest severity, and one status line per monitor. Both are rebuilt on load and again on
''' every tick of a one-minute timer. Each refresh replaces the earlier text.
''' </summary>
Public Class frmOSMonitorStatus

    Private Sub RichTextBox1_TextChanged(sender As System.Object, e As System.EventArgs)

    End Sub

    Public Sub display_general()
        Dim sSeverity, sOverallStatus As String
        Dim i As Integer
        ' -------------------------------------------------------------------------------------------
        rtbOverallStatus.Clear()
        i = myPerformance.monitor_count

        ' Severity codes -1 to 2 map to names, and any other value, such as 3, shows as asterisks.
        Select Case myPerformance.monitor_highest_severity
            Case -1
                sSeverity = "Unknown"
            Case 0
                sSeverity = "Normal"
            Case 1
                sSeverity = "Warning"
            Case 2
                sSeverity = "Error"
            Case Else
                sSeverity = "*******"
        End Select

        sOverallStatus = "Overview of monitoring stationname '" & StationInfo.StationCode & "'"
        rtbOverallStatus.AppendText(sOverallStatus & vbNewLine & _
        "ProfileName=" & myPerformance.ProfileName & " Version " & myPerformance.ProfileVersion & vbNewLine & _
            i & " monitors, highest severity = " & sSeverity)

    End Sub

    ''' <summary>
    ''' One line per monitor, 1 to monitor_count, in the lower box.
    ''' </summary>
    Public Sub display_monitors()
        rtbMonitorStatus.Clear()
        For i As Integer = 1 To myPerformance.monitor_count
            rtbMonitorStatus.AppendText(myPerformance.monitor_status_text(i) & vbNewLine)
        Next
    End Sub

    Private Sub frmOSMonitorStatus_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = cThisApp.strTitle & ", OS Monitor"
        display_general()

        display_monitors()

        ' The first timer refresh comes a minute after load, since load already filled both boxes.
        tmrEveryMinute.Enabled = True
        tmrEveryMinute.Interval = 60000
        ' ---------------------------------------------------------------end load
    End Sub

    Private Sub SplitContainer1_Panel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Panel1.Paint

    End Sub

    Private Sub tmrEveryMinute_Tick(sender As System.Object, e As System.EventArgs) Handles tmrEveryMinute.Tick
        display_general()
        display_monitors()

    End Sub
End Class
