''' <summary>
''' Email settings dialog: on load it copies the Email fields and Scheduler.SendMailEvery into the
''' text boxes; Save copies them back and calls Ini_Write; Cancel closes without touching Email, so
''' any edits are dropped.
''' </summary>
Public Class frmEmailSettings

    Private Sub frmEmailSettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = cThisApp.strTitle & ", Email settings"
        txtFrom.Text = Email.AddressFrom
        txtSMTP.Text = Email.SMTP
        txtUsername.Text = Email.Username
        txtPassword.Text = Email.Password
        txtTo.Text = Email.AddressTo
        txtCc.Text = Email.AddressCc
        txtSubjectPrefix.Text = Email.SubjectPrefix
        txtSendMailEvery.Text = CStr(Scheduler.SendMailEvery)
    End Sub

    ''' <summary>
    ''' Stores the settings and writes them to the INI; an interval that is not a number keeps the
    ''' old one.
    ''' </summary>
    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Dim intMinutes As Integer
        Email.AddressFrom = txtFrom.Text
        Email.SMTP = txtSMTP.Text
        Email.Username = txtUsername.Text
        Email.Password = txtPassword.Text
        Email.AddressTo = txtTo.Text
        Email.AddressCc = txtCc.Text
        Email.SubjectPrefix = txtSubjectPrefix.Text
        ' Any integer is taken, including zero or "-5"; text such as "abc" or "" leaves the old
        ' interval in place.
        If Integer.TryParse(txtSendMailEvery.Text, intMinutes) Then Scheduler.SendMailEvery = intMinutes
        ' Runs after all the fields are assigned, so the INI receives the new values together.
        Ini_Write()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
