''' <summary>
''' Sets the window caption on load and holds no other logic.
''' </summary>
Public Class frmManualCharging
    Private Sub frmManualCharging_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Manual override charging schedule"
    End Sub
End Class
