<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOSMonitorStatus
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOSMonitorStatus))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.rtbOverallStatus = New System.Windows.Forms.RichTextBox()
        Me.rtbMonitorStatus = New System.Windows.Forms.RichTextBox()
        Me.tmrEveryMinute = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.rtbOverallStatus)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.rtbMonitorStatus)
        Me.SplitContainer1.Size = New System.Drawing.Size(292, 273)
        Me.SplitContainer1.SplitterDistance = 69
        Me.SplitContainer1.TabIndex = 1
        '
        'rtbOverallStatus
        '
        Me.rtbOverallStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbOverallStatus.Location = New System.Drawing.Point(0, 0)
        Me.rtbOverallStatus.Name = "rtbOverallStatus"
        Me.rtbOverallStatus.Size = New System.Drawing.Size(292, 69)
        Me.rtbOverallStatus.TabIndex = 0
        Me.rtbOverallStatus.Text = ""
        '
        'rtbMonitorStatus
        '
        Me.rtbMonitorStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbMonitorStatus.Location = New System.Drawing.Point(0, 0)
        Me.rtbMonitorStatus.Name = "rtbMonitorStatus"
        Me.rtbMonitorStatus.Size = New System.Drawing.Size(292, 200)
        Me.rtbMonitorStatus.TabIndex = 1
        Me.rtbMonitorStatus.Text = ""
        '
        'frmOSMonitorStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOSMonitorStatus"
        Me.Text = "frmOSMonitorStatus"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents rtbOverallStatus As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbMonitorStatus As System.Windows.Forms.RichTextBox
    Friend WithEvents tmrEveryMinute As System.Windows.Forms.Timer
End Class
