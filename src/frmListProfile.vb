''' <summary>
''' Renders the loaded monitor profile in TextBox1 as a command script. The script stops and clears
''' monitoring, sets the profile name and version, lists one line per monitor and ends with START.
''' list_parameters runs on load and after each reload.
''' </summary>
Public Class frmListProfile

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub frmListProfile_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = cThisApp.strTitle & ", Monitor parameters"

        list_parameters()
    End Sub

    Public Sub list_parameters()
        Dim i As Integer
        ' ----------------------------------------------------------------------
        i = myPerformance.monitor_count
        ' A count of zero or less writes nothing, so the box keeps its previous text.
        If i > 0 Then
            TextBox1.Text = "MONITOR STOP" & vbCrLf & "MONITOR CLEAR"
            TextBox1.Text &= vbCrLf & "MONITOR SET NAME=" & myPerformance.ProfileName
            TextBox1.Text &= " VERSION=" & myPerformance.ProfileVersion

            Dim j As Integer
            For j = 1 To i
                TextBox1.Text &= vbCrLf & myPerformance.monitor_CLI(j)
            Next

            TextBox1.Text &= vbCrLf & "MONITOR START"
        End If
    End Sub

    Private Sub btnReloadProfile_Click(sender As System.Object, e As System.EventArgs) Handles btnReloadProfile.Click
        btnReloadProfile.Enabled = False
        ' read_params runs first so the listing reflects the re-read profile.
        read_params()
        list_parameters()
        btnReloadProfile.Enabled = True
    End Sub

    Private Sub btnEditProfile_Click(sender As System.Object, e As System.EventArgs) Handles btnEditProfile.Click
        ' Notepad runs separately, and saved edits show here only after Reload.
        Process.Start("notepad.exe", cThisApp.strSettingsFolder & "\monitor_parameters.txt")
    End Sub

    Private Sub btnQuit_Click(sender As System.Object, e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub
End Class
