<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListProfile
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListProfile))
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.btnEditProfile = New System.Windows.Forms.Button
        Me.btnReloadProfile = New System.Windows.Forms.Button
        Me.btnQuit = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 12)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(635, 364)
        Me.TextBox1.TabIndex = 0
        '
        'btnEditProfile
        '
        Me.btnEditProfile.Location = New System.Drawing.Point(86, 399)
        Me.btnEditProfile.Name = "btnEditProfile"
        Me.btnEditProfile.Size = New System.Drawing.Size(75, 24)
        Me.btnEditProfile.TabIndex = 1
        Me.btnEditProfile.Text = "Edit profile"
        Me.btnEditProfile.UseVisualStyleBackColor = True
        '
        'btnReloadProfile
        '
        Me.btnReloadProfile.Location = New System.Drawing.Point(285, 399)
        Me.btnReloadProfile.Name = "btnReloadProfile"
        Me.btnReloadProfile.Size = New System.Drawing.Size(90, 24)
        Me.btnReloadProfile.TabIndex = 2
        Me.btnReloadProfile.Text = "Reload profile"
        Me.btnReloadProfile.UseVisualStyleBackColor = True
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(538, 399)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(87, 24)
        Me.btnQuit.TabIndex = 3
        Me.btnQuit.Text = "Quit"
        Me.btnQuit.UseVisualStyleBackColor = True
        '
        'frmListProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(682, 445)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnReloadProfile)
        Me.Controls.Add(Me.btnEditProfile)
        Me.Controls.Add(Me.TextBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmListProfile"
        Me.Text = "frmListProfile"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btnEditProfile As System.Windows.Forms.Button
    Friend WithEvents btnReloadProfile As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button
End Class
