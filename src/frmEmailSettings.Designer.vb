<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents txtFrom As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTP As System.Windows.Forms.Label
    Friend WithEvents txtSMTP As System.Windows.Forms.TextBox
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents lblCc As System.Windows.Forms.Label
    Friend WithEvents txtCc As System.Windows.Forms.TextBox
    Friend WithEvents lblSubjectPrefix As System.Windows.Forms.Label
    Friend WithEvents txtSubjectPrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblSendMailEvery As System.Windows.Forms.Label
    Friend WithEvents txtSendMailEvery As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.lblSMTP = New System.Windows.Forms.Label()
        Me.txtSMTP = New System.Windows.Forms.TextBox()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.lblCc = New System.Windows.Forms.Label()
        Me.txtCc = New System.Windows.Forms.TextBox()
        Me.lblSubjectPrefix = New System.Windows.Forms.Label()
        Me.txtSubjectPrefix = New System.Windows.Forms.TextBox()
        Me.lblSendMailEvery = New System.Windows.Forms.Label()
        Me.txtSendMailEvery = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblFrom
        '
        Me.lblFrom.Location = New System.Drawing.Point(12, 18)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(160, 17)
        Me.lblFrom.TabIndex = 0
        Me.lblFrom.Text = "From"
        '
        'txtFrom
        '
        Me.txtFrom.Location = New System.Drawing.Point(178, 15)
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Size = New System.Drawing.Size(260, 20)
        Me.txtFrom.TabIndex = 1
        '
        'lblSMTP
        '
        Me.lblSMTP.Location = New System.Drawing.Point(12, 46)
        Me.lblSMTP.Name = "lblSMTP"
        Me.lblSMTP.Size = New System.Drawing.Size(160, 17)
        Me.lblSMTP.TabIndex = 2
        Me.lblSMTP.Text = "SMTP server"
        '
        'txtSMTP
        '
        Me.txtSMTP.Location = New System.Drawing.Point(178, 43)
        Me.txtSMTP.Name = "txtSMTP"
        Me.txtSMTP.Size = New System.Drawing.Size(260, 20)
        Me.txtSMTP.TabIndex = 3
        '
        'lblUsername
        '
        Me.lblUsername.Location = New System.Drawing.Point(12, 74)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(160, 17)
        Me.lblUsername.TabIndex = 4
        Me.lblUsername.Text = "Username"
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(178, 71)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(260, 20)
        Me.txtUsername.TabIndex = 5
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(12, 102)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(160, 17)
        Me.lblPassword.TabIndex = 6
        Me.lblPassword.Text = "Password"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(178, 99)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(260, 20)
        Me.txtPassword.TabIndex = 7
        '
        'lblTo
        '
        Me.lblTo.Location = New System.Drawing.Point(12, 130)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(160, 17)
        Me.lblTo.TabIndex = 8
        Me.lblTo.Text = "To"
        '
        'txtTo
        '
        Me.txtTo.Location = New System.Drawing.Point(178, 127)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(260, 20)
        Me.txtTo.TabIndex = 9
        '
        'lblCc
        '
        Me.lblCc.Location = New System.Drawing.Point(12, 158)
        Me.lblCc.Name = "lblCc"
        Me.lblCc.Size = New System.Drawing.Size(160, 17)
        Me.lblCc.TabIndex = 10
        Me.lblCc.Text = "Cc"
        '
        'txtCc
        '
        Me.txtCc.Location = New System.Drawing.Point(178, 155)
        Me.txtCc.Name = "txtCc"
        Me.txtCc.Size = New System.Drawing.Size(260, 20)
        Me.txtCc.TabIndex = 11
        '
        'lblSubjectPrefix
        '
        Me.lblSubjectPrefix.Location = New System.Drawing.Point(12, 186)
        Me.lblSubjectPrefix.Name = "lblSubjectPrefix"
        Me.lblSubjectPrefix.Size = New System.Drawing.Size(160, 17)
        Me.lblSubjectPrefix.TabIndex = 12
        Me.lblSubjectPrefix.Text = "Subject prefix"
        '
        'txtSubjectPrefix
        '
        Me.txtSubjectPrefix.Location = New System.Drawing.Point(178, 183)
        Me.txtSubjectPrefix.Name = "txtSubjectPrefix"
        Me.txtSubjectPrefix.Size = New System.Drawing.Size(260, 20)
        Me.txtSubjectPrefix.TabIndex = 13
        '
        'lblSendMailEvery
        '
        Me.lblSendMailEvery.Location = New System.Drawing.Point(12, 214)
        Me.lblSendMailEvery.Name = "lblSendMailEvery"
        Me.lblSendMailEvery.Size = New System.Drawing.Size(160, 17)
        Me.lblSendMailEvery.TabIndex = 14
        Me.lblSendMailEvery.Text = "Status mail every (minutes)"
        '
        'txtSendMailEvery
        '
        Me.txtSendMailEvery.Location = New System.Drawing.Point(178, 211)
        Me.txtSendMailEvery.Name = "txtSendMailEvery"
        Me.txtSendMailEvery.Size = New System.Drawing.Size(260, 20)
        Me.txtSendMailEvery.TabIndex = 15
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(282, 247)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 16
        Me.btnSave.Text = "Save"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(363, 247)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "Cancel"
        '
        'frmEmailSettings
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(450, 282)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.txtFrom)
        Me.Controls.Add(Me.lblSMTP)
        Me.Controls.Add(Me.txtSMTP)
        Me.Controls.Add(Me.lblUsername)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.lblCc)
        Me.Controls.Add(Me.txtCc)
        Me.Controls.Add(Me.lblSubjectPrefix)
        Me.Controls.Add(Me.txtSubjectPrefix)
        Me.Controls.Add(Me.lblSendMailEvery)
        Me.Controls.Add(Me.txtSendMailEvery)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEmailSettings"
        Me.Text = "frmEmailSettings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
